Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CertificationInfo

    ''' <summary>
    ''' Record of one prerequisite of a certification requirement. Each property passes a string
    ''' literal to Getter and Setter as its key, so the literal, not the property name, decides the
    ''' field.
    ''' </summary>
    <Serializable, Description("Certification Prerequisite")>
    Public Class CertificationPrerequisite
        Inherits BusinessObject

        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

        ''' <summary>
        ''' Default constructor
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Specific constructor that re-hydrates from a repository
        ''' </summary>
        ''' <param name="Container">The container that mediates between this object and the repository</param>
        Public Sub New(Container As BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        ''' <summary>
        ''' Specific constructor that re-hydrates from a repository
        ''' </summary>
        ''' <param name="Container">The container that mediates between this object and the repository</param>
        ''' <param name="Row">The data row that initializes the object</param>
        Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
            MyBase.New(Container, Row)
        End Sub


        Public Sub New(Schema As Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Serialization constructor. A type that implements ISerializable is rebuilt through a
        ''' constructor with exactly this signature.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region "Current object Methods"
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(CertificationPrerequisites)
            End Get
        End Property

        ''' <summary>
        ''' This method should include any transient properties that should be serialized to the client.
        ''' This method is executed before serialization of the business object occurs.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logging comes before the base call, so the entry is recorded even if the base
            ' throws.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            'MyBase includes code for recursively adding properties for serialization on child objects
            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        ''' <summary>
        ''' This method should include any transient properties that should be serialized in the client.
        ''' This method is executed after deserialization of the business object occurs.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            'MyBase includes code for recursively deserializing properties on child objects
            MyBase.DeserializeTransientProperties()
        End Sub


#End Region


#Region "Primary Key Getter/Setter Properties"

        <Bindable(True)>
        Public Overridable Property OrganizationId As String
            Get
                Return CStr(Getter("OrganizationId"))
            End Get
            Set(value As String)
                Setter("OrganizationId", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property OrganizationUnitId As String
            Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get
            Set(value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property PrerequisiteRequirementId As String
            Get
                Return CStr(Getter("PrerequisiteRequirementId"))
            End Get
            Set(value As String)
                Setter("PrerequisiteRequirementId", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property MonthsBetwnLastPrerequisite As Integer
            Get
                ' CInt turns Nothing into 0, so an unset value reads as zero months. A value
                ' outside the Integer range throws OverflowException.
                Return CInt(Getter("MonthsBetwnLastPrerequisite"))
            End Get
            Set(value As Integer)
                Setter("MonthsBetwnLastPrerequisite", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property MonthsFromLastPrerequisite As Integer
            Get
                ' Same conversion as MonthsBetwnLastPrerequisite: Nothing reads as 0.
                Return CInt(Getter("MonthsFromLastPrerequisite"))
            End Get
            Set(value As Integer)
                Setter("MonthsFromLastPrerequisite", value)
            End Set
        End Property

        ''' <summary>
        ''' No setter. The audit fields and ConcurrencyId can only be read through this class.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property AddedOn As Date
            Get
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn As Date
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId As Long
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable Property CertificationCode As String
            Get
                Return CStr(Getter("CertificationCode"))
            End Get
            Set(value As String)
                Setter("CertificationCode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property RequirementId As String
            Get
                Return CStr(Getter("RequirementId"))
            End Get
            Set(value As String)
                Setter("RequirementId", value)
            End Set
        End Property

#End Region

#Region "Public methods"
        ''' <summary>
        ''' Returns a collection of CertificationPrerequisite's property descriptors.
        ''' </summary>
        ''' <remarks>Generated.</remarks>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim collection As PropertyDescriptorCollection
            ' The bound 12 is the upper index, so the array has 13 slots. The 12 names fill slots
            ' 0 to 11.
            Dim sortedProperties(12) As String
            Dim attributes(0) As Attribute

            ' CertificationCode and RequirementId are declared last but placed third and fourth,
            ' ahead of PrerequisiteRequirementId.
            sortedProperties(0) = "OrganizationId"
            sortedProperties(1) = "OrganizationUnitId"
            sortedProperties(2) = "CertificationCode"
            sortedProperties(3) = "RequirementId"
            sortedProperties(4) = "PrerequisiteRequirementId"
            sortedProperties(5) = "MonthsBetwnLastPrerequisite"
            sortedProperties(6) = "MonthsFromLastPrerequisite"
            sortedProperties(7) = "AddedBy"
            sortedProperties(8) = "AddedOn"
            sortedProperties(9) = "ChangedBy"
            sortedProperties(10) = "ChangedOn"
            sortedProperties(11) = "ConcurrencyId"

            attributes(0) = New BindableAttribute(True)
            ' Descriptors are read from the type App.GetAPITypeForInterface returns for this
            ' class.
            collection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CertificationPrerequisite)), attributes)
            ' Every bindable property declared here is named, so the whole order comes from the
            ' array.
            Return collection.Sort(sortedProperties)
        End Function
#End Region

    End Class
End Namespace
