' Exposes one order line's fundraising details as a bindable business object whose values all live
' in the BusinessObject base. Every property passes a string key equal to its own name to the
' base's Getter or Setter and keeps no field of its own. AddedBy, AddedOn, ChangedBy, ChangedOn
' and ConcurrencyId have no setter, so callers can only read them. The shared PropertyDescriptors
' function lists the Bindable(True) properties of the type that App.GetAPITypeForInterface returns
' and puts them in a fixed name order. The two serialization hooks only log and then defer to the
' base.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace OrderInfo
    ''' <summary>
    ''' Serializable lets instances go through .NET runtime serialization, together with the
    ''' (SerializationInfo, StreamingContext) constructor below. DescriptionAttribute supplies a
    ''' display text that component-model tools can read for the class.
    ''' </summary>
    <Serializable(), DescriptionAttribute("Order Fundraising Detail")> _
    Public Class OrderFundRaisingDetail
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' One logger is shared by all instances and created once for the class. Each call below
        ''' passes the instance's BusinessContext, so every log line can be tied to the object that
        ''' wrote it.
        ''' </summary>
        Private Shared Readonly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' The parameterless constructor adds nothing of its own; the base's parameterless
        ''' constructor runs implicitly. Keeping a no-argument constructor lets code that needs one,
        ''' such as designers or reflection-based factories, create the object.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Creates an item that belongs to an owning collection. All ownership handling happens in
        ''' the base, and this overload adds nothing to it.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container)
        End Sub
        ''' <summary>
        ''' Builds an item from an existing DataRow within a collection. The row is handed to the
        ''' base unchanged, so any mapping from row columns to the keys used by Getter happens
        ''' there, not in this class.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub
        ''' <summary>
        ''' Creates an item from a Schema object alone, again delegating all the work to the base
        ''' constructor.
        ''' </summary>
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub
        ''' <summary>
        ''' Deserialization constructor. The parameter list must stay exactly (SerializationInfo,
        ''' StreamingContext), the signature .NET serialization looks up by reflection; the base
        ''' restores the state itself.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Names the collection type that holds items of this class. Any base logic that reads
        ''' ContainerType gets OrderFundRaisingDetails, so returning another type would pair these
        ''' items with a different container.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(OrderFundRaisingDetails)
            End Get
        End Property

        ''' <summary>
        ''' This override only adds a debug trace before the base call. The MyBase call must stay,
        ''' or whatever the base records before serialization would be skipped.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Deserialization counterpart of the override above, with the same pattern: trace first,
        ''' then the base does the work. Any transient value added to the serialization override
        ''' needs a matching restore here.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' Read-only: this class has no setter for it, so it changes only through the base or the
        ''' data the base loads. Bindable(True) on each property matches the attribute filter that
        ''' PropertyDescriptors passes on.
        ''' </summary>
        <Bindable(True)> Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return Getter("AddedBy")
            End Get
        End Property


        ''' <summary>
        ''' Read-only like AddedBy. It has no setter here, and nothing in this class stamps it when
        ''' the object changes.
        ''' </summary>
        <Bindable(True)> Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return Getter("AddedOn")
            End Get
        End Property


        ''' <summary>
        ''' Writable properties all follow one pattern: the getter and setter use the same key
        ''' string, which equals the property name and its entry in the PropertyDescriptors list. A
        ''' typo in either string would read or write a key other than the one the name suggests.
        ''' </summary>
        <Bindable(True)> Public Overridable Property AnonymousFlag() As Boolean
            Get
                Return Getter("AnonymousFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("AnonymousFlag", value)
            End Set
        End Property


        ''' <summary>
        ''' The three Brokerage values are separate keys. Setting one leaves the other two
        ''' untouched.
        ''' </summary>
        <Bindable(True)> Public Overridable Property BrokerageContactName() As String
            Get
                Return Getter("BrokerageContactName")
            End Get
            Set(ByVal value As String)
                Setter("BrokerageContactName", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property BrokerageContactPhone() As String
            Get
                Return Getter("BrokerageContactPhone")
            End Get
            Set(ByVal value As String)
                Setter("BrokerageContactPhone", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property BrokerageFirm() As String
            Get
                Return Getter("BrokerageFirm")
            End Get
            Set(ByVal value As String)
                Setter("BrokerageFirm", value)
            End Set
        End Property


        ''' <summary>
        ''' ChangedBy and ChangedOn are read-only, like AddedBy and AddedOn, and nothing in this
        ''' class updates them when a setter runs.
        ''' </summary>
        <Bindable(True)> Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return Getter("ChangedBy")
            End Get
        End Property


        <Bindable(True)> Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return Getter("ChangedOn")
            End Get
        End Property


        <Bindable(True)> Public Overridable Property CompanyMatchesGiftFlag() As Boolean
            Get
                Return Getter("CompanyMatchesGiftFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("CompanyMatchesGiftFlag", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property CompanyMatchingGift() As String
            Get
                Return Getter("CompanyMatchingGift")
            End Get
            Set(ByVal value As String)
                Setter("CompanyMatchingGift", value)
            End Set
        End Property


        ''' <summary>
        ''' ConcurrencyId is read-only. Nothing in this class increments it or compares it before a
        ''' write.
        ''' </summary>
        <Bindable(True)> Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return Getter("ConcurrencyId")
            End Get
        End Property


        ''' <summary>
        ''' This only stores the flag. No code here acts on CreateTransactionFlag when it changes;
        ''' the setter only records the value through Setter.
        ''' </summary>
        <Bindable(True)> Public Overridable Property CreateTransactionFlag() As Boolean
            Get
                Return Getter("CreateTransactionFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("CreateTransactionFlag", value)
            End Set
        End Property


        ''' <summary>
        ''' IDs of related records are held as Long. The setter stores the number only and doesn't
        ''' check that the record it points to exists.
        ''' </summary>
        <Bindable(True)> Public Overridable Property CustomerFundRaisingMatchingGiftPlanID() As Long
            Get
                Return Getter("CustomerFundRaisingMatchingGiftPlanID")
            End Get
            Set(ByVal value As Long)
                Setter("CustomerFundRaisingMatchingGiftPlanID", value)
            End Set
        End Property


        ''' <summary>
        ''' EstimatedValue, InstallmentAmount and ValueOnSaleDate are Decimal, so amounts keep exact
        ''' decimal digits instead of binary floating-point rounding.
        ''' </summary>
        <Bindable(True)> Public Overridable Property EstimatedValue() As Decimal
            Get
                Return Getter("EstimatedValue")
            End Get
            Set(ByVal value As Decimal)
                Setter("EstimatedValue", value)
            End Set
        End Property


        ''' <summary>
        ''' FndEventDetailID and FndEventRegistrantID are independent keys. Setting one doesn't look
        ''' up or change the other.
        ''' </summary>
        <Bindable(True)> Public Overridable Property FndEventDetailID() As Long
            Get
                Return Getter("FndEventDetailID")
            End Get
            Set(ByVal value As Long)
                Setter("FndEventDetailID", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property FndEventRegistrantID() As Long
            Get
                Return Getter("FndEventRegistrantID")
            End Get
            Set(ByVal value As Long)
                Setter("FndEventRegistrantID", value)
            End Set
        End Property


        ''' <summary>
        ''' Unlike the IDs around it, FndProspectMovesPlanID is typed String, so callers must assign
        ''' a string value, not a number.
        ''' </summary>
        <Bindable(True)> Public Overridable Property FndProspectMovesPlanID() As String
            Get
                Return Getter("FndProspectMovesPlanID")
            End Get
            Set(ByVal value As String)
                Setter("FndProspectMovesPlanID", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property FundRaisingAuctionItemId() As Long
            Get
                Return Getter("FundRaisingAuctionItemId")
            End Get
            Set(ByVal value As Long)
                Setter("FundRaisingAuctionItemId", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property FundRaisingEventMasterId() As Long
            Get
                Return Getter("FundRaisingEventMasterId")
            End Get
            Set(ByVal value As Long)
                Setter("FundRaisingEventMasterId", value)
            End Set
        End Property


        ''' <summary>
        ''' The FundRaisingEvent IDs are stored separately. Changing FundRaisingEventMasterId
        ''' doesn't clear or check FundRaisingEventProductId or FundRaisingEventTeamID.
        ''' </summary>
        <Bindable(True)> Public Overridable Property FundRaisingEventProductId() As Long
            Get
                Return Getter("FundRaisingEventProductId")
            End Get
            Set(ByVal value As Long)
                Setter("FundRaisingEventProductId", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property FundRaisingEventTeamID() As Long
            Get
                Return Getter("FundRaisingEventTeamID")
            End Get
            Set(ByVal value As Long)
                Setter("FundRaisingEventTeamID", value)
            End Set
        End Property


        ''' <summary>
        ''' The gift-being-matched pair, like the MatchingGiftOrder pair and the
        ''' OrderNumber/OrderLineNumber pair, splits one order reference into a String number and an
        ''' Integer line. Each half is its own key, and updating one doesn't change the other.
        ''' </summary>
        <Bindable(True)> Public Overridable Property GiftBeingMatchedOrderLineNumber() As Integer
            Get
                Return Getter("GiftBeingMatchedOrderLineNumber")
            End Get
            Set(ByVal value As Integer)
                Setter("GiftBeingMatchedOrderLineNumber", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property GiftBeingMatchedOrderNumber() As String
            Get
                Return Getter("GiftBeingMatchedOrderNumber")
            End Get
            Set(ByVal value As String)
                Setter("GiftBeingMatchedOrderNumber", value)
            End Set
        End Property


        ''' <summary>
        ''' GiftFrequencyCode is stored as free text. This class applies no list of allowed codes.
        ''' </summary>
        <Bindable(True)> Public Overridable Property GiftFrequencyCode() As String
            Get
                Return Getter("GiftFrequencyCode")
            End Get
            Set(ByVal value As String)
                Setter("GiftFrequencyCode", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property GiveTributeCustomerCreditFlag() As Boolean
            Get
                Return Getter("GiveTributeCustomerCreditFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("GiveTributeCustomerCreditFlag", value)
            End Set
        End Property


        ''' <summary>
        ''' InstallmentAmount is stored exactly as given. It is never computed here from
        ''' EstimatedValue or the pledge values.
        ''' </summary>
        <Bindable(True)> Public Overridable Property InstallmentAmount() As Decimal
            Get
                Return Getter("InstallmentAmount")
            End Get
            Set(ByVal value As Decimal)
                Setter("InstallmentAmount", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property InTributeToDescription() As String
            Get
                Return Getter("InTributeToDescription")
            End Get
            Set(ByVal value As String)
                Setter("InTributeToDescription", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property InTributeToLabelName() As String
            Get
                Return Getter("InTributeToLabelName")
            End Get
            Set(ByVal value As String)
                Setter("InTributeToLabelName", value)
            End Set
        End Property


        ''' <summary>
        ''' Customer references come in pairs: a String master value with an Integer sub value, as
        ''' here and in SoftCredit and TributeAcknowledgement. They are separate keys, so changing
        ''' only the master value keeps the old sub value.
        ''' </summary>
        <Bindable(True)> Public Overridable Property InTributeToMasterCustomer() As String
            Get
                Return Getter("InTributeToMasterCustomer")
            End Get
            Set(ByVal value As String)
                Setter("InTributeToMasterCustomer", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property InTributeToSubCustomer() As Integer
            Get
                Return Getter("InTributeToSubCustomer")
            End Get
            Set(ByVal value As Integer)
                Setter("InTributeToSubCustomer", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property ListDonorAs() As String
            Get
                Return Getter("ListDonorAs")
            End Get
            Set(ByVal value As String)
                Setter("ListDonorAs", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property MatchingGiftCompanyName() As String
            Get
                Return Getter("MatchingGiftCompanyName")
            End Get
            Set(ByVal value As String)
                Setter("MatchingGiftCompanyName", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property MatchingGiftEmployeeName() As String
            Get
                Return Getter("MatchingGiftEmployeeName")
            End Get
            Set(ByVal value As String)
                Setter("MatchingGiftEmployeeName", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property MatchingGiftOrderLineNumber() As Integer
            Get
                Return Getter("MatchingGiftOrderLineNumber")
            End Get
            Set(ByVal value As Integer)
                Setter("MatchingGiftOrderLineNumber", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property MatchingGiftOrderNumber() As String
            Get
                Return Getter("MatchingGiftOrderNumber")
            End Get
            Set(ByVal value As String)
                Setter("MatchingGiftOrderNumber", value)
            End Set
        End Property


        ''' <summary>
        ''' NextRecurringGiftDate isn't derived here from GiftFrequencyCode or RecurringGiftFlag. It
        ''' changes only when it is set.
        ''' </summary>
        <Bindable(True)> Public Overridable Property NextRecurringGiftDate() As Date
            Get
                Return Getter("NextRecurringGiftDate")
            End Get
            Set(ByVal value As Date)
                Setter("NextRecurringGiftDate", value)
            End Set
        End Property


        ''' <summary>
        ''' OrderNumber and OrderLineNumber are ordinary writable keys here. Nothing in this class
        ''' stops them from being reassigned after the item is loaded.
        ''' </summary>
        <Bindable(True)> Public Overridable Property OrderLineNumber() As Integer
            Get
                Return Getter("OrderLineNumber")
            End Get
            Set(ByVal value As Integer)
                Setter("OrderLineNumber", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property OrderNumber() As String
            Get
                Return Getter("OrderNumber")
            End Get
            Set(ByVal value As String)
                Setter("OrderNumber", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property PlanTypeCode() As String
            Get
                Return Getter("PlanTypeCode")
            End Get
            Set(ByVal value As String)
                Setter("PlanTypeCode", value)
            End Set
        End Property


        ''' <summary>
        ''' PledgeEndDate isn't checked against PledgeStartDate. An end earlier than the start is
        ''' stored as given.
        ''' </summary>
        <Bindable(True)> Public Overridable Property PledgeEndDate() As Date
            Get
                Return Getter("PledgeEndDate")
            End Get
            Set(ByVal value As Date)
                Setter("PledgeEndDate", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property PledgePaymentFrequencyCode() As String
            Get
                Return Getter("PledgePaymentFrequencyCode")
            End Get
            Set(ByVal value As String)
                Setter("PledgePaymentFrequencyCode", value)
            End Set
        End Property


        ''' <summary>
        ''' No recalculation links the pledge values. Setting PledgePeriods to 12 leaves
        ''' InstallmentAmount, PledgeStartDate and PledgeEndDate as they were, so callers must keep
        ''' them consistent themselves.
        ''' </summary>
        <Bindable(True)> Public Overridable Property PledgePeriods() As Integer
            Get
                Return Getter("PledgePeriods")
            End Get
            Set(ByVal value As Integer)
                Setter("PledgePeriods", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property PledgeStartDate() As Date
            Get
                Return Getter("PledgeStartDate")
            End Get
            Set(ByVal value As Date)
                Setter("PledgeStartDate", value)
            End Set
        End Property


        ''' <summary>
        ''' RecognizedFlag and RecurringGiftFlag are plain Boolean keys. Setting either one changes
        ''' no other property.
        ''' </summary>
        <Bindable(True)> Public Overridable Property RecognizedFlag() As Boolean
            Get
                Return Getter("RecognizedFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("RecognizedFlag", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property RecurringGiftFlag() As Boolean
            Get
                Return Getter("RecurringGiftFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("RecurringGiftFlag", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property RecurringGiftStatusCode() As String
            Get
                Return Getter("RecurringGiftStatusCode")
            End Get
            Set(ByVal value As String)
                Setter("RecurringGiftStatusCode", value)
            End Set
        End Property


        ''' <summary>
        ''' The restriction values are independent keys. Clearing RestrictedGiftFlag doesn't reset
        ''' RestrictedDonationRecognitionDate, RestrictionExpirationDate or RestrictionPurpose.
        ''' </summary>
        <Bindable(True)> Public Overridable Property RestrictedDonationRecognitionDate() As Date
            Get
                Return Getter("RestrictedDonationRecognitionDate")
            End Get
            Set(ByVal value As Date)
                Setter("RestrictedDonationRecognitionDate", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property RestrictedGiftFlag() As Boolean
            Get
                Return Getter("RestrictedGiftFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("RestrictedGiftFlag", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property RestrictionExpirationDate() As Date
            Get
                Return Getter("RestrictionExpirationDate")
            End Get
            Set(ByVal value As Date)
                Setter("RestrictionExpirationDate", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property RestrictionPurpose() As String
            Get
                Return Getter("RestrictionPurpose")
            End Get
            Set(ByVal value As String)
                Setter("RestrictionPurpose", value)
            End Set
        End Property


        ''' <summary>
        ''' SaleDate and ValueOnSaleDate are stored separately. Changing the date doesn't refresh
        ''' the value.
        ''' </summary>
        <Bindable(True)> Public Overridable Property SaleDate() As Date
            Get
                Return Getter("SaleDate")
            End Get
            Set(ByVal value As Date)
                Setter("SaleDate", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property SoftCreditMasterCustomer() As String
            Get
                Return Getter("SoftCreditMasterCustomer")
            End Get
            Set(ByVal value As String)
                Setter("SoftCreditMasterCustomer", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property SoftCreditSubCustomer() As Integer
            Get
                Return Getter("SoftCreditSubCustomer")
            End Get
            Set(ByVal value As Integer)
                Setter("SoftCreditSubCustomer", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property SpecialCreditAccount() As String
            Get
                Return Getter("SpecialCreditAccount")
            End Get
            Set(ByVal value As String)
                Setter("SpecialCreditAccount", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property SpecialDebitAccount() As String
            Get
                Return Getter("SpecialDebitAccount")
            End Get
            Set(ByVal value As String)
                Setter("SpecialDebitAccount", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property StockDescription() As String
            Get
                Return Getter("StockDescription")
            End Get
            Set(ByVal value As String)
                Setter("StockDescription", value)
            End Set
        End Property


        ''' <summary>
        ''' StockShares is a Long count, while StockSymbol and StockDescription are free strings.
        ''' Nothing here multiplies shares by a price or ties them to ValueOnSaleDate.
        ''' </summary>
        <Bindable(True)> Public Overridable Property StockShares() As Long
            Get
                Return Getter("StockShares")
            End Get
            Set(ByVal value As Long)
                Setter("StockShares", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property StockSymbol() As String
            Get
                Return Getter("StockSymbol")
            End Get
            Set(ByVal value As String)
                Setter("StockSymbol", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property TributeAcknowledgementDate() As Date
            Get
                Return Getter("TributeAcknowledgementDate")
            End Get
            Set(ByVal value As Date)
                Setter("TributeAcknowledgementDate", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property TributeAcknowledgementMasterCustomerId() As String
            Get
                Return Getter("TributeAcknowledgementMasterCustomerId")
            End Get
            Set(ByVal value As String)
                Setter("TributeAcknowledgementMasterCustomerId", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property TributeAcknowledgementSubCustomerId() As Integer
            Get
                Return Getter("TributeAcknowledgementSubCustomerId")
            End Get
            Set(ByVal value As Integer)
                Setter("TributeAcknowledgementSubCustomerId", value)
            End Set
        End Property


        ''' <summary>
        ''' The TributeAcknowledgementTo values form an address block of separate String keys. None
        ''' of them is checked for format, so a postal code or email address is stored exactly as
        ''' given.
        ''' </summary>
        <Bindable(True)> Public Overridable Property TributeAcknowledgementToAddress1() As String
            Get
                Return Getter("TributeAcknowledgementToAddress1")
            End Get
            Set(ByVal value As String)
                Setter("TributeAcknowledgementToAddress1", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property TributeAcknowledgementToAddress2() As String
            Get
                Return Getter("TributeAcknowledgementToAddress2")
            End Get
            Set(ByVal value As String)
                Setter("TributeAcknowledgementToAddress2", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property TributeAcknowledgementToCity() As String
            Get
                Return Getter("TributeAcknowledgementToCity")
            End Get
            Set(ByVal value As String)
                Setter("TributeAcknowledgementToCity", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property TributeAcknowledgementToCompanyName() As String
            Get
                Return Getter("TributeAcknowledgementToCompanyName")
            End Get
            Set(ByVal value As String)
                Setter("TributeAcknowledgementToCompanyName", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property TributeAcknowledgementToCountryCode() As String
            Get
                Return Getter("TributeAcknowledgementToCountryCode")
            End Get
            Set(ByVal value As String)
                Setter("TributeAcknowledgementToCountryCode", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property TributeAcknowledgementToEmailAddress() As String
            Get
                Return Getter("TributeAcknowledgementToEmailAddress")
            End Get
            Set(ByVal value As String)
                Setter("TributeAcknowledgementToEmailAddress", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property TributeAcknowledgementToFirstName() As String
            Get
                Return Getter("TributeAcknowledgementToFirstName")
            End Get
            Set(ByVal value As String)
                Setter("TributeAcknowledgementToFirstName", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property TributeAcknowledgementToLastName() As String
            Get
                Return Getter("TributeAcknowledgementToLastName")
            End Get
            Set(ByVal value As String)
                Setter("TributeAcknowledgementToLastName", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property TributeAcknowledgementToPostalCode() As String
            Get
                Return Getter("TributeAcknowledgementToPostalCode")
            End Get
            Set(ByVal value As String)
                Setter("TributeAcknowledgementToPostalCode", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property TributeAcknowledgementToPrefix() As String
            Get
                Return Getter("TributeAcknowledgementToPrefix")
            End Get
            Set(ByVal value As String)
                Setter("TributeAcknowledgementToPrefix", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property TributeAcknowledgementToState() As String
            Get
                Return Getter("TributeAcknowledgementToState")
            End Get
            Set(ByVal value As String)
                Setter("TributeAcknowledgementToState", value)
            End Set
        End Property


        ''' <summary>
        ''' The letter ID is typed String and stored as given. This class doesn't check it against
        ''' anything.
        ''' </summary>
        <Bindable(True)> Public Overridable Property TributeDonationContactAcknowledgementLetterId() As String
            Get
                Return Getter("TributeDonationContactAcknowledgementLetterId")
            End Get
            Set(ByVal value As String)
                Setter("TributeDonationContactAcknowledgementLetterId", value)
            End Set
        End Property


        <Bindable(True)> Public Overridable Property TributeMessage() As String
            Get
                Return Getter("TributeMessage")
            End Get
            Set(ByVal value As String)
                Setter("TributeMessage", value)
            End Set
        End Property


        ''' <summary>
        ''' TributeTypeCode, TributeMessage and the InTributeTo values are independent keys. Setting
        ''' the type code doesn't clear the other tribute fields.
        ''' </summary>
        <Bindable(True)> Public Overridable Property TributeTypeCode() As String
            Get
                Return Getter("TributeTypeCode")
            End Get
            Set(ByVal value As String)
                Setter("TributeTypeCode", value)
            End Set
        End Property


        ''' <summary>
        ''' Last bindable property. Its name is also the last one filled into the
        ''' PropertyDescriptors list.
        ''' </summary>
        <Bindable(True)> Public Overridable Property ValueOnSaleDate() As Decimal
            Get
                Return Getter("ValueOnSaleDate")
            End Get
            Set(ByVal value As Decimal)
                Setter("ValueOnSaleDate", value)
            End Set
        End Property


        ''' <summary>
        ''' Returns the descriptors of this class's bindable properties in a fixed order, for
        ''' callers that need the property list without an instance. Because it is Shared, it works
        ''' only from type metadata.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

            Dim pdc As PropertyDescriptorCollection
            ' Holds the property names in the order the returned collection should present them.
            ' The list is alphabetical ignoring case (InstallmentAmount before
            ' InTributeToDescription) and follows the property declarations above.
            Dim sa(76) As String
            ' One-element attribute array, used as the filter filled in below.
            Dim ats(0) As Attribute

            ' A property added to the class but not to this list still appears in the result, but
            ' after all the listed names, because Sort puts unlisted properties after the listed
            ' ones in alphabetical order.
            sa(0) = "AddedBy"
            sa(1) = "AddedOn"
            sa(2) = "AnonymousFlag"
            sa(3) = "BrokerageContactName"
            sa(4) = "BrokerageContactPhone"
            sa(5) = "BrokerageFirm"
            sa(6) = "ChangedBy"
            sa(7) = "ChangedOn"
            sa(8) = "CompanyMatchesGiftFlag"
            sa(9) = "CompanyMatchingGift"
            sa(10) = "ConcurrencyId"
            sa(11) = "CreateTransactionFlag"
            sa(12) = "CustomerFundRaisingMatchingGiftPlanID"
            sa(13) = "EstimatedValue"
            sa(14) = "FndEventDetailID"
            sa(15) = "FndEventRegistrantID"
            sa(16) = "FndProspectMovesPlanID"
            sa(17) = "FundRaisingAuctionItemId"
            sa(18) = "FundRaisingEventMasterId"
            sa(19) = "FundRaisingEventProductId"
            sa(20) = "FundRaisingEventTeamID"
            sa(21) = "GiftBeingMatchedOrderLineNumber"
            sa(22) = "GiftBeingMatchedOrderNumber"
            sa(23) = "GiftFrequencyCode"
            sa(24) = "GiveTributeCustomerCreditFlag"
            sa(25) = "InstallmentAmount"
            sa(26) = "InTributeToDescription"
            sa(27) = "InTributeToLabelName"
            sa(28) = "InTributeToMasterCustomer"
            sa(29) = "InTributeToSubCustomer"
            sa(30) = "ListDonorAs"
            sa(31) = "MatchingGiftCompanyName"
            sa(32) = "MatchingGiftEmployeeName"
            sa(33) = "MatchingGiftOrderLineNumber"
            sa(34) = "MatchingGiftOrderNumber"
            sa(35) = "NextRecurringGiftDate"
            sa(36) = "OrderLineNumber"
            sa(37) = "OrderNumber"
            sa(38) = "PlanTypeCode"
            sa(39) = "PledgeEndDate"
            sa(40) = "PledgePaymentFrequencyCode"
            sa(41) = "PledgePeriods"
            sa(42) = "PledgeStartDate"
            sa(43) = "RecognizedFlag"
            sa(44) = "RecurringGiftFlag"
            sa(45) = "RecurringGiftStatusCode"
            sa(46) = "RestrictedDonationRecognitionDate"
            sa(47) = "RestrictedGiftFlag"
            sa(48) = "RestrictionExpirationDate"
            sa(49) = "RestrictionPurpose"
            sa(50) = "SaleDate"
            sa(51) = "SoftCreditMasterCustomer"
            sa(52) = "SoftCreditSubCustomer"
            sa(53) = "SpecialCreditAccount"
            sa(54) = "SpecialDebitAccount"
            sa(55) = "StockDescription"
            sa(56) = "StockShares"
            sa(57) = "StockSymbol"
            sa(58) = "TributeAcknowledgementDate"
            sa(59) = "TributeAcknowledgementMasterCustomerId"
            sa(60) = "TributeAcknowledgementSubCustomerId"
            sa(61) = "TributeAcknowledgementToAddress1"
            sa(62) = "TributeAcknowledgementToAddress2"
            sa(63) = "TributeAcknowledgementToCity"
            sa(64) = "TributeAcknowledgementToCompanyName"
            sa(65) = "TributeAcknowledgementToCountryCode"
            sa(66) = "TributeAcknowledgementToEmailAddress"
            sa(67) = "TributeAcknowledgementToFirstName"
            sa(68) = "TributeAcknowledgementToLastName"
            sa(69) = "TributeAcknowledgementToPostalCode"
            sa(70) = "TributeAcknowledgementToPrefix"
            sa(71) = "TributeAcknowledgementToState"
            sa(72) = "TributeDonationContactAcknowledgementLetterId"
            sa(73) = "TributeMessage"
            sa(74) = "TributeTypeCode"
            sa(75) = "ValueOnSaleDate"

            ' The filter keeps only properties marked Bindable(True), which each public property
            ' here has. A property without that attribute would be left out of the result.
            ats(0) = New BindableAttribute(True)
            ' The descriptors are read from the type that App.GetAPITypeForInterface returns for
            ' this class, not from OrderFundRaisingDetail directly, so callers receive that type's
            ' set of properties.
            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderFundRaisingDetail)), ats)
            ' PropertyDescriptorCollection.Sort returns a new collection and doesn't reorder in
            ' place, which is why the result is assigned back to pdc. Without the assignment, the
            ' unsorted collection would be returned.
            pdc = pdc.Sort(sa)
            ' The caller gets the sorted collection. This function keeps no copy of its own, so
            ' each call repeats the lookup and the sort.
            Return pdc
        End Function

    End Class
End Namespace
