' Represents one order-detail record as a business object whose typed properties read and write
' named values through the inherited Getter and Setter of Milerel.API.Core.BusinessObject. Every
' constructor only forwards to the base, so the owning collection, backing row, schema and
' serialized state are all held and managed by the base class. Each data property is marked
' Bindable(True) and converts the stored value with CStr, CDate or CDec on the way out, while its
' setter hands the value to Setter under the same name string. The shared PropertyDescriptors
' function exposes those bindable properties to callers in a fixed order taken from a name list.
' The two serialization overrides add Debug logging and then defer to the base.
Namespace OrderInfo

    ''' <summary>
    ''' Serializable works together with the streaming constructor further down to let instances be
    ''' rebuilt after serialization. The class declares no instance fields of its own, and the
    ''' shared logger belongs to the type rather than to any instance.
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.Description("Order Poc Order Detail Async")> _
    Public Class OrderPocOrderDetailAsync
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' One logger serves every instance and is created once, when the type initializes. Only
        ''' the two serialization overrides use it, tagging each Debug entry with the current
        ''' BusinessContext from the base.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region " Constructors & Destructors "

        ''' <summary>
        ''' Leaves all setup to the base default. Nothing here attaches a container, row or schema,
        ''' so any such state has to come from what the base constructor does on its own.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, so the object joins Container without wrapping an existing
        ''' DataRow. The result is identical to calling the next overload with Row set to Nothing.
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Hands both the owning collection and an existing DataRow to the base unchanged. This
        ''' class checks neither argument, so a Nothing Container or Row is passed straight through
        ''' and any validation is up to the base.
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub


        ''' <summary>
        ''' Builds the object from a Schema alone, with no container or row. How the schema shapes
        ''' the available values is decided entirely by the base.
        ''' </summary>
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Its signature is the one the .NET runtime looks for when rebuilding a type that
        ''' implements ISerializable. All state is restored by the base from info and context, and
        ''' the DeserializeTransientProperties override further down only adds a log line.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region " Public Properties "


        ''' <summary>
        ''' Names OrderPocOrderDetailAsyncs as the collection type for these objects. It has no
        ''' Bindable attribute and does not appear in the PropertyDescriptors order list, unlike
        ''' every data property below.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(OrderPocOrderDetailAsyncs)
            End Get
        End Property

        ''' <summary>
        ''' With no setter, this value can only be read through this class. It returns whatever the
        ''' base holds under "AddedBy". CStr passes a Nothing result through as Nothing, but it
        ''' throws InvalidCastException if Getter returns DBNull.Value.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(MyBase.Getter("AddedBy"))
            End Get
        End Property

        ''' <summary>
        ''' Read-only like AddedBy. CDate turns a Nothing result into the default Date (midnight on
        ''' 1 January of year 1) instead of raising an error, so an unset value reads like a real
        ''' date. DBNull.Value would throw InvalidCastException instead.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CDate(MyBase.Getter("AddedOn"))
            End Get
        End Property

        ''' <summary>
        ''' Typed as String, so the amount is stored and returned as text. The setter accepts any
        ''' string without checking that it is numeric, and callers that add or compare amounts must
        ''' parse the value themselves.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Amount() As String
            Get
                Return CStr(MyBase.Getter("Amount"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("Amount", value)
            End Set
        End Property

        ''' <summary>
        ''' Each read-write property follows this pattern. The getter and setter use the same
        ''' literal key, and that key also appears in the PropertyDescriptors order list. If the
        ''' property is renamed without changing all three strings, reads and writes split apart, or
        ''' the property drops out of its fixed position when sorted.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property AnonymousFlag() As String
            Get
                Return CStr(MyBase.Getter("AnonymousFlag"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("AnonymousFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Plain text pass-through. The value goes to Setter exactly as given, with no trimming or
        ''' length check in this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Appeal() As String
            Get
                Return CStr(MyBase.Getter("Appeal"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("Appeal", value)
            End Set
        End Property

        ''' <summary>
        ''' Held as a String despite the name, so leading zeros or non-digit characters survive, and
        ''' any conversion to a number is up to the caller.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property BidNumber() As String
            Get
                Return CStr(MyBase.Getter("BidNumber"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("BidNumber", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Campaign() As String
            Get
                Return CStr(MyBase.Getter("Campaign"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("Campaign", value)
            End Set
        End Property

        ''' <summary>
        ''' Has no setter, like AddedBy. The pair ChangedBy and ChangedOn can only be read here, so
        ''' any code that fills them works through the base, not through these properties.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(MyBase.Getter("ChangedBy"))
            End Get
        End Property

        ''' <summary>
        ''' Read-only Date. It follows the same CDate rule as AddedOn: a Nothing result comes back
        ''' as the default Date rather than as an error.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CDate(MyBase.Getter("ChangedOn"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Comments() As String
            Get
                Return CStr(MyBase.Getter("Comments"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("Comments", value)
            End Set
        End Property

        ''' <summary>
        ''' Read-only text. Nothing in this class compares, increments or checks it, so any
        ''' concurrency handling tied to this value lives outside this file.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As String
            Get
                Return CStr(MyBase.Getter("ConcurrencyId"))
            End Get
        End Property

        ''' <summary>
        ''' Plain text pass-through under the "Description" key. This is a data field and is
        ''' separate from the class-level Description attribute on the type declaration.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Description() As String
            Get
                Return CStr(MyBase.Getter("Description"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("Description", value)
            End Set
        End Property

        ''' <summary>
        ''' The rate is kept as text while its companion ExchangeRateDate is a Date. The class does
        ''' not tie the two together, so setting one leaves the other unchanged.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ExchangeRate() As String
            Get
                Return CStr(MyBase.Getter("ExchangeRate"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("ExchangeRate", value)
            End Set
        End Property

        ''' <summary>
        ''' The setter takes a Date, which is a value type, so a missing date cannot be stored
        ''' through this property. Assigning Nothing in VB stores the default Date. Reading back an
        ''' unset value gives that same default.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ExchangeRateDate() As Date
            Get
                Return CDate(MyBase.Getter("ExchangeRateDate"))
            End Get
            Set(ByVal value As Date)
                MyBase.Setter("ExchangeRateDate", value)
            End Set
        End Property

        ''' <summary>
        ''' Flag values are plain strings. The class does not restrict them to any fixed set, so
        ''' whatever text is assigned is stored as-is.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ExistingPledgePaymentFlag() As String
            Get
                Return CStr(MyBase.Getter("ExistingPledgePaymentFlag"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("ExistingPledgePaymentFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property FulfillStatusCode() As String
            Get
                Return CStr(MyBase.Getter("FulfillStatusCode"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("FulfillStatusCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Fund() As String
            Get
                Return CStr(MyBase.Getter("Fund"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("Fund", value)
            End Set
        End Property

        ''' <summary>
        ''' One of several identifier properties typed as String. The class does not check that the
        ''' value refers to an existing record.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property FundEventTeamId() As String
            Get
                Return CStr(MyBase.Getter("FundEventTeamId"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("FundEventTeamId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property FundRaisingEventDetailId() As String
            Get
                Return CStr(MyBase.Getter("FundRaisingEventDetailId"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("FundRaisingEventDetailId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property FundRaisingEventId() As String
            Get
                Return CStr(MyBase.Getter("FundRaisingEventId"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("FundRaisingEventId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property GiftFrequencyCode() As String
            Get
                Return CStr(MyBase.Getter("GiftFrequencyCode"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("GiftFrequencyCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ItemId() As String
            Get
                Return CStr(MyBase.Getter("ItemId"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("ItemId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property KeyCode() As String
            Get
                Return CStr(MyBase.Getter("KeyCode"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("KeyCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property LineStatusCode() As String
            Get
                Return CStr(MyBase.Getter("LineStatusCode"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("LineStatusCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ListCode() As String
            Get
                Return CStr(MyBase.Getter("ListCode"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("ListCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ListDonorAs() As String
            Get
                Return CStr(MyBase.Getter("ListDonorAs"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("ListDonorAs", value)
            End Set
        End Property

        ''' <summary>
        ''' CDec turns a Nothing result into 0, so an unset LoadNumber and an explicit zero read the
        ''' same. DBNull.Value would throw InvalidCastException instead.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property LoadNumber() As Decimal
            Get
                Return CDec(MyBase.Getter("LoadNumber"))
            End Get
            Set(ByVal value As Decimal)
                MyBase.Setter("LoadNumber", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MappedApproachFlag() As String
            Get
                Return CStr(MyBase.Getter("MappedApproachFlag"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("MappedApproachFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MarketCode() As String
            Get
                Return CStr(MyBase.Getter("MarketCode"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("MarketCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Set independently of RecurringGiftFlag and GiftFrequencyCode. The class derives no date
        ''' from them and checks no relation among them.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property NextRecurringGiftDate() As Date
            Get
                Return CDate(MyBase.Getter("NextRecurringGiftDate"))
            End Get
            Set(ByVal value As Date)
                MyBase.Setter("NextRecurringGiftDate", value)
            End Set
        End Property

        ''' <summary>
        ''' Decimal, while OrderLineNumber below is a String. Comparing the two line numbers
        ''' therefore needs an explicit conversion of one side.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OnsiteOrderLineNumber() As Decimal
            Get
                Return CDec(MyBase.Getter("OnsiteOrderLineNumber"))
            End Get
            Set(ByVal value As Decimal)
                MyBase.Setter("OnsiteOrderLineNumber", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrderDate() As Date
            Get
                Return CDate(MyBase.Getter("OrderDate"))
            End Get
            Set(ByVal value As Date)
                MyBase.Setter("OrderDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrderFailedReason() As String
            Get
                Return CStr(MyBase.Getter("OrderFailedReason"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("OrderFailedReason", value)
            End Set
        End Property

        ''' <summary>
        ''' Text, unlike OnsiteOrderLineNumber. For example, "10" and "9" compare as strings with
        ''' "10" first, so sorting these values as text does not give numeric order.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrderLineNumber() As String
            Get
                Return CStr(MyBase.Getter("OrderLineNumber"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("OrderLineNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' Text identifier stored as given. This class does not look up or load any related object
        ''' for it.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrderMasterAsyncId() As String
            Get
                Return CStr(MyBase.Getter("OrderMasterAsyncId"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("OrderMasterAsyncId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrderNumber() As String
            Get
                Return CStr(MyBase.Getter("OrderNumber"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("OrderNumber", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                Return CStr(MyBase.Getter("OrganizationId"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("OrganizationId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CStr(MyBase.Getter("OrganizationUnitId"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("OrganizationUnitId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ParentProduct() As String
            Get
                Return CStr(MyBase.Getter("ParentProduct"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("ParentProduct", value)
            End Set
        End Property

        ''' <summary>
        ''' Decimal, so it can hold fractional values. An unset value reads as 0 through CDec, the
        ''' same as an explicit zero.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PayPriority() As Decimal
            Get
                Return CDec(MyBase.Getter("PayPriority"))
            End Get
            Set(ByVal value As Decimal)
                MyBase.Setter("PayPriority", value)
            End Set
        End Property

        ''' <summary>
        ''' Stored independently of PledgeStartDate. No check here ensures that the end date falls
        ''' after the start date or that it agrees with PledgePeriods.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PledgeEndDate() As Date
            Get
                Return CDate(MyBase.Getter("PledgeEndDate"))
            End Get
            Set(ByVal value As Date)
                MyBase.Setter("PledgeEndDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PledgePaymentFrequencyCode() As String
            Get
                Return CStr(MyBase.Getter("PledgePaymentFrequencyCode"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("PledgePaymentFrequencyCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Decimal count of pledge periods. It reads as 0 when unset, and the class accepts
        ''' fractional or negative values without complaint.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PledgePeriods() As Decimal
            Get
                Return CDec(MyBase.Getter("PledgePeriods"))
            End Get
            Set(ByVal value As Decimal)
                MyBase.Setter("PledgePeriods", value)
            End Set
        End Property

        ''' <summary>
        ''' Like PledgeEndDate, it is written on its own. An unset start date reads back as the
        ''' default Date, which sorts before any real date.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PledgeStartDate() As Date
            Get
                Return CDate(MyBase.Getter("PledgeStartDate"))
            End Get
            Set(ByVal value As Date)
                MyBase.Setter("PledgeStartDate", value)
            End Set
        End Property

        ''' <summary>
        ''' Paired by name with ProcessedToProductionFlag, but each has its own setter. Updating one
        ''' does not change the other, so callers must keep the two consistent.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProcessedToProductionDate() As Date
            Get
                Return CDate(MyBase.Getter("ProcessedToProductionDate"))
            End Get
            Set(ByVal value As Date)
                MyBase.Setter("ProcessedToProductionDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProcessedToProductionFlag() As String
            Get
                Return CStr(MyBase.Getter("ProcessedToProductionFlag"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("ProcessedToProductionFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProcessingComments() As String
            Get
                Return CStr(MyBase.Getter("ProcessingComments"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("ProcessingComments", value)
            End Set
        End Property

        ''' <summary>
        ''' Status codes are free text here. Any list of allowed codes would have to be enforced
        ''' outside this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProcessingStatusCode() As String
            Get
                Return CStr(MyBase.Getter("ProcessingStatusCode"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("ProcessingStatusCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProductCode() As String
            Get
                Return CStr(MyBase.Getter("ProductCode"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("ProductCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProductId() As String
            Get
                Return CStr(MyBase.Getter("ProductId"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("ProductId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProductMapId() As String
            Get
                Return CStr(MyBase.Getter("ProductMapId"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("ProductMapId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProductTypeCode() As String
            Get
                Return CStr(MyBase.Getter("ProductTypeCode"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("ProductTypeCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ReceivedAtSiteFlag() As String
            Get
                Return CStr(MyBase.Getter("ReceivedAtSiteFlag"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("ReceivedAtSiteFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RecognitionStatusCode() As String
            Get
                Return CStr(MyBase.Getter("RecognitionStatusCode"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("RecognitionStatusCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RecurringGiftFlag() As String
            Get
                Return CStr(MyBase.Getter("RecurringGiftFlag"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("RecurringGiftFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RecurringGiftStatusCode() As String
            Get
                Return CStr(MyBase.Getter("RecurringGiftStatusCode"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("RecurringGiftStatusCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ReportingJobId() As String
            Get
                Return CStr(MyBase.Getter("ReportingJobId"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("ReportingJobId", value)
            End Set
        End Property

        ''' <summary>
        ''' Together with ShipAddressTypeCode, ShipMasterCustomerId and ShipSubCustomerId, this
        ''' value is set field by field. The class does not check that they all describe the same
        ''' shipping target.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ShipAddressId() As String
            Get
                Return CStr(MyBase.Getter("ShipAddressId"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("ShipAddressId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ShipAddressTypeCode() As String
            Get
                Return CStr(MyBase.Getter("ShipAddressTypeCode"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("ShipAddressTypeCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Master and sub customer identifiers are separate string properties. Changing one leaves
        ''' the other as it was.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ShipMasterCustomerId() As String
            Get
                Return CStr(MyBase.Getter("ShipMasterCustomerId"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("ShipMasterCustomerId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ShipSubCustomerId() As String
            Get
                Return CStr(MyBase.Getter("ShipSubCustomerId"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("ShipSubCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' Same master/sub split as the ship customer pair. Each half is stored under its own key
        ''' with no cross-check.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SolicitorMasterCustomer() As String
            Get
                Return CStr(MyBase.Getter("SolicitorMasterCustomer"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("SolicitorMasterCustomer", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SolicitorSubCustomer() As String
            Get
                Return CStr(MyBase.Getter("SolicitorSubCustomer"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("SolicitorSubCustomer", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SubItemId() As String
            Get
                Return CStr(MyBase.Getter("SubItemId"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("SubItemId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Subsystem() As String
            Get
                Return CStr(MyBase.Getter("Subsystem"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("Subsystem", value)
            End Set
        End Property

        ''' <summary>
        ''' Text, like Amount. The class enforces no arithmetic relation between this value, Amount
        ''' and PledgePeriods.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property TotalPledgeAmount() As String
            Get
                Return CStr(MyBase.Getter("TotalPledgeAmount"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("TotalPledgeAmount", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property WalkerMasterCustomerId() As String
            Get
                Return CStr(MyBase.Getter("WalkerMasterCustomerId"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("WalkerMasterCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' Last entry in the alphabetical run of data properties. It matches the final name before
        ''' Nothing in the PropertyDescriptors order list.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property WalkerSubCustomerId() As String
            Get
                Return CStr(MyBase.Getter("WalkerSubCustomerId"))
            End Get
            Set(ByVal value As String)
                MyBase.Setter("WalkerSubCustomerId", value)
            End Set
        End Property

#End Region

#Region " Protected and Private Methods "

        ''' <summary>
        ''' Writes a Debug entry using the current BusinessContext, then lets the base add its
        ''' transient properties. This override adds none of its own, so anything added here later
        ''' must also be read back in DeserializeTransientProperties.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(MyBase.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Mirror of the method above: a Debug entry followed by the base restore. The two
        ''' overrides have to stay symmetric so that every transient value written during
        ''' serialization is restored on the way back.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(MyBase.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

#End Region

#Region " Public Shared Methods "

        ''' <summary>
        ''' Builds the list of this object's bindable property descriptors in a fixed order. It is
        ''' Shared, so callers can obtain the descriptors without holding an instance. It fetches
        ''' the descriptors from the API type cache and then reorders them with the name list.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim propertyDescriptorCollection As System.ComponentModel.PropertyDescriptorCollection

            ' Sixty-eight property names in alphabetical order, one for each Bindable data
            ' property above, followed by a trailing Nothing element. Names listed here are placed
            ' first, in this order. A new bindable property left out of the list still appears,
            ' but only after all listed names.
            Dim propertyOrder As String() = New String() { _
                                           "AddedBy", _
                                           "AddedOn", _
                                           "Amount", _
                                           "AnonymousFlag", _
                                           "Appeal", _
                                           "BidNumber", _
                                           "Campaign", _
                                           "ChangedBy", _
                                           "ChangedOn", _
                                           "Comments", _
                                           "ConcurrencyId", _
                                           "Description", _
                                           "ExchangeRate", _
                                           "ExchangeRateDate", _
                                           "ExistingPledgePaymentFlag", _
                                           "FulfillStatusCode", _
                                           "Fund", _
                                           "FundEventTeamId", _
                                           "FundRaisingEventDetailId", _
                                           "FundRaisingEventId", _
                                           "GiftFrequencyCode", _
                                           "ItemId", _
                                           "KeyCode", _
                                           "LineStatusCode", _
                                           "ListCode", _
                                           "ListDonorAs", _
                                           "LoadNumber", _
                                           "MappedApproachFlag", _
                                           "MarketCode", _
                                           "NextRecurringGiftDate", _
                                           "OnsiteOrderLineNumber", _
                                           "OrderDate", _
                                           "OrderFailedReason", _
                                           "OrderLineNumber", _
                                           "OrderMasterAsyncId", _
                                           "OrderNumber", _
                                           "OrganizationId", _
                                           "OrganizationUnitId", _
                                           "ParentProduct", _
                                           "PayPriority", _
                                           "PledgeEndDate", _
                                           "PledgePaymentFrequencyCode", _
                                           "PledgePeriods", _
                                           "PledgeStartDate", _
                                           "ProcessedToProductionDate", _
                                           "ProcessedToProductionFlag", _
                                           "ProcessingComments", _
                                           "ProcessingStatusCode", _
                                           "ProductCode", _
                                           "ProductId", _
                                           "ProductMapId", _
                                           "ProductTypeCode", _
                                           "ReceivedAtSiteFlag", _
                                           "RecognitionStatusCode", _
                                           "RecurringGiftFlag", _
                                           "RecurringGiftStatusCode", _
                                           "ReportingJobId", _
                                           "ShipAddressId", _
                                           "ShipAddressTypeCode", _
                                           "ShipMasterCustomerId", _
                                           "ShipSubCustomerId", _
                                           "SolicitorMasterCustomer", _
                                           "SolicitorSubCustomer", _
                                           "SubItemId", _
                                           "Subsystem", _
                                           "TotalPledgeAmount", _
                                           "WalkerMasterCustomerId", _
                                           "WalkerSubCustomerId", _
                                           Nothing _
             }

            ' In VB, the bound 0 is the upper index, so this array holds exactly one element,
            ' BindableAttribute(True). That is the attribute every data property carries and
            ' ContainerType lacks.
            Dim _attributes(0) As System.Attribute
            _attributes(0) = New System.ComponentModel.BindableAttribute(True)

            ' The type passed to the cache comes from GetAPITypeForInterface for this class, so
            ' the descriptors describe the type that call returns. The one-element attribute array
            ' goes along as the second argument.
            propertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(OrderPocOrderDetailAsync)), _attributes)

            ' PropertyDescriptorCollection.Sort with a name array returns a new collection: listed
            ' names first in array order, then the rest in the default alphabetical order. For
            ' example, an added bindable property named Zone that is missing from the list would
            ' appear after WalkerSubCustomerId.
            Return propertyDescriptorCollection.Sort(propertyOrder)
        End Function
#End Region

    End Class
End Namespace
