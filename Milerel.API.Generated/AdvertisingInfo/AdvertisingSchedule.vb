' Represents one advertising schedule record as a typed BusinessObject. Its values are string
' identifiers for the organization, unit and schedule, an active flag, a type code, a description,
' and read-only audit and concurrency values. Settable properties write through Setter and every
' read casts what Getter returns, so the base class holds the data. ContainerType ties the record
' to AdvertisingSchedules, and PropertyDescriptors lists the bindable properties in display order.
Imports Milerel.Logging
Imports System.ComponentModel
Imports Milerel.API.Core

Namespace AdvertisingInfo
    <DescriptionAttribute("Advertising Schedule"), Serializable()> _
    Public Class AdvertisingSchedule

		Inherits BusinessObject
		''' <summary>
		''' One shared logger serves all schedule instances for the two serialization overrides.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		#Region " Public Constructors "
		Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes Nothing as the Row argument, giving a schedule attached to a collection without a
        ''' DataRow.
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Create a new BusinessObject based on the input schema
        ''' </summary>
        ''' <param name="Schema">Schema of this BusinessObject</param>
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Has the signature that .NET runtime serialization calls for ISerializable types; both
        ''' arguments go to the base unchanged.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.new(info, context)
        End Sub
		#End Region ' Public Constructors 
		
		#Region "Business Object class Overrides"
        ''' <summary>
        ''' Gives AdvertisingSchedules as the collection type for schedule records; change it
        ''' together with that collection class.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(AdvertisingSchedules)
            End Get
        End Property

        ''' <summary>
        ''' Add any transient serialization work
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
			' Logs before delegating, so the entry appears even if the base serialization throws.
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            ' Adds transient work to the data structure to be serialized 
            ' if methods are overridden, calling MyBase.AddTransientPropertiesForSerialization will ensure native functionality for the BusinessObject class to operate
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Add any transient deserialization work
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub
#End Region 'Business Object Overrides

		#Region " Public Properties "
        ''' <summary>
        ''' The organization, unit and schedule identifiers are Strings, unlike the Long ids in
        ''' AdvertisingProduct, so an unset id reads as Nothing through CStr rather than 0.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable Property OrganizationId() As String
            Get
                Return CStr(Getter("OrganizationId"))
            End Get
            Set(ByVal value As String)
                Setter("OrganizationId", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get
            Set(ByVal value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property AdvertisingScheduleId() As String
            Get
                Return CStr(Getter("AdvertisingScheduleId"))
            End Get
            Set(ByVal value As String)
                Setter("AdvertisingScheduleId", value)
            End Set
        End Property
        ''' <summary>
        ''' CBool reads Nothing as False, so an unset schedule looks inactive.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable Property ActiveFlag() As Boolean
            Get
                Return CBool(Getter("ActiveFlag"))
            End Get
            Set(ByVal value As Boolean)
                Setter("ActiveFlag", value)
            End Set
        End Property
        <Bindable(true)> _
        Public Overridable Property Description() As String
            Get
                Return CStr(Getter("Description"))
            End Get
            Set(ByVal value As String)
                Setter("Description", value)
            End Set
        End Property
        ''' <summary>
        ''' The audit values AddedBy through ChangedOn have getters only, so callers cannot assign
        ''' them through this class.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property
        <Bindable(true)> _
        Public Overridable ReadOnly Property AddedOn() As DateTime
            Get
                Return CDate(Getter("AddedOn"))
            End Get
        End Property
        <Bindable(true)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property
        <Bindable(true)> _
        Public Overridable ReadOnly Property ChangedOn() As DateTime
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property
        ''' <summary>
        ''' Has no setter, so this class cannot reset the value; CLng reads an unset value as 0.
        ''' </summary>
        <Bindable(true)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property
        <Bindable(true)> _
        Public Overridable Property ScheduleTypeCode() As String
            Get
                Return CStr(Getter("ScheduleTypeCode"))
            End Get
            Set(ByVal value As String)
                Setter("ScheduleTypeCode", value)
            End Set
        End Property
		#End Region ' Public Properties 

        #Region "Property Collections"
        ''' <summary>
        ''' A subset of properties as a collection
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim Props As PropertyDescriptorCollection

            ' ScheduleTypeCode is declared last but listed fifth, so Sort places it between
            ' ActiveFlag and Description, and the audit names stay at the end of the named group.
            Dim MemberNames() As String = {"OrganizationId", "OrganizationUnitId", "AdvertisingScheduleId", "ActiveFlag", "ScheduleTypeCode", "Description", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", Nothing}

            ' Only properties marked BindableAttribute(True) are returned, so a new property needs
            ' the attribute and a place in MemberNames.
            Dim Attributes() As Attribute = New Attribute() {New BindableAttribute(True)}

            Props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(AdvertisingSchedule)), Attributes)
            Return Props.Sort(MemberNames)
        End Function
        #End Region ' Property Collections 

    End Class
End Namespace
