' Exposes one invoice summary row for an order line as a data-bindable business object, with
' amounts held both as Actual and Base decimals alongside a CurrencyCode. It shares the
' construction and serialization pattern of the other order views: the constructors forward to
' BusinessObject, the serialization hooks only trace and delegate, and ContainerType names
' OrderInvoiceSummaryViewList. Each field reads through the inherited Getter with a CType
' conversion, and InvoiceDate is the single writable field. PropertyDescriptors lists the 14
' bindable property names in the order used to sort the descriptors.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization

Imports Milerel.Logging
Imports Milerel.API.Core


Namespace OrderInfo
 
<Serializable()> _
<Description("Order Invoice Summary View")> _
Public Class OrderInvoiceSummaryView
    Inherits BusinessObject
    ''' <summary>
    ''' Used only by the two serialization hooks to trace their calls.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Passes Nothing as the row, so the object joins the collection with no DataRow supplied.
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

    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Ties these rows to OrderInvoiceSummaryViewList as their collection type.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType As Type
        Get
            Return GetType(OrderInvoiceSummaryViewList)
        End Get
    End Property


    ''' <summary>
    ''' No transient values of its own; this hook traces the call and then delegates to the base.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()        
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()    

    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

    ''' <summary>
    ''' The Actual and Base amounts are separate columns, each read on its own; nothing in this
    ''' class converts between them or uses CurrencyCode.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ActualBalanceAmount As Decimal
        Get
            Return CType(Getter("ActualBalanceAmount"), Decimal)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ActualNetBilledAmount As Decimal
        Get
            Return CType(Getter("ActualNetBilledAmount"), Decimal)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ActualPostedPaidAmount As Decimal
        Get
            Return CType(Getter("ActualPostedPaidAmount"), Decimal)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property BaseBalanceAmount As Decimal
        Get
            Return CType(Getter("BaseBalanceAmount"), Decimal)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property BaseNetBilledAmount As Decimal
        Get
            Return CType(Getter("BaseNetBilledAmount"), Decimal)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property BasePostedPaidAmount As Decimal
        Get
            Return CType(Getter("BasePostedPaidAmount"), Decimal)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property CurrencyCode As String
        Get
            Return CType(Getter("CurrencyCode"), String)
        End Get
    End Property

    ''' <summary>
    ''' This property shares its name with the Description attribute on the class, but it is simply
    ''' another column read through Getter.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property Description As String
        Get
            Return CType(Getter("Description"), String)
        End Get
    End Property

    ''' <summary>
    ''' The only setter in this class; the value goes to Setter under the InvoiceDate column name.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property InvoiceDate As Date
        Get
            Return CType(Getter("InvoiceDate"), Date)
        End Get
        Set(ByVal value As Date)
            Setter("InvoiceDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property InvoiceNumber As String
        Get
            Return CType(Getter("InvoiceNumber"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property LineStatusCode As String
        Get
            Return CType(Getter("LineStatusCode"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property OrderLineNumber As Decimal
        Get
            Return CType(Getter("OrderLineNumber"), Decimal)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property OrderNumber As String
        Get
            Return CType(Getter("OrderNumber"), String)
        End Get
    End Property

    ''' <summary>
    ''' A Decimal, so a whole-number priority such as 2 comes back as the Decimal 2 rather than an
    ''' Integer.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property PayPriority As Decimal
        Get
            Return CType(Getter("PayPriority"), Decimal)
        End Get
    End Property

    ''' <summary>
    ''' Sorts the bindable descriptors by the names listed below, using the same cache lookup as the
    ''' other order views.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

        ' Listed names go first, in this order; a property added to the class but not to this list
        ' lands after them.
        Dim items(14) As String
        Dim attributes(0) As Attribute
        items(0) = "ActualBalanceAmount"
        items(1) = "ActualNetBilledAmount"
        items(2) = "ActualPostedPaidAmount"
        items(3) = "BaseBalanceAmount"
        items(4) = "BaseNetBilledAmount"
        items(5) = "BasePostedPaidAmount"
        items(6) = "CurrencyCode"
        items(7) = "Description"
        items(8) = "InvoiceDate"
        items(9) = "InvoiceNumber"
        items(10) = "LineStatusCode"
        items(11) = "OrderLineNumber"
        items(12) = "OrderNumber"
        items(13) = "PayPriority"
        attributes(0) = New BindableAttribute(True)
        ' The descriptor source is the type App.GetAPITypeForInterface returns for
        ' OrderInvoiceSummaryView, with the BindableAttribute(True) filter.
        Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderInvoiceSummaryView)), attributes).Sort(items)

    End Function

End Class
End Namespace
