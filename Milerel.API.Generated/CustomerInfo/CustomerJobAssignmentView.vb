' Exposes a customer's volunteer job assignment row as a bindable business object. The row covers
' event and job codes with descriptions, status, start and end dates, one Boolean per weekday, and
' organization identifiers. Every value is stored and read by column name through the base Getter
' and Setter, with no local fields. As a result, the serialization overrides add nothing beyond
' the base and only log. PropertyDescriptors returns the bindable properties in a fixed order that
' places codes beside their related columns rather than following declaration order.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.API.Generated.CustomerInfo
Imports TIMSS.Shared
Imports Milerel.Logging

Namespace CustomerInfo
<Serializable> _
<Description("Customer Job Assignment View")> _
Public Class CustomerJobAssignmentView
    Inherits BusinessObject

    ''' <summary>
    ''' Shared logger; the two serialization overrides are its only users in this class.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Class Data Members"

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal Container As BusinessObjectCollection)
        ' Row-less variant of the next constructor; it passes Nothing for the DataRow.
        MyBase.New(Container, Nothing)
    End Sub
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub
    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub
    ''' <summary>
    ''' Deserialization constructor that .NET serialization calls when the base type implements
    ''' ISerializable; everything is passed to the base.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub


    Public Overrides ReadOnly Property ContainerType() As System.Type    
        Get
            ' The collection class reported for this view is CustomerJobAssignmentViewList.
            Return GetType(CustomerJobAssignmentViewList)
        End Get
    End Property

#End Region

#Region "Serialization"

    ''' <summary>
    ''' No field-backed values exist here, so nothing is added beyond what the base writes. If a
    ''' Friend field is added, it would need storing here and reading back in
    ''' DeserializeTransientProperties, in the way CustomerHouseholdMember handles its two codes.
    ''' </summary>
    Protected Overloads Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()

    End Sub

    ''' <summary>
    ''' Mirrors AddTransientPropertiesForSerialization: only base state is restored, since every
    ''' property here lives in Getter and Setter storage.
    ''' </summary>
    Protected Overloads Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()        

    End Sub

#End Region

#Region "Class Properties"
	''' <summary>
	''' Identifier columns in this view are Decimal and converted with CDec, unlike the Long and
	''' Integer ids in CustomerHouseholdMember. A non-numeric stored value throws on read.
	''' </summary>
	<Bindable(True)> _
	Public Overridable Property VolunteerCustomerJobAssignmentId() As Decimal
		Get
			Return CDec(Me.Getter("VolunteerCustomerJobAssignmentId"))
		End Get
		Set(ByVal Value As Decimal)
			Me.Setter("VolunteerCustomerJobAssignmentId", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property JobLocation() As String
		Get
			Return CStr(Me.Getter("JobLocation"))
		End Get
		Set(ByVal Value As String)
			Me.Setter("JobLocation", Value)
		End Set
	End Property

	''' <summary>
	''' The description is its own column and is set independently of AssignmentStatusCode; changing
	''' one does not update the other in this class.
	''' </summary>
	<Bindable(True)> _
	Public Overridable Property AssignmentStatusDescription() As String
		Get
			Return CStr(Me.Getter("AssignmentStatusDescription"))
		End Get
		Set(ByVal Value As String)
			Me.Setter("AssignmentStatusDescription", Value)
		End Set
	End Property

	''' <summary>
	''' JobStartDate and JobEndDate are independent columns; nothing here checks that the end falls
	''' after the start.
	''' </summary>
	<Bindable(True)> _
	Public Overridable Property JobStartDate() As Date
		Get
			Return CDate(Me.Getter("JobStartDate"))
		End Get
		Set(ByVal Value As Date)
			Me.Setter("JobStartDate", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property JobEndDate() As Date
		Get
			Return CDate(Me.Getter("JobEndDate"))
		End Get
		Set(ByVal Value As Date)
			Me.Setter("JobEndDate", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property EventDescription() As String
		Get
			Return CStr(Me.Getter("EventDescription"))
		End Get
		Set(ByVal Value As String)
			Me.Setter("EventDescription", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property JobDescription() As String
		Get
			Return CStr(Me.Getter("JobDescription"))
		End Get
		Set(ByVal Value As String)
			Me.Setter("JobDescription", Value)
		End Set
	End Property

	''' <summary>
	''' Mon through Sun are seven separate Boolean columns, each converted with CBool. They are
	''' listed together in PropertyDescriptors in weekday order.
	''' </summary>
	<Bindable(True)> _
	Public Overridable Property Mon() As Boolean
		Get
			Return CBool(Me.Getter("Mon"))
		End Get
		Set(ByVal Value As Boolean)
			Me.Setter("Mon", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property Tue() As Boolean
		Get
			Return CBool(Me.Getter("Tue"))
		End Get
		Set(ByVal Value As Boolean)
			Me.Setter("Tue", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property Wed() As Boolean
		Get
			Return CBool(Me.Getter("Wed"))
		End Get
		Set(ByVal Value As Boolean)
			Me.Setter("Wed", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property Thu() As Boolean
		Get
			Return CBool(Me.Getter("Thu"))
		End Get
		Set(ByVal Value As Boolean)
			Me.Setter("Thu", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property Fri() As Boolean
		Get
			Return CBool(Me.Getter("Fri"))
		End Get
		Set(ByVal Value As Boolean)
			Me.Setter("Fri", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property Sat() As Boolean
		Get
			Return CBool(Me.Getter("Sat"))
		End Get
		Set(ByVal Value As Boolean)
			Me.Setter("Sat", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property Sun() As Boolean
		Get
			Return CBool(Me.Getter("Sun"))
		End Get
		Set(ByVal Value As Boolean)
			Me.Setter("Sun", Value)
		End Set
	End Property

	''' <summary>
	''' Stored and returned as Decimal, with no scaling or range check in this class.
	''' </summary>
	<Bindable(True)> _
	Public Overridable Property FulfillingJobPercentage() As Decimal
		Get
			Return CDec(Me.Getter("FulfillingJobPercentage"))
		End Get
		Set(ByVal Value As Decimal)
			Me.Setter("FulfillingJobPercentage", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property MasterCustomerId() As String
		Get
			Return CStr(Me.Getter("MasterCustomerId"))
		End Get
		Set(ByVal Value As String)
			Me.Setter("MasterCustomerId", Value)
		End Set
	End Property

	''' <summary>
	''' The key is spelled SubcustomerId with a lower-case c, both here and in PropertyDescriptors.
	''' CustomerHouseholdMember uses SubCustomerId, so code copied between the two must keep each
	''' class's own spelling.
	''' </summary>
	<Bindable(True)> _
	Public Overridable Property SubcustomerId() As Integer
		Get
			Return CInt(Me.Getter("SubcustomerId"))
		End Get
		Set(ByVal Value As Integer)
			Me.Setter("SubcustomerId", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property VolunteerEventId() As Decimal
		Get
			Return CDec(Me.Getter("VolunteerEventId"))
		End Get
		Set(ByVal Value As Decimal)
			Me.Setter("VolunteerEventId", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property JobAssignmentComments() As String
		Get
			Return CStr(Me.Getter("JobAssignmentComments"))
		End Get
		Set(ByVal Value As String)
			Me.Setter("JobAssignmentComments", Value)
		End Set
	End Property

	''' <summary>
	''' OrganizationId and OrganizationUnitId are plain strings passed to Setter unchanged; no
	''' validation happens here.
	''' </summary>
	<Bindable(True)> _
	Public Overridable Property OrganizationId() As String
		Get
			Return CStr(Me.Getter("OrganizationId"))
		End Get
		Set(ByVal Value As String)
			Me.Setter("OrganizationId", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property OrganizationUnitId() As String
		Get
			Return CStr(Me.Getter("OrganizationUnitId"))
		End Get
		Set(ByVal Value As String)
			Me.Setter("OrganizationUnitId", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property VolunteerEventJobId() As Decimal
		Get
			Return CDec(Me.Getter("VolunteerEventJobId"))
		End Get
		Set(ByVal Value As Decimal)
			Me.Setter("VolunteerEventJobId", Value)
		End Set
	End Property

	''' <summary>
	''' Although declared late, EventCode, JobCode, JobCategoryCode and AssignmentStatusCode are
	''' placed near the top of the PropertyDescriptors list, beside the job and status columns they
	''' relate to.
	''' </summary>
	<Bindable(True)> _
	Public Overridable Property EventCode() As String
		Get
			Return CStr(Me.Getter("EventCode"))
		End Get
		Set(ByVal Value As String)
			Me.Setter("EventCode", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property JobCode() As String
		Get
			Return CStr(Me.Getter("JobCode"))
		End Get
		Set(ByVal Value As String)
			Me.Setter("JobCode", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property JobCategoryCode() As String
		Get
			Return CStr(Me.Getter("JobCategoryCode"))
		End Get
		Set(ByVal Value As String)
			Me.Setter("JobCategoryCode", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property AssignmentStatusCode() As String
		Get
			Return CStr(Me.Getter("AssignmentStatusCode"))
		End Get
		Set(ByVal Value As String)
			Me.Setter("AssignmentStatusCode", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property VolunteerLevelCode() As String
		Get
			Return CStr(Me.Getter("VolunteerLevelCode"))
		End Get
		Set(ByVal Value As String)
			Me.Setter("VolunteerLevelCode", Value)
		End Set
	End Property

#End Region

#Region "Collections"

#End Region

#Region "PropertyDescriptor Attribute Overrides"

    ''' <summary>
    ''' Uses the same scheme as CustomerHouseholdMember: descriptors of Bindable(True) properties
    ''' come from the type cache and are ordered by this list. The list names all 27 properties
    ''' declared in this class, so a newly added property needs an entry here to get a set position.
    ''' </summary>
    Public Shared Overloads Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim propertyNames() As String = {"VolunteerCustomerJobAssignmentId", "EventCode", "JobCode", "JobCategoryCode", "JobLocation", "AssignmentStatusCode", "AssignmentStatusDescription", "JobStartDate", "JobEndDate", "EventDescription", "JobDescription", "Mon", "Tue", "Wed", "Thu", "Fri", "Sat", "Sun", "FulfillingJobPercentage", "MasterCustomerId", "SubcustomerId", "VolunteerEventId", "VolunteerLevelCode", "JobAssignmentComments", "OrganizationId", "OrganizationUnitId", "VolunteerEventJobId", Nothing}
        Dim attributes() As Attribute = {New BindableAttribute(True)}
        Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerJobAssignmentView)), attributes).Sort(propertyNames)
    End Function

#End Region

End Class
End Namespace
