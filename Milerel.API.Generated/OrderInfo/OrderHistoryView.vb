' Exposes one row of an order history result as a data-bindable business object. Each field
' property reads its value by column name through the inherited Getter and converts it with CType,
' and the few writable ones pass the new value to the inherited Setter. Rows are built empty, from
' a schema, from a container plus a DataRow, or through deserialization, and ContainerType names
' OrderHistoryViewList as the collection type. The shared PropertyDescriptors function returns the
' bindable fields in a fixed order. The serialization hooks add nothing beyond a debug trace and a
' call to BusinessObject.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization

Imports Milerel.Logging
Imports Milerel.API.Core


Namespace OrderInfo
 
''' <summary>
''' Serializable lets instances be serialized at all, and the constructor taking SerializationInfo
''' and the transient-property hooks below take part in that process.
''' </summary>
<Serializable()> _
<Description("Order History View")> _
Public Class OrderHistoryView
    Inherits BusinessObject
    ''' <summary>
    ''' One logger shared by all instances of this class; it is used only by the two serialization
    ''' hooks, which pass the instance's BusinessContext with each message.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' Does no work of its own; only the implicit base constructor runs, so the object starts with
    ''' no container or row.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Passes Nothing as the row, giving an object tied to the collection but with no DataRow
    ''' supplied.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' Used when the row already exists; the base receives both the collection and the DataRow, and
    ''' every property read below goes through its Getter.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    ''' <summary>
    ''' Builds the object from a Schema instead of a container, leaving all setup to the base.
    ''' </summary>
    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' Has the signature the runtime formatters call on deserialization; all state is restored by
    ''' the base from the SerializationInfo.
    ''' </summary>
    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Names the collection type paired with this class, which must stay OrderHistoryViewList for
    ''' rows of this view.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType As Type
        Get
            Return GetType(OrderHistoryViewList)
        End Get
    End Property


    ''' <summary>
    ''' Adds no transient state of its own; the debug line only traces the call, and the base call
    ''' does the actual work, so any transient value added later belongs around that call.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()        
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()    

    End Sub

    ''' <summary>
    ''' Read-side counterpart of the hook above; it also only traces and delegates, so anything
    ''' added to serialization there needs a matching read here.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

    ''' <summary>
    ''' Each field property follows this pattern: Getter fetches the stored object by column name
    ''' and CType converts it, so Nothing becomes the type's default (0 here), and a value that
    ''' can't convert raises InvalidCastException.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ActualTotalAmount As Decimal
        Get
            Return CType(Getter("ActualTotalAmount"), Decimal)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AdvContractID As Long
        Get
            ' Converting to Long rounds a fractional stored value to the nearest even whole
            ' number, so 7.5 becomes 8 and 6.5 becomes 6.
            Return CType(Getter("AdvContractID"), Long)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property BalLessDefinitionReceipt As Decimal
        Get
            Return CType(Getter("BalLessDefinitionReceipt"), Decimal)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property BillLabelName As String
        Get
            Return CType(Getter("BillLabelName"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property BillMasterCustomerId As String
        Get
            Return CType(Getter("BillMasterCustomerId"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property BillSubCustomerId As Integer
        Get
            ' Integer here, while the household view returns a column of the same name as String.
            Return CType(Getter("BillSubCustomerId"), Integer)
        End Get
    End Property

    ''' <summary>
    ''' This is one of six writable fields, together with CycleBeginDate, ProductId,
    ''' ProductTypeCode, RecordType and ProductName. The setter hands the value to Setter under the
    ''' same column name the getter reads, so the two strings must stay identical.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property CustomerName As String
        Get
            Return CType(Getter("CustomerName"), String)
        End Get
        Set(ByVal value As String)
            Setter("CustomerName", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property CycleBeginDate As Date
        Get
            ' If Getter returns Nothing, CType yields Date.MinValue rather than raising, so an
            ' empty column can't be told apart from that value.
            Return CType(Getter("CycleBeginDate"), Date)
        End Get
        Set(ByVal value As Date)
            Setter("CycleBeginDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property EmployerName As String
        Get
            Return CType(Getter("EmployerName"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property FulfillStatusCode As String
        Get
            Return CType(Getter("FulfillStatusCode"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property FulfillStatusDescription As String
        Get
            Return CType(Getter("FulfillStatusDescription"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property InvoiceDate As Date
        Get
            Return CType(Getter("InvoiceDate"), Date)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property InvoiceNumber As String
        Get
            Return CType(Getter("InvoiceNumber"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property IsDonationFlag As Boolean
        Get
            ' CType to Boolean maps a numeric 0 to False and any other number to True; the
            ' household view keeps its donation flag as a String instead.
            Return CType(Getter("IsDonationFlag"), Boolean)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property IssuesArchivedFlag As Boolean
        Get
            Return CType(Getter("IssuesArchivedFlag"), Boolean)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property LineBalance As Decimal
        Get
            Return CType(Getter("LineBalance"), Decimal)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property LineStatusCode As String
        Get
            Return CType(Getter("LineStatusCode"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property LineStatusDescription As String
        Get
            Return CType(Getter("LineStatusDescription"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property OpenBalance As Decimal
        Get
            Return CType(Getter("OpenBalance"), Decimal)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property OrderDate As Date
        Get
            Return CType(Getter("OrderDate"), Date)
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

    <Bindable(True)> _
    Public Overridable ReadOnly Property OrderQuantity As Long
        Get
            ' Typed Long here but String in the household view, so code shared by the two views
            ' can't assume one numeric type.
            Return CType(Getter("OrderQuantity"), Long)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property OrderStatusCode As String
        Get
            Return CType(Getter("OrderStatusCode"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property OrganizationId As String
        Get
            Return CType(Getter("OrganizationId"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property OrganizationUnitId As String
        Get
            Return CType(Getter("OrganizationUnitId"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ParentProduct As String
        Get
            Return CType(Getter("ParentProduct"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ProductCode As String
        Get
            Return CType(Getter("ProductCode"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property ProductId As Long
        Get
            ' Writable and Long here, whereas the household view's ProductId is read-only and a
            ' String.
            Return CType(Getter("ProductId"), Long)
        End Get
        Set(ByVal value As Long)
            Setter("ProductId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ProductTypeCode As String
        Get
            Return CType(Getter("ProductTypeCode"), String)
        End Get
        Set(ByVal value As String)
            Setter("ProductTypeCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ProductTypeDescription As String
        Get
            Return CType(Getter("ProductTypeDescription"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property RateCode As String
        Get
            Return CType(Getter("RateCode"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property RateStructure As String
        Get
            Return CType(Getter("RateStructure"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property RecordType As String
        Get
            Return CType(Getter("RecordType"), String)
        End Get
        Set(ByVal value As String)
            Setter("RecordType", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ShipMasterCustomerId As String
        Get
            Return CType(Getter("ShipMasterCustomerId"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ShipSubCustomerId As Integer
        Get
            Return CType(Getter("ShipSubCustomerId"), Integer)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ShortName As String
        Get
            Return CType(Getter("ShortName"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property Subsystem As String
        Get
            Return CType(Getter("Subsystem"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable Property ProductName As String
        Get
            ' Declared after Subsystem, out of alphabetical order, and listed last in
            ' PropertyDescriptors to match.
            Return CType(Getter("ProductName"), String)
        End Get
        Set(ByVal value As String)
            Setter("ProductName", value)
        End Set
    End Property

    ''' <summary>
    ''' Returns this view's bindable property descriptors in a fixed order. The type cache supplies
    ''' the properties carrying BindableAttribute(True), which every field property above has, and
    ''' Sort arranges them by the names in items.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

        ' The names must match the property names exactly.
        ' PropertyDescriptorCollection.Sort(String()) puts the listed names first, in this order,
        ' and places the rest after them. For example, ProductName ends up last, after Subsystem,
        ' although alphabetical order would put it before RateCode.
        Dim items(39) As String
        Dim attributes(0) As Attribute
        items(0) = "ActualTotalAmount"
        items(1) = "AdvContractID"
        items(2) = "BalLessDefinitionReceipt"
        items(3) = "BillLabelName"
        items(4) = "BillMasterCustomerId"
        items(5) = "BillSubCustomerId"
        items(6) = "CustomerName"
        items(7) = "CycleBeginDate"
        items(8) = "EmployerName"
        items(9) = "FulfillStatusCode"
        items(10) = "FulfillStatusDescription"
        items(11) = "InvoiceDate"
        items(12) = "InvoiceNumber"
        items(13) = "IsDonationFlag"
        items(14) = "IssuesArchivedFlag"
        items(15) = "LineBalance"
        items(16) = "LineStatusCode"
        items(17) = "LineStatusDescription"
        items(18) = "OpenBalance"
        items(19) = "OrderDate"
        items(20) = "OrderLineNumber"
        items(21) = "OrderNumber"
        items(22) = "OrderQuantity"
        items(23) = "OrderStatusCode"
        items(24) = "OrganizationId"
        items(25) = "OrganizationUnitId"
        items(26) = "ParentProduct"
        items(27) = "ProductCode"
        items(28) = "ProductId"
        items(29) = "ProductTypeCode"
        items(30) = "ProductTypeDescription"
        items(31) = "RateCode"
        items(32) = "RateStructure"
        items(33) = "RecordType"
        items(34) = "ShipMasterCustomerId"
        items(35) = "ShipSubCustomerId"
        items(36) = "ShortName"
        items(37) = "Subsystem"
        items(38) = "ProductName"
        attributes(0) = New BindableAttribute(True)
        ' The cache is given whatever type App.GetAPITypeForInterface returns for
        ' OrderHistoryView, so the descriptors follow that type's bindable properties.
        Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderHistoryView)), attributes).Sort(items)

    End Function

End Class
End Namespace
