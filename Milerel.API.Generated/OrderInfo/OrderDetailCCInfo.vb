' Holds an order line's link to a customer credit card profile, both its Long ID and the related
' CustomerCreditCardProfile object, plus a receipt type code, as a business object. Its properties
' read and write named fields through the inherited Getter and Setter. It keeps no state of its
' own, so its serialization routines only log and defer to BusinessObject. ContainerType ties it
' to OrderDetailCCInfoList, and PropertyDescriptors lists the bindable properties in a fixed
' order.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging


Namespace OrderInfo

<Serializable(), Description("Order Detail CC Info")> _
Public Class OrderDetailCCInfo
    Inherits Milerel.API.Core.BusinessObject


    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Constructors only forward to BusinessObject, with an owning collection, an existing DataRow,
    ''' a Schema or serialization data.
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


    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub  'New


#End Region


    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            Return GetType(Milerel.API.Generated.OrderInfo.OrderDetailCCInfoList)
        End Get
    End Property


#Region " Overloadable Serialization Routines "
    ''' <summary>
    ''' Adds nothing beyond the base class's entries to TransientPropertyList, since this class
    ''' keeps no values in fields of its own.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub


    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub
#End Region


#Region " Properties "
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
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CLng(Me.Getter("ConcurrencyId"))
        End Get
    End Property

    ''' <summary>
    ''' The ID is a writable Long field; the related profile object is exposed read-only through
    ''' CustomerCreditCardProfile below.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property CustomerCreditCardProfileId() As Long
        Get
            Return CLng(Me.Getter("CustomerCreditCardProfileId"))
        End Get
        Set(ByVal value As Long)
            Me.Setter("CustomerCreditCardProfileId", value)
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
    Public Overridable Property ReceiptTypeCode() As String
        Get
            Return CStr(Me.Getter("ReceiptTypeCode"))
        End Get
        Set(ByVal value As String)
            Me.Setter("ReceiptTypeCode", value)
        End Set
    End Property

#End Region


#Region " Child Properties "
    ''' <summary>
    ''' Obtained with Getter under the name CustomerCreditCardProfile and cast with CType. Whatever
    ''' Getter returns for that name must therefore be a CustomerCreditCardProfile or Nothing, or
    ''' the cast throws InvalidCastException.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property CustomerCreditCardProfile() As Milerel.API.Generated.CustomerInfo.CustomerCreditCardProfile
        Get
            Return CType(Me.Getter("CustomerCreditCardProfile"), Milerel.API.Generated.CustomerInfo.CustomerCreditCardProfile)
        End Get
    End Property


#End Region


#Region " Property Descriptors "
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' CustomerCreditCardProfile is Bindable too but absent from this list, so it lands after
        ' the listed names in the collection's default order.
        Dim _Properties() As String = {"AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", "CustomerCreditCardProfileId", "OrderLineNumber", "OrderNumber", "ReceiptTypeCode", Nothing}
        Dim _PropertyDescriptors As System.ComponentModel.PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.OrderInfo.OrderDetailCCInfo)), New System.Attribute() {New System.ComponentModel.BindableAttribute(True)})
        ' Sort hands back a new collection ordered by _Properties; the unsorted one is left as it
        ' was.
        Return _PropertyDescriptors.Sort(_Properties)
    End Function
#End Region

End Class
End Namespace
