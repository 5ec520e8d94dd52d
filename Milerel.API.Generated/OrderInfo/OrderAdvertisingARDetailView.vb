' Exposes one row of order advertising accounts-receivable detail as a read-only business object.
' Each typed property reads its column through the inherited Getter by name and converts the
' result with CType. The constructors only forward to BusinessObject, either with or without a
' container collection and DataRow. ContainerType links this class to
' OrderAdvertisingARDetailViewList. PropertyDescriptors returns the bindable properties in a fixed
' order for data binding.
Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging


Namespace OrderInfo

    ''' <summary>
    ''' Serializable works together with the SerializationInfo constructor below, so instances can
    ''' be serialized and rebuilt by the runtime formatters.
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.Description("Order Advertising AR Detail View")> _
    Public Class OrderAdvertisingARDetailView
        Inherits BusinessObject



        ''' <summary>
        ''' Shared, so one logger serves every instance of this class; each Debug call passes the
        ''' instance's BusinessContext along with its message.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New
        End Sub
        ''' <summary>
        ''' The CType gives Nothing the static type DataRow, so this call binds to the base
        ''' constructor that takes a container and a DataRow, with no row attached yet.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, CType(Nothing, DataRow))
        End Sub
        ''' <summary>
        ''' Use this overload when a container already holds a DataRow whose columns match the names
        ''' the properties below ask Getter for.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub
        ''' <summary>
        ''' Deserialization constructor: the formatter calls it with the stored state, and all of
        ''' that state goes to the base constructor unchanged.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Tells the base class which collection type holds this object, so any code asking the
        ''' container type gets OrderAdvertisingARDetailViewList.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(OrderAdvertisingARDetailViewList)
            End Get
        End Property


        ''' <summary>
        ''' Adds nothing of its own; it logs the call and then lets the base class collect its
        ''' transient properties before serialization.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug (Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Mirror of AddTransientPropertiesForSerialization for the read side: it logs, then defers
        ''' to the base to restore transient properties.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug (Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub


        ''' <summary>
        ''' Every property follows this pattern: read-only, Bindable(true), and a Getter call with a
        ''' column name that must match the property name exactly and also appear in
        ''' PropertyDescriptors. If Getter returns Nothing, CType yields the type's default:
        ''' DateTime.MinValue here, 0 for numbers, False for Boolean, Nothing for String. A value of
        ''' an incompatible type makes CType throw InvalidCastException.
        ''' </summary>
        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property AdDate As DateTime
            Get
                Return CType(Getter("AdDate"), DateTime)
            End Get
        End Property

        ''' <summary>
        ''' The String return keeps the customer id as text, so its value is passed through exactly
        ''' as Getter supplies it.
        ''' </summary>
        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property AdvertisingAgencyMasterCustomerId As String
            Get
                Return CType(Getter("AdvertisingAgencyMasterCustomerId"), String)
            End Get
        End Property

        ''' <summary>
        ''' Paired with AdvertisingAgencyMasterCustomerId. A missing value converts to 0, not
        ''' Nothing.
        ''' </summary>
        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property AdvertisingAgencySubCustomerId As Integer
            Get
                Return CType(Getter("AdvertisingAgencySubCustomerId"), Integer)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property AdvertisingContractId As Long
            Get
                Return CType(Getter("AdvertisingContractId"), Long)
            End Get
        End Property

        ''' <summary>
        ''' All Decimal amounts keep the exact decimal value from the row with no floating-point
        ''' rounding. Nothing converts to 0D.
        ''' </summary>
        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property AgencyUnitDiscount As Decimal
            Get
                Return CType(Getter("AgencyUnitDiscount"), Decimal)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property BaseAdjustment As Decimal
            Get
                Return CType(Getter("BaseAdjustment"), Decimal)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property BaseCouponAmount As Decimal
            Get
                Return CType(Getter("BaseCouponAmount"), Decimal)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property BasePaidAmount As Decimal
            Get
                Return CType(Getter("BasePaidAmount"), Decimal)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property BaseTotalAmount As Decimal
            Get
                Return CType(Getter("BaseTotalAmount"), Decimal)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property BaseUnitDiscount As Decimal
            Get
                Return CType(Getter("BaseUnitDiscount"), Decimal)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property BaseUnitPrice As Decimal
            Get
                Return CType(Getter("BaseUnitPrice"), Decimal)
            End Get
        End Property

        ''' <summary>
        ''' CycleBeginDate and CycleEndDate are read separately, and no check here relates one to
        ''' the other.
        ''' </summary>
        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property CycleBeginDate As DateTime
            Get
                Return CType(Getter("CycleBeginDate"), DateTime)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property CycleEndDate As DateTime
            Get
                Return CType(Getter("CycleEndDate"), DateTime)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property Description As String
            Get
                Return CType(Getter("Description"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property DueDate As DateTime
            Get
                Return CType(Getter("DueDate"), DateTime)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property FulfillStatusCode As String
            Get
                Return CType(Getter("FulfillStatusCode"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property InvoiceDate As DateTime
            Get
                Return CType(Getter("InvoiceDate"), DateTime)
            End Get
        End Property

        ''' <summary>
        ''' Unlike the Base amounts, this balance is returned as a String, so callers receive text
        ''' and must convert it themselves for arithmetic.
        ''' </summary>
        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property InvoicedBaseBalance As String
            Get
                Return CType(Getter("InvoicedBaseBalance"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property InvoiceNumber As String
            Get
                Return CType(Getter("InvoiceNumber"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property IssueDate As DateTime
            Get
                Return CType(Getter("IssueDate"), DateTime)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property IssueDescription As String
            Get
                Return CType(Getter("IssueDescription"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property LineStatusCode As String
            Get
                Return CType(Getter("LineStatusCode"), String)
            End Get
        End Property

        ''' <summary>
        ''' An absent value converts to False, so a caller cannot tell "not set" apart from an
        ''' explicit False.
        ''' </summary>
        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property MasterProductFlag As Boolean
            Get
                Return CType(Getter("MasterProductFlag"), Boolean)
            End Get
        End Property

        ''' <summary>
        ''' OrderLineNumber is Decimal, not an integer type, so fractional line numbers from the row
        ''' come through unchanged.
        ''' </summary>
        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property OrderLineNumber As Decimal
            Get
                Return CType(Getter("OrderLineNumber"), Decimal)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property OrderNumber As String
            Get
                Return CType(Getter("OrderNumber"), String)
            End Get
        End Property

        ''' <summary>
        ''' Long is used here, so quantities beyond the Integer range convert without overflow.
        ''' </summary>
        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property OrderQuantity As Long
            Get
                Return CType(Getter("OrderQuantity"), Long)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property OrganizationId As String
            Get
                Return CType(Getter("OrganizationId"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property OrganizationUnitId As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property ParentProduct As String
            Get
                Return CType(Getter("ParentProduct"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property PayPriority As Decimal
            Get
                Return CType(Getter("PayPriority"), Decimal)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property ProductCode As String
            Get
                Return CType(Getter("ProductCode"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property ProductId As Long
            Get
                Return CType(Getter("ProductId"), Long)
            End Get
        End Property

        ''' <summary>
        ''' Returned as a String like the two balance properties, even though the name suggests an
        ''' amount.
        ''' </summary>
        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property TaxShipCancelFee As String
            Get
                Return CType(Getter("TaxShipCancelFee"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(true)> _
        Public Overridable ReadOnly Property UninvoicedBaseBalance As String
            Get
                Return CType(Getter("UninvoicedBaseBalance"), String)
            End Get
        End Property


        ''' <summary>
        ''' Builds the descriptor collection used for binding. It filters the type's properties to
        ''' the bindable ones and orders them by the name list below.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim _PropertyList(34) As String
            Dim _CustomAttributes(0) As Attribute


            ' Order of this list is the order of the returned descriptors. Index 0 (AdDate) comes
            ' first and index 33 (UninvoicedBaseBalance) comes 34th. A new property needs a larger
            ' array and its own entry here, or it falls into the alphabetical tail.
            _PropertyList(0) = "AdDate"
            _PropertyList(1) = "AdvertisingAgencyMasterCustomerId"
            _PropertyList(2) = "AdvertisingAgencySubCustomerId"
            _PropertyList(3) = "AdvertisingContractId"
            _PropertyList(4) = "AgencyUnitDiscount"
            _PropertyList(5) = "BaseAdjustment"
            _PropertyList(6) = "BaseCouponAmount"
            _PropertyList(7) = "BasePaidAmount"
            _PropertyList(8) = "BaseTotalAmount"
            _PropertyList(9) = "BaseUnitDiscount"
            _PropertyList(10) = "BaseUnitPrice"
            _PropertyList(11) = "CycleBeginDate"
            _PropertyList(12) = "CycleEndDate"
            _PropertyList(13) = "Description"
            _PropertyList(14) = "DueDate"
            _PropertyList(15) = "FulfillStatusCode"
            _PropertyList(16) = "InvoiceDate"
            _PropertyList(17) = "InvoicedBaseBalance"
            _PropertyList(18) = "InvoiceNumber"
            _PropertyList(19) = "IssueDate"
            _PropertyList(20) = "IssueDescription"
            _PropertyList(21) = "LineStatusCode"
            _PropertyList(22) = "MasterProductFlag"
            _PropertyList(23) = "OrderLineNumber"
            _PropertyList(24) = "OrderNumber"
            _PropertyList(25) = "OrderQuantity"
            _PropertyList(26) = "OrganizationId"
            _PropertyList(27) = "OrganizationUnitId"
            _PropertyList(28) = "ParentProduct"
            _PropertyList(29) = "PayPriority"
            _PropertyList(30) = "ProductCode"
            _PropertyList(31) = "ProductId"
            _PropertyList(32) = "TaxShipCancelFee"
            _PropertyList(33) = "UninvoicedBaseBalance"
            ' BindableAttribute(true) is the single filter attribute, which matches the
            ' Bindable(true) marking on every property above.
            _CustomAttributes(0) =  New System.ComponentModel.BindableAttribute(true)
            ' Descriptors are requested for the type that App.GetAPITypeForInterface returns for
            ' this class rather than for GetType(...) directly. The single-attribute array is
            ' handed to App.TypeCache.GetProperties as the filter.
            Dim _Collection As System.ComponentModel.PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderAdvertisingARDetailView)), _CustomAttributes)
            ' PropertyDescriptorCollection.Sort(String()) returns a new collection. Names in
            ' _PropertyList come first in array order, and any remaining descriptors follow in the
            ' default alphabetical order.
            Return _Collection.Sort (_PropertyList)
        End Function

    End Class
End Namespace
