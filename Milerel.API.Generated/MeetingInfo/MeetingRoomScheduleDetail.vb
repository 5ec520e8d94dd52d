' Represents one detail entry of a meeting room schedule as a serializable business object. It
' holds start and end dates, setup and breakdown times, cost, configuration, the facility room,
' and the product and parent product IDs. Each property converts the value from the inherited
' Getter to its declared type and writes through Setter. The constructors forward to
' BusinessObject, and ContainerType names MeetingRoomScheduleDetails. PropertyDescriptors returns
' the bindable properties in a fixed alphabetical order. ProductInfo is a read-only link to a
' Product object from the ProductInfo namespace.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace MeetingInfo
<Serializable()>
<Description("Meeting Room Schedule Detail")>
Public Class MeetingRoomScheduleDetail
    Inherits BusinessObject
    'Define this classes logger.
    Private Shared ReadOnly _logger As Logger = Global.Milerel.Logging.LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The single-argument form passes Nothing as the row, so the item starts with no DataRow
    ''' behind it.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' This class holds no instance fields, so the whole SerializationInfo goes to the base and
    ''' nothing else is restored here.
    ''' </summary>
    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType As Type
        Get
            ' Names MeetingRoomScheduleDetails as the collection type for these items.
            Return GetType(MeetingRoomScheduleDetails)
        End Get
    End Property
    ''' <summary>
    ''' Writes a debug entry, then hands the work to the base; this class adds no transient values
    ''' of its own.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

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

    ''' <summary>
    ''' BreakdownTime and SetupTime are plain integers. CInt rounds half to even, so a stored 7.5
    ''' reads as 8 and a stored 6.5 as 6.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property BreakdownTime As Integer
        Get
            Return CInt(Getter("BreakdownTime"))
        End Get
        Set(value As Integer)
            Setter("BreakdownTime", value)
        End Set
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
    Public Overridable Property Comments As String
        Get
            Return CStr(Getter("Comments"))
        End Get
        Set(value As String)
            Setter("Comments", value)
        End Set
    End Property

    ''' <summary>
    ''' ConcurrencyId has no setter, unlike MeetingRoomScheduleDetailId, which callers can assign.
    ''' </summary>
    <Bindable(True)>
    Public Overridable ReadOnly Property ConcurrencyId As Long
        Get
            Return CLng(Getter("ConcurrencyId"))
        End Get
    End Property

    ''' <summary>
    ''' CDec of Nothing gives 0, so an unset Cost reads as 0 rather than failing.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property Cost As Decimal
        Get
            Return CDec(Getter("Cost"))
        End Get
        Set(value As Decimal)
            Setter("Cost", value)
        End Set
    End Property

    ''' <summary>
    ''' This Description property is separate from the System.ComponentModel Description attribute
    ''' on the class, which the compiler resolves to DescriptionAttribute when it appears in
    ''' attribute position.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property Description As String
        Get
            Return CStr(Getter("Description"))
        End Get
        Set(value As String)
            Setter("Description", value)
        End Set
    End Property

    ''' <summary>
    ''' StartDate and EndDate are set independently. Nothing here keeps EndDate after StartDate, or
    ''' combines SetupTime and BreakdownTime with them.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property EndDate As Date
        Get
            Return CDate(Getter("EndDate"))
        End Get
        Set(value As Date)
            Setter("EndDate", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property FacilityMasterCustomer As String
        Get
            Return CStr(Getter("FacilityMasterCustomer"))
        End Get
        Set(value As String)
            Setter("FacilityMasterCustomer", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property FacilitySubCustomer As Integer
        Get
            Return CInt(Getter("FacilitySubCustomer"))
        End Get
        Set(value As Integer)
            Setter("FacilitySubCustomer", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property MeetingRoomScheduleDetailId As Long
        Get
            Return CLng(Getter("MeetingRoomScheduleDetailId"))
        End Get
        Set(value As Long)
            Setter("MeetingRoomScheduleDetailId", value)
        End Set
    End Property

    ''' <summary>
    ''' ParentProductID and ProductId are separate Long values, and neither setter checks the other.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property ParentProductID As Long
        Get
            Return CLng(Getter("ParentProductID"))
        End Get
        Set(value As Long)
            Setter("ParentProductID", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property ProductId As Long
        Get
            Return CLng(Getter("ProductId"))
        End Get
        Set(value As Long)
            Setter("ProductId", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property SetupTime As Integer
        Get
            Return CInt(Getter("SetupTime"))
        End Get
        Set(value As Integer)
            Setter("SetupTime", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property StartDate As Date
        Get
            Return CDate(Getter("StartDate"))
        End Get
        Set(value As Date)
            Setter("StartDate", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property ConfigurationCode As String
        Get
            Return CStr(Getter("ConfigurationCode"))
        End Get
        Set(value As String)
            Setter("ConfigurationCode", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property FacilityRoomId As String
        Get
            Return CStr(Getter("FacilityRoomId"))
        End Get
        Set(value As String)
            Setter("FacilityRoomId", value)
        End Set
    End Property

    ''' <summary>
    ''' This property is read-only. CType returns Nothing when Getter returns Nothing, and throws
    ''' InvalidCastException for an object of any other type.
    ''' </summary>
    <Bindable(True)>
    Public Overridable ReadOnly Property ProductInfo As Global.Milerel.API.Generated.ProductInfo.Product
        Get
            Return CType(Getter("ProductInfo"), Global.Milerel.API.Generated.ProductInfo.Product)
        End Get
    End Property

    ''' <summary>
    ''' Shared Shadows hides the base member of the same name for calls made through this type. The
    ''' names run alphabetically and end with a Nothing element. ProductInfo is bindable but is not
    ''' among them.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim properties As String() = {"AddedBy", "AddedOn", "BreakdownTime", "ChangedBy", "ChangedOn", "Comments", "ConcurrencyId", "ConfigurationCode", "Cost", "Description", "EndDate", "FacilityMasterCustomer", "FacilityRoomId", "FacilitySubCustomer", "MeetingRoomScheduleDetailId", "ParentProductID", "ProductId", "SetupTime", "StartDate", Nothing}
        Dim attributes = New Attribute() {New BindableAttribute(True)}
        ' Uses the application's type cache to fetch every Bindable(True) property from the API
        ' type that this class maps to.
        Dim allProperties = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(MeetingRoomScheduleDetail)), attributes)
        ' Returns the descriptors ordered by the names list.
        Return allProperties.[Sort](properties)
    End Function

End Class
End Namespace
