' Represents one badge record of an order line as a business object. Nearly every property reads
' and writes a named field through the inherited Getter and Setter, converting the result with
' CStr, CInt, CLng, CBool or CDate. Three properties, MasterCustomerId, MiddleName and
' SubCustomerId, are kept in private fields instead. AddTransientPropertiesForSerialization copies
' them into TransientPropertyList and DeserializeTransientProperties copies them back, so both
' routines must use the same keys. ContainerType names the collection class that holds these
' objects, and PropertyDescriptors returns the bindable properties in a fixed display order.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging


Namespace OrderInfo

<Serializable(), Description("Order Detail Badge")> _
Public Class OrderDetailBadge
    Inherits Milerel.API.Core.BusinessObject


    ''' <summary>
    ''' Shared by every instance; both serialization routines log their entry at Debug level
    ''' together with the object's BusinessContext.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Each constructor only forwards its arguments to BusinessObject; the overloads differ in
    ''' whether the object starts from nothing, an owning collection, an existing DataRow or a
    ''' Schema.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        MyBase.New(Container)
    End Sub


    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub


    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub


    ''' <summary>
    ''' Has the (SerializationInfo, StreamingContext) signature that .NET serialization calls when
    ''' rebuilding the object; both arguments go straight to BusinessObject, and the three transient
    ''' fields are read back in DeserializeTransientProperties.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub  'New


#End Region


    ''' <summary>
    ''' Tells the base class which collection type holds objects of this class, here
    ''' OrderDetailBadges.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            Return GetType(Milerel.API.Generated.OrderInfo.OrderDetailBadges)
        End Get
    End Property


#Region " Overloadable Serialization Routines "
    ''' <summary>
    ''' Publishes the three transient values into TransientPropertyList after the base class has
    ''' added its own entries, so they travel with the serialized object.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
        ' Overwrites an existing entry and only calls Add for a missing key, so a second run
        ' updates the value instead of adding the same key again.
        If Me.TransientPropertyList.ContainsKey("MasterCustomerId") Then
            Me.TransientPropertyList("MasterCustomerId") = Me.MasterCustomerId
        Else
            Me.TransientPropertyList.Add("MasterCustomerId", Me.MasterCustomerId)
        End If
        If Me.TransientPropertyList.ContainsKey("MiddleName") Then
            Me.TransientPropertyList("MiddleName") = Me.MiddleName
        Else
            Me.TransientPropertyList.Add("MiddleName", Me.MiddleName)
        End If
        ' SubCustomerId is stored as a boxed Integer; DeserializeTransientProperties converts it
        ' back with CInt, so an object that never set it round-trips as 0.
        If Me.TransientPropertyList.ContainsKey("SubCustomerId") Then
            Me.TransientPropertyList("SubCustomerId") = Me.SubCustomerId
        Else
            Me.TransientPropertyList.Add("SubCustomerId", Me.SubCustomerId)
        End If
    End Sub


    ''' <summary>
    ''' Reverses AddTransientPropertiesForSerialization: after the base class runs, it reads the
    ''' same three keys back into the fields, so a key renamed in one routine must be renamed in the
    ''' other.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
        ' CStr turns the stored object back into a String; a value saved as String.Empty comes
        ' back as String.Empty.
        Me.MasterCustomerId = CStr(Me.TransientPropertyList("MasterCustomerId"))
        Me.MiddleName = CStr(Me.TransientPropertyList("MiddleName"))
        Me.SubCustomerId = CInt(Me.TransientPropertyList("SubCustomerId"))
    End Sub
#End Region


#Region " Properties "
    ''' <summary>
    ''' Read-only to callers; the value lives in the Friend field _BadgeFields, which only code in
    ''' the same assembly can assign, and it is not among the entries written to
    ''' TransientPropertyList.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property BadgeFields() As Milerel.API.Generated.MeetingInfo.MeetingBadgeConfigDetails
        Get
            Return Me._BadgeFields
        End Get
    End Property
    Friend _BadgeFields As Milerel.API.Generated.MeetingInfo.MeetingBadgeConfigDetails

    '-----------------------------------------------------------------------------------------------------------------
    '  These properties are transient - they won't be scaffolded by code gen but we promote our own since
    '  we'll access these throughout    
    '-----------------------------------------------------------------------------------------------------------------
    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property MasterCustomerId() As String
        Get
            Return Me._MasterCustomerId
        End Get
        Set(ByVal value As String)
            Me._MasterCustomerId = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as String.Empty rather than Nothing, so an object that never had the value set still
    ''' serializes an empty string under this key.
    ''' </summary>
    Friend _MasterCustomerId As String = String.Empty

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property MiddleName() As String
        Get
            Return Me._MiddleName
        End Get
        Set(ByVal value As String)
            Me._MiddleName = value
        End Set
    End Property
    Friend _MiddleName As String = String.Empty

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property SubCustomerId() As Integer
        Get
            Return Me._SubCustomerId
        End Get
        Set(ByVal value As Integer)
            Me._SubCustomerId = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to 0 until it is set or restored from TransientPropertyList.
    ''' </summary>
    Friend _SubCustomerId As Integer

    ''' <summary>
    ''' Audit values such as AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter
    ''' here, so this class only reads them through Getter.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CStr(Me.Getter("AddedBy"))
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As Date
        Get
            Return CDate(Me.Getter("AddedOn"))
        End Get
    End Property

    ''' <summary>
    ''' Read/write properties like this one pass the property name to Getter and Setter as the field
    ''' key. The key string and the conversion (CInt here) must match the stored field's name and
    ''' type.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property BadgeSeq() As Integer
        Get
            Return CInt(Me.Getter("BadgeSeq"))
        End Get
        Set(ByVal value As Integer)
            Me.Setter("BadgeSeq", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property BoothNumber() As String
        Get
            Return CStr(Me.Getter("BoothNumber"))
        End Get
        Set(ByVal value As String)
            Me.Setter("BoothNumber", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CStr(Me.Getter("ChangedBy"))
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As Date
        Get
            Return CDate(Me.Getter("ChangedOn"))
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property City() As String
        Get
            Return CStr(Me.Getter("City"))
        End Get
        Set(ByVal value As String)
            Me.Setter("City", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property CompanyName() As String
        Get
            Return CStr(Me.Getter("CompanyName"))
        End Get
        Set(ByVal value As String)
            Me.Setter("CompanyName", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CLng(Me.Getter("ConcurrencyId"))
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property FirstName() As String
        Get
            Return CStr(Me.Getter("FirstName"))
        End Get
        Set(ByVal value As String)
            Me.Setter("FirstName", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property FullName() As String
        Get
            Return CStr(Me.Getter("FullName"))
        End Get
        Set(ByVal value As String)
            Me.Setter("FullName", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property LastName() As String
        Get
            Return CStr(Me.Getter("LastName"))
        End Get
        Set(ByVal value As String)
            Me.Setter("LastName", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property MeetingBadgeConfigMasterId() As Long
        Get
            Return CLng(Me.Getter("MeetingBadgeConfigMasterId"))
        End Get
        Set(ByVal value As Long)
            Me.Setter("MeetingBadgeConfigMasterId", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property Nickname() As String
        Get
            Return CStr(Me.Getter("Nickname"))
        End Get
        Set(ByVal value As String)
            Me.Setter("Nickname", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property OrderLineNumber() As Integer
        Get
            Return CInt(Me.Getter("OrderLineNumber"))
        End Get
        Set(ByVal value As Integer)
            Me.Setter("OrderLineNumber", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property OrderNumber() As String
        Get
            Return CStr(Me.Getter("OrderNumber"))
        End Get
        Set(ByVal value As String)
            Me.Setter("OrderNumber", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property PaidFlag() As Boolean
        Get
            Return CBool(Me.Getter("PaidFlag"))
        End Get
        Set(ByVal value As Boolean)
            Me.Setter("PaidFlag", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property PostalCode() As String
        Get
            Return CStr(Me.Getter("PostalCode"))
        End Get
        Set(ByVal value As String)
            Me.Setter("PostalCode", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property PrimaryJobTitle() As String
        Get
            Return CStr(Me.Getter("PrimaryJobTitle"))
        End Get
        Set(ByVal value As String)
            Me.Setter("PrimaryJobTitle", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property PrintCount() As Integer
        Get
            Return CInt(Me.Getter("PrintCount"))
        End Get
        Set(ByVal value As Integer)
            Me.Setter("PrintCount", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property PrintDate() As Date
        Get
            Return CDate(Me.Getter("PrintDate"))
        End Get
        Set(ByVal value As Date)
            Me.Setter("PrintDate", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property RelatedProductId() As Long
        Get
            Return CLng(Me.Getter("RelatedProductId"))
        End Get
        Set(ByVal value As Long)
            Me.Setter("RelatedProductId", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property State() As String
        Get
            Return CStr(Me.Getter("State"))
        End Get
        Set(ByVal value As String)
            Me.Setter("State", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property BadgeTypeCode() As String
        Get
            Return CStr(Me.Getter("BadgeTypeCode"))
        End Get
        Set(ByVal value As String)
            Me.Setter("BadgeTypeCode", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property CountryCode() As String
        Get
            Return CStr(Me.Getter("CountryCode"))
        End Get
        Set(ByVal value As String)
            Me.Setter("CountryCode", value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property RateCode() As String
        Get
            Return CStr(Me.Getter("RateCode"))
        End Get
        Set(ByVal value As String)
            Me.Setter("RateCode", value)
        End Set
    End Property

#End Region


#Region " Property Descriptors "
    ''' <summary>
    ''' Returns descriptors for the properties marked Bindable(True), ordered by the names listed in
    ''' _Properties.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' Listed names come first, in this order. Bindable properties missing from the list, such
        ' as BadgeFields, MasterCustomerId, MiddleName and SubCustomerId, follow in the
        ' collection's default order.
        Dim _Properties() As String = {"AddedBy", "AddedOn", "BadgeSeq", "BadgeTypeCode", "BoothNumber", "ChangedBy", "ChangedOn", "City", "CompanyName", "ConcurrencyId", "CountryCode", "FirstName", "FullName", "LastName", "MeetingBadgeConfigMasterId", "Nickname", "OrderLineNumber", "OrderNumber", "PaidFlag", "PostalCode", "PrimaryJobTitle", "PrintCount", "PrintDate", "RateCode", "RelatedProductId", "State", Nothing}
        ' Resolves the type through [Global].App.GetAPITypeForInterface, then asks
        ' [Global].App.TypeCache for that type's properties, passing a BindableAttribute(True)
        ' filter.
        Dim _PropertyDescriptors As System.ComponentModel.PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.OrderInfo.OrderDetailBadge)), New System.Attribute() {New System.ComponentModel.BindableAttribute(True)})
        ' PropertyDescriptorCollection.Sort returns a new sorted collection and leaves
        ' _PropertyDescriptors unchanged.
        Return _PropertyDescriptors.Sort(_Properties)
    End Function
#End Region

    ''' <summary>
    ''' Always throws NotImplementedException; working behaviour has to come from a class that
    ''' overrides this Overridable method, as the exception message directs.
    ''' </summary>
    Public Overridable Sub SetDefaultsFromOrderDetail(ByVal oDetail As OrderDetail)
        Throw New System.NotImplementedException(" SetDefaultsFromOrderDetail is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub

    ''' <summary>
    ''' Likewise always throws, so calling it on this class without an override ends in
    ''' NotImplementedException.
    ''' </summary>
    Public Overridable Sub SetRequiredBasedOnBadgeConfiguration()
        Throw New System.NotImplementedException(" SetRequiredBasedOnBadgeConfiguration is not implemeted in the generated layer.  Please use the base layer method.")
    End Sub

End Class
End Namespace
