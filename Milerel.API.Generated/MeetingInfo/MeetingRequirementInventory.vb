' Represents one inventory requirement of a meeting as a serializable business object. Each typed
' property converts what the inherited Getter returns to its declared type, and writes go back
' through Setter. The constructors only forward to BusinessObject, and ContainerType names
' MeetingRequirementInventories as the collection that holds these items. PropertyDescriptors
' builds the ordered list of bindable properties for data binding. Audit and concurrency values
' are read-only, while the requirement, vendor, cost, quantity and date fields can be set.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace MeetingInfo
<Serializable()>
<Description("Meeting Requirement Inventory")>
Public Class MeetingRequirementInventory
    Inherits BusinessObject
    'Define this classes logger.
    Private Shared ReadOnly _logger As Logger = Global.Milerel.Logging.LogManager.GetCurrentClassLogger()

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes Nothing as the row, so the item starts inside its collection with no DataRow behind
    ''' it.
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
    ''' The class keeps no instance fields of its own, so the whole SerializationInfo goes to the
    ''' base and nothing else is restored here.
    ''' </summary>
    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Reports MeetingRequirementInventories as the collection type for this item.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType As Type
        Get
            Return GetType(MeetingRequirementInventories)
        End Get
    End Property
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' Logs before calling the base, so the entry is written even if the base step throws; this
        ' class adds no transient values of its own.
        _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

    ''' <summary>
    ''' The audit fields AddedBy through ChangedOn, and ConcurrencyId, have no setter, so callers
    ''' cannot assign them through this class.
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
            ' CDate of Nothing gives Date.MinValue, so an unset AddedOn reads as that value rather
            ' than failing.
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
    Public Overridable Property Comments As String
        Get
            Return CStr(Getter("Comments"))
        End Get
        Set(value As String)
            Setter("Comments", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable ReadOnly Property ConcurrencyId As Long
        Get
            ' CLng rounds fractional values half to even, so a stored 2.5 reads as 2 and a stored
            ' 3.5 as 4.
            Return CLng(Getter("ConcurrencyId"))
        End Get
    End Property

    <Bindable(True)>
    Public Overridable Property Cost As Decimal
        Get
            ' CDec keeps the stored scale, so a Cost of 12.50 reads back as 12.50, and Nothing
            ' reads as 0.
            Return CDec(Getter("Cost"))
        End Get
        Set(value As Decimal)
            Setter("Cost", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property EnforceInventoryFlag As Boolean
        Get
            ' CBool maps a numeric 0 to False and any other number to True, and Nothing reads as
            ' False.
            Return CBool(Getter("EnforceInventoryFlag"))
        End Get
        Set(value As Boolean)
            Setter("EnforceInventoryFlag", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property MeetingRequirementInventoryId As Long
        Get
            Return CLng(Getter("MeetingRequirementInventoryId"))
        End Get
        Set(value As Long)
            Setter("MeetingRequirementInventoryId", value)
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

    ''' <summary>
    ''' RequiredStartDate and RequiredEndDate are set independently, and nothing in this class
    ''' checks that the end comes after the start.
    ''' </summary>
    <Bindable(True)>
    Public Overridable Property RequiredEndDate As Date
        Get
            Return CDate(Getter("RequiredEndDate"))
        End Get
        Set(value As Date)
            Setter("RequiredEndDate", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property RequiredQuantity As Long
        Get
            Return CLng(Getter("RequiredQuantity"))
        End Get
        Set(value As Long)
            Setter("RequiredQuantity", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property RequiredStartDate As Date
        Get
            Return CDate(Getter("RequiredStartDate"))
        End Get
        Set(value As Date)
            Setter("RequiredStartDate", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property VendorMasterCustomer As String
        Get
            Return CStr(Getter("VendorMasterCustomer"))
        End Get
        Set(value As String)
            Setter("VendorMasterCustomer", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property VendorSubCustomer As Integer
        Get
            ' CInt throws OverflowException when the stored value is outside Integer range, for
            ' example 3000000000.
            Return CInt(Getter("VendorSubCustomer"))
        End Get
        Set(value As Integer)
            Setter("VendorSubCustomer", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property CurrencyCode As String
        Get
            Return CStr(Getter("CurrencyCode"))
        End Get
        Set(value As String)
            Setter("CurrencyCode", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property RequirementCode As String
        Get
            Return CStr(Getter("RequirementCode"))
        End Get
        Set(value As String)
            Setter("RequirementCode", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property RequirementStatusCode As String
        Get
            Return CStr(Getter("RequirementStatusCode"))
        End Get
        Set(value As String)
            Setter("RequirementStatusCode", value)
        End Set
    End Property

    <Bindable(True)>
    Public Overridable Property RequirementSubcode As String
        Get
            Return CStr(Getter("RequirementSubcode"))
        End Get
        Set(value As String)
            Setter("RequirementSubcode", value)
        End Set
    End Property

    ''' <summary>
    ''' Shared Shadows hides the base member, so a call made through the BusinessObject type runs
    ''' the base version, not this one. The names list is alphabetical rather than in declaration
    ''' order, and it ends with a Nothing element that stays last when names are added.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim properties As String() = {"AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "Comments", "ConcurrencyId", "Cost", "CurrencyCode", "EnforceInventoryFlag", "MeetingRequirementInventoryId", "ProductId", "RequiredEndDate", "RequiredQuantity", "RequiredStartDate", "RequirementCode", "RequirementStatusCode", "RequirementSubcode", "VendorMasterCustomer", "VendorSubCustomer", Nothing}
        ' Only properties marked Bindable(True) are fetched. That covers every data property
        ' declared here, but not ContainerType, which has no such attribute.
        Dim attributes = New Attribute() {New BindableAttribute(True)}
        ' Resolves the API type that the application maps this class to, then asks the type cache
        ' for that type's bindable properties.
        Dim allProperties = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(MeetingRequirementInventory)), attributes)
        ' Orders the fetched descriptors by the names list above and returns them.
        Return allProperties.[Sort](properties)
    End Function

End Class
End Namespace
