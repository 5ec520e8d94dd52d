' Exposes one row of a household-level order history as a data-bindable business object. It
' follows the same construction, serialization and property pattern as OrderHistoryView, but with
' household columns such as CustomerHouseHoldId and LabelName. Each field property reads by column
' name through the inherited Getter and converts with CType, and many identifiers, quantities and
' flags come back as String where the per-customer view returns numbers or Booleans. Only
' CustomerHouseHoldId is writable. PropertyDescriptors returns the bindable fields in a fixed
' order, and ContainerType ties the rows to OrderHouseholdHistoryViewList.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization

Imports Milerel.Logging
Imports Milerel.API.Core


Namespace OrderInfo
 
''' <summary>
''' Serializable is what allows instances to be serialized, and the constructor and hooks below take
''' part in that process.
''' </summary>
<Serializable()> _
<Description("Order Household History View")> _
Public Class OrderHouseholdHistoryView
    Inherits BusinessObject
    ''' <summary>
    ''' Logger shared by every instance of this class; only the two serialization hooks use it.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' Empty; only the implicit base constructor runs.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Attaches the object to a collection without a DataRow by passing Nothing for the row.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' Used when the row already exists; the base receives the collection and the DataRow together.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    ''' <summary>
    ''' Schema-based construction, left entirely to the base.
    ''' </summary>
    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' Constructor the formatters call on deserialization; all state comes back through the base.
    ''' </summary>
    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Must name the list type that holds household history rows, not the per-customer
    ''' OrderHistoryViewList.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType As Type
        Get
            Return GetType(OrderHouseholdHistoryViewList)
        End Get
    End Property


    ''' <summary>
    ''' Only traces the call and then calls the base, so this class contributes no transient values
    ''' beyond what BusinessObject adds.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()        
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()    

    End Sub

    ''' <summary>
    ''' Read-side counterpart of the hook above; the two must be kept in step if transient values
    ''' are ever added.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

    ''' <summary>
    ''' A missing value converts to 0 because CType(Nothing, Decimal) yields the default, while a
    ''' non-numeric object raises InvalidCastException.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ActualTotalAmount As Decimal
        Get
            Return CType(Getter("ActualTotalAmount"), Decimal)
        End Get
    End Property

    ''' <summary>
    ''' Named AdvertisingContractId and typed String here, while the per-customer view has
    ''' AdvContractID as Long, so binding code for this column can't be shared between the two
    ''' views.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AdvertisingContractId As String
        Get
            Return CType(Getter("AdvertisingContractId"), String)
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

    ''' <summary>
    ''' String here, not Integer as in OrderHistoryView; if the stored value is numeric, CType turns
    ''' it into its text, so 12 becomes "12".
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property BillSubCustomerId As String
        Get
            Return CType(Getter("BillSubCustomerId"), String)
        End Get
    End Property

    ''' <summary>
    ''' The only writable property in this class; the setter passes the value to Setter under the
    ''' same column name the getter reads.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property CustomerHouseHoldId As String
        Get
            Return CType(Getter("CustomerHouseHoldId"), String)
        End Get
        Set(ByVal value As String)
            Setter("CustomerHouseHoldId", value)
        End Set
    End Property

    ''' <summary>
    ''' Read-only here, though the per-customer view lets callers set CycleBeginDate.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property CycleBeginDate As Date
        Get
            Return CType(Getter("CycleBeginDate"), Date)
        End Get
    End Property

    ''' <summary>
    ''' A String here, so callers compare text instead of testing a Boolean as they would with
    ''' IsDonationFlag in OrderHistoryView.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property DonationFlag As String
        Get
            Return CType(Getter("DonationFlag"), String)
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
    Public Overridable ReadOnly Property IssuesArchivedFlag As String
        Get
            Return CType(Getter("IssuesArchivedFlag"), String)
        End Get
    End Property

    ''' <summary>
    ''' LabelName appears only in this view; OrderHistoryView has no column by that name.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property LabelName As String
        Get
            Return CType(Getter("LabelName"), String)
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

    ''' <summary>
    ''' Comes back as String, so any arithmetic on the quantity needs an explicit conversion first.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property OrderQuantity As String
        Get
            Return CType(Getter("OrderQuantity"), String)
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

    ''' <summary>
    ''' Read-only and a String here, unlike the writable Long ProductId in OrderHistoryView.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ProductId As String
        Get
            Return CType(Getter("ProductId"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ProductTypeCode As String
        Get
            Return CType(Getter("ProductTypeCode"), String)
        End Get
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
    Public Overridable ReadOnly Property ShipMasterCustomerId As String
        Get
            Return CType(Getter("ShipMasterCustomerId"), String)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ShipSubCustomerId As String
        Get
            Return CType(Getter("ShipSubCustomerId"), String)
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

    ''' <summary>
    ''' Built the same way as OrderHistoryView.PropertyDescriptors: the type cache supplies the
    ''' bindable properties, which are then reordered by the names listed below.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

        ' The names are listed in the alphabetical order of the declarations. A renamed or added
        ' property must also be named here, or it drops out of the explicit ordering and falls
        ' after the listed names.
        Dim items(36) As String
        Dim attributes(0) As Attribute
        items(0) = "ActualTotalAmount"
        items(1) = "AdvertisingContractId"
        items(2) = "BalLessDefinitionReceipt"
        items(3) = "BillLabelName"
        items(4) = "BillMasterCustomerId"
        items(5) = "BillSubCustomerId"
        items(6) = "CustomerHouseHoldId"
        items(7) = "CycleBeginDate"
        items(8) = "DonationFlag"
        items(9) = "FulfillStatusCode"
        items(10) = "FulfillStatusDescription"
        items(11) = "InvoiceDate"
        items(12) = "InvoiceNumber"
        items(13) = "IssuesArchivedFlag"
        items(14) = "LabelName"
        items(15) = "LineStatusCode"
        items(16) = "LineStatusDescription"
        items(17) = "OpenBalance"
        items(18) = "OrderDate"
        items(19) = "OrderLineNumber"
        items(20) = "OrderNumber"
        items(21) = "OrderQuantity"
        items(22) = "OrderStatusCode"
        items(23) = "OrganizationId"
        items(24) = "OrganizationUnitId"
        items(25) = "ParentProduct"
        items(26) = "ProductCode"
        items(27) = "ProductId"
        items(28) = "ProductTypeCode"
        items(29) = "ProductTypeDescription"
        items(30) = "RateCode"
        items(31) = "RateStructure"
        items(32) = "ShipMasterCustomerId"
        items(33) = "ShipSubCustomerId"
        items(34) = "ShortName"
        items(35) = "Subsystem"
        attributes(0) = New BindableAttribute(True)
        ' The descriptors describe the type that App.GetAPITypeForInterface maps this class to,
        ' with attributes(0) passed as the attribute filter.
        Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderHouseholdHistoryView)), attributes).Sort(items)

    End Function

End Class
End Namespace
