/*
 * Holds the state of several order screens: product search rows for different product kinds, the
 * form for adding products to an order, an order line transfer request with its review, badge
 * maintenance, and payment bank details. The types compute nothing. Paired values, such as an
 * amount and its display string, or a flag and the fields named after it, agree only if whoever
 * fills them sets both. OrderTransferModel gathers a source line with the transfer options, while
 * OrderTransferReviewModel sets the original line beside the transferred one with totals and a
 * result. Constructors create empty lists, so a new model can be added to at once.
 */
#region Namespaces
using System;
using System.Collections.Generic;
using System.Linq;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
#endregion
namespace Milerel.Web.Models.Generated.Order
{
    [Serializable()]
    public class PayMethodExtraInfo : BaseSharedViewModel
    {
        #region Public Properties
        /// <summary>
        /// Paymenttypeid is a long and reads 0 when unset. The bank fields are plain strings with
        /// no format checks here.
        /// </summary>
        public long Paymenttypeid { get; set; }
        public string Recipttypecode { get; set; }
        public string Routingnumber { get; set; }
        public string Bankname { get; set; }
        public string Bankaccountnumber { get; set; }
        /// <summary>
        /// Both dates are non-nullable, so they read DateTime.MinValue when unset. Nothing here
        /// checks that the begin date comes before the end date.
        /// </summary>
        public DateTime CMTYEFTBeginDate { get; set; }
        public DateTime CMTYEFTEndDate { get; set; }
        #endregion
    }
    /// <summary>
    /// Identifies one product and a quantity to add. ParentProductId is an Int64 that reads 0 when
    /// not set.
    /// </summary>
    [Serializable()]
    public class AddProductInfo : BaseSharedViewModel
    {
        /// <summary>
        /// ProductID
        /// </summary>
        public Int64 ProductId { get; set; }
        /// <summary>
        /// ProductQty
        /// </summary>
        public Int32 ProductQty { get; set; }
        /// <summary>
        /// ParentProductID
        /// </summary>
        public Int64 ParentProductId { get; set; }

    }

    [Serializable()]
    public class CRTProductSearchResult : BaseProductSearchResult
    {
        public DateTime EffectiveBeginDate { get; set; }
        /// <summary>
        /// The effective date is kept twice, as a DateTime and as a string. The two are separate
        /// auto-properties and are not kept in step here.
        /// </summary>
        public string EffectiveBeginDateStr { get; set; }
        public string CustomerType { get; set; }

        public string Credentials { get; set; }
    }


    [Serializable()]
    public class FNDProductSearchResult : BaseProductSearchResult
    {
        public bool AllowPriceUpdate { get; set; }

        public string Frequency { get; set; }

        /// <summary>
        /// Fund, campaign and appeal each have a string value and a separate Checked bool. The
        /// value defaults to null and the flag to false, and nothing here links the two.
        /// </summary>
        public bool FundChecked { get; set; }
        public string Fund { get; set; }
        public string Campaign { get; set; }
        public bool CampaignChecked { get; set; }
        public string Appeal { get; set; }
        public bool AppealChecked { get; set; }
        /// <summary>
        /// Matching Gift Company Name
        /// </summary>
        public string MatchingGift { get; set; }
    }

    /// <summary>
    /// One row of OrderTransferModel.OrderTransferDetails. Nothing here ties Index to the row's
    /// place in that list.
    /// </summary>
    [Serializable()]
    public class OrderTransferDetailModel : BaseViewModel
    {
        /// <summary>
        /// The line number reads 0 when unset.
        /// </summary>
        public string OriginalOrderNumber { get; set; }
        public int OriginalOrderLineNumber { get; set; }
        public Int64 ProductID { get; set; }
        public string ParentProduct { get; set; }
        public string ProductCode { get; set; }
        public string ProductName { get; set; }
        public int Index { get; set; }
        public bool IsSelectedForTransfer { get; set; }  
    }

    [Serializable()]
    public class OrderTransferModel : BaseSharedViewModel
    {
        /// <summary>
        /// Starts the three lists empty so callers can add to them at once. GenericLookUpViewModel
        /// is left null.
        /// </summary>
        public OrderTransferModel()
        {
            OrderTransferDetails = new List<OrderTransferDetailModel>();
            RateStructureList = new List<LookUpTypeViewModel>();
            RateCodeList = new List<LookUpTypeViewModel>();
        }
        public List<OrderTransferDetailModel> OrderTransferDetails { get; set; }
        public GenericLookUpViewModel GenericLookUpViewModel { get; set; }

        #region Property
        public string OriginalOrderNumber { get; set; }
        public int OriginalOrderLineNumber { get; set; }

        [ApiMap("ShipMasterCustomerId")]
        public string ShipToMasterCustomerID { get; set; }
        [ApiMap("ShipSubCustomerId")]
        public int ShipToSubCustomerID { get; set; }
        [ApiMap("ShipCustomer.LastFirstName")]
        public string ShipToConstituentLabelName { get; set; }

        [ApiMap("ShipMasterCustomerId")]
        public string BillToMasterCustomerID { get; set; }
        [ApiMap("ShipSubCustomerId")]
        public int BillToSubCustomerID { get; set; }
        [ApiMap("ShipCustomer.LastFirstName")]
        public string BillToConstituentLabelName { get; set; }

        /// <summary>
        /// Every decimal amount in this class has a Str twin for display. Both are plain
        /// auto-properties, so setting one leaves the other unchanged.
        /// </summary>
        public decimal ProductTotal { get; set; }
        public string ProductTotalStr { get; set; }
        
        /// <summary>
        /// ProductName and OriginalProductID carry the Product.LongName and ProductId paths.
        /// OriginalProductID reads 0 when unset.
        /// </summary>
        [ApiMap("Product.LongName")]
        public string ProductName { get; set; }

        [ApiMap("ProductId")]
        public Int64 OriginalProductID { get; set; }

        /// <summary>
        /// The RateStructure and RateCode paths take a second argument of true. So do
        /// MarketCodeDesc and DiscountDesc, which share their paths with MarketCode and Discount.
        /// </summary>
        [ApiMap("RateStructure", true)]
        public string OrderRateStructure { get; set; }

        [ApiMap("RateCode", true)]
        public string OrderRateCode { get; set; }

        [ApiMap("OrderNumber")]
        public string OrderNumber { get; set; }

        /// <summary>
        /// OrderNumber, OrderLineNumber and the combined OrderNoLineNumber string are set
        /// independently; nothing here builds the combined value.
        /// </summary>
        public int OrderLineNumber { get; set; }
        public string OrderNoLineNumber { get; set; }

        /// <summary>
        /// These amounts are decimal, so cents are held exactly. Each defaults to 0 when unset,
        /// which cannot be told apart from a real zero amount.
        /// </summary>
        public decimal PaidLessRecognized { get; set; }
        public string PaidLessRecognizedStr { get; set; }
        public decimal ActualRecognizedForService { get; set; }
        public string ActualRecognizedForServiceStr { get; set; }
        public decimal RemianingToBeRecognized { get; set; }
        public string RemianingToBeRecognizedStr { get; set; }
        /// <summary>
        /// The begin date, end date and Prorate are strings here, while TransferDate and NewEndDate
        /// below are DateTime values.
        /// </summary>
        public string BeginDate { get; set; }
        public string EndDate { get; set; }
        public string Prorate { get; set; }
        public decimal CreditTransfer { get; set; }
        public string CreditTransferStr { get; set; }
        public decimal RemainingBalanceDue { get; set; }
        public string RemainingBalanceDueStr { get; set; }
        /// <summary>
        /// NewPrice, NewBalanceDue and the other amounts are stored as given. No property here
        /// derives one amount from another, so a balance is not recomputed when a price changes.
        /// </summary>
        public decimal NewPrice { get; set; }
        public string NewPriceStr { get; set; }
        [ApiMap("MarketCode")]
        public string MarketCode { get; set; }
        [ApiMap("MarketCode", true)]
        public string MarketCodeDesc { get; set; }
        public decimal NewBalanceDue { get; set; }
        public string NewBalanceDueStr { get; set; }
        [ApiMap("CurrencyCode")]
        public string Currency { get; set; }

        [ApiMap("ProductDiscountId")]
        public string Discount { get; set; }
        [ApiMap("ProductDiscountId", true)]
        public string DiscountDesc { get; set; }

        /// <summary>
        /// The nullable flags have three states, and null (never set) is distinct from an explicit
        /// false. The ship-to, product and new-order choices each pair a flag with the fields named
        /// after it. Those fields keep their values whatever the flag says.
        /// </summary>
        public bool? TransferToNewShipToFlag { get; set; }
        public string TransferToNewShipToMasterCustomerID { get; set; }
        public int TransferToNewShipToSubCustomerID { get; set; }
        public string TransferToNewShipToLabelName { get; set; }

        public bool? TransferToNewProductFlag { get; set; }
        public string TransferToNewProductParentProduct { get; set; }
        public string TransferToNewProductCode { get; set; }
        public Int64 TransferToNewProductID { get; set; }

        public bool? TransferToNewOrder { get; set; }

        /// <summary>
        /// BillToEqualsShipTo is only a flag. Nothing in this class copies ShipTo values into the
        /// BillTo properties when it is true.
        /// </summary>
        public bool? BillToEqualsShipTo { get; set; }
        /// <summary>
        /// RateStructure and RateCode are separate from OrderRateStructure and OrderRateCode above.
        /// The Lists region holds the matching RateStructureList and RateCodeList.
        /// </summary>
        public bool? AdjustRateCodeFlag { get; set; }
        public string RateStructure { get; set; }
        public string RateCode { get; set; }
        public bool? CopyMarketCodeFlag { get; set; }
        public bool? CopyDiscountFlag { get; set; }

        /// <summary>
        /// The CanCopy flags are set apart from the Copy flags above. A Copy flag can therefore be
        /// true while its CanCopy flag is false or null, and nothing here checks the pair.
        /// </summary>
        public bool? CanCopyManualDiscount { get; set; }
        public bool? CanCopyMarketCode { get; set; }

        /// <summary>
        /// TransferDate is non-nullable and reads DateTime.MinValue when unset, while NewEndDate is
        /// nullable and reads null.
        /// </summary>
        public DateTime TransferDate { get; set; }
        public DateTime? NewEndDate { get; set; }
        public bool? ResetInitialStartFlag { get; set; }
        /// <summary>
        /// ProrateFlag is three-state and carries the ProrateFlag path, while Prorate above is an
        /// unmapped string.
        /// </summary>
        [ApiMap("ProrateFlag")]
        public bool? ProrateFlag { get; set; }

        /// <summary>
        /// CreateFullTermOrderFlag is three-state, so it stays null when the option was never set.
        /// </summary>
        public bool? CreateFullTermOrderFlag { get; set; }
        [ApiMap("Subsystem")]
        public string Subsystem { get; set; }

        /// <summary>
        /// Kept apart from Currency, which carries the CurrencyCode path. Both are plain strings
        /// and can differ.
        /// </summary>
        public string OriginalOrderCurrencyCode { get; set; }
        #endregion

        #region List
        /// <summary>
        /// Created empty by the constructor, but a caller can still assign null through the public
        /// setters.
        /// </summary>
        public List<LookUpTypeViewModel> RateStructureList { get; set; }
        public List<LookUpTypeViewModel> RateCodeList { get; set; }
        #endregion

        #region for BusinessEvents
        /// <summary>
        /// In this region the Can and Is flags are three-state, and OrderDate reads
        /// DateTime.MinValue when unset.
        /// </summary>
        [ApiMap("OrderDate")]
        public DateTime OrderDate { get; set; }

        /// <summary>
        /// The source line rate values are plain strings, separate from the OrderRate properties
        /// that carry ApiMap paths.
        /// </summary>
        public string SourceLineRateStructure { get; set; }

        public string SourceLineRateCode { get; set; }

        public string OriginalParentProduct { get; set; }

        public bool? CanChangeProrate { get; set; }

        public bool? CanTransferToNewOrder { get; set; }

        public bool? IsMeetingTransfer { get; set; }
        #endregion
    }

    /// <summary>
    /// One product row of the review. IsFromOriginalLine is the only field that tells its rows
    /// apart by line.
    /// </summary>
    [Serializable()]
    public class OrderTransferReviewDetailModel : BaseViewModel
    {
        public string ProductName { get; set; }
        public string ParentProduct { get; set; }
        public string ProductCode { get; set; }
        public int Index { get; set; }
        public bool IsFromOriginalLine { get; set; }
    }

    [Serializable()]
    public class OrderTransferReviewModel : BaseSharedViewModel
    {
        /// <summary>
        /// Starts the detail list empty so rows can be added right away.
        /// </summary>
        public OrderTransferReviewModel()
        {
            OrderTransferReviewDetails = new List<OrderTransferReviewDetailModel>();
        }

        public List<OrderTransferReviewDetailModel> OrderTransferReviewDetails { get; set; }

        #region Original line
        /// <summary>
        /// The Original and Transfered regions mostly mirror each other. The Transfered side adds a
        /// product id, rate structure and rate code descriptions, and a transfer date.
        /// </summary>
        public string OriginalOrderNumber { get; set; }
        public int OriginalOrderLineNumber { get; set; }
        public string OrigOrderNoLineNumber { get; set; }
        public string OriginalShipToMasterCustomerID { get; set; }
        public int OriginalShipToSubCustomerID { get; set; }
        public string OriginalShipToConstituentName { get; set; }
        public string OriginalBillToMasterCustomerID { get; set; }
        public int OriginalBillToSubCustomerID { get; set; }
        public string OriginalBillToConstituentName { get; set; }
        public string OriginalProductName { get; set; }
        public string OriginalParentProduct { get; set; }
        public string OriginalProductCode { get; set; }
        public string OriginalOrderRateStructure { get; set; }
        public string OriginalOrderRateCode { get; set; }
        public string OriginalBeginDate { get; set; }
        public string OriginalEndDate { get; set; }
        public string OriginalProrate { get; set; }
        public string OriginalMarketCode { get; set; }
        public string OriginalMarketCodeDesc { get; set; }
        public string OriginalCurrency { get; set; }

        public string OriginalDiscount { get; set; }
        #endregion

        #region Transfered line
        public string TransferedOrderNumber { get; set; }
        public int TransferedOrderLineNumber { get; set; }
        public string TargetOrderNoLineNumber { get; set; }
        public string TransferedShipToMasterCustomerID { get; set; }
        public int TransferedShipToSubCustomerID { get; set; }
        public string TransferedShipToConstituentName { get; set; }
        public string TransferedBillToMasterCustomerID { get; set; }
        public int TransferedBillToSubCustomerID { get; set; }
        public string TransferedBillToConstituentName { get; set; }
        public Int64 TransferedProductID { get; set; }
        public string TransferedProductProductCode { get; set; }
        public string TransferedProductParentProduct { get; set; }
        public string TransferedProductName { get; set; }
        public string TransferedOrderRateStructure { get; set; }
        public string TransferedOrderRateStructureDesc { get; set; }
        public string TransferedOrderRateCode { get; set; }
        public string TransferedOrderRateCodeDesc { get; set; }
        public string TransferedTransferDate { get; set; }
        /// <summary>
        /// A non-nullable DateTime that reads DateTime.MinValue when unset, while the other dates
        /// in this class are strings.
        /// </summary>
        public DateTime TransferedNewEndDate { get; set; }
        public string TransferedProrate { get; set; }

        public string TransferedMarketCode { get; set; }
        public string TransferedMarketCodeDesc { get; set; }
        public string TransferedCurrency { get; set; }

        public string TransferedDiscount { get; set; }
        #endregion

        #region Billing
        /// <summary>
        /// Each decimal amount again has a Str twin, and the twin must be set separately.
        /// </summary>
        public decimal ProductTotal { get; set; }
        public string ProductTotalStr { get; set; }
        public decimal CreditTransfer { get; set; }
        public string CreditTransferStr { get; set; }
        public decimal NewBalanceDue { get; set; }
        public string NewBalanceDueStr { get; set; }
        public decimal RemainingBalanceDue { get; set; }
        public string RemainingBalanceDueStr { get; set; }
        #endregion

        #region Hascare and ResultSet
        /// <summary>
        /// An Int64 here, unlike the bool? HasMoreRecords in BadgeMaintenance and
        /// AddProductToOrder.
        /// </summary>
        public Int64 HasMoreRecords { get; set; }

        /// <summary>
        /// ResultType and ResultMessage sit next to IsTransferSucessfully, and nothing here keeps
        /// the three in agreement.
        /// </summary>
        public ResultType ResultType { get; set; }
        public string ResultMessage { get; set; }

        public bool IsTransferSucessfully { get; set; }

        /// <summary>
        /// Three-state, like CreateFullTermOrderFlag in OrderTransferModel, though the two names
        /// differ.
        /// </summary>
        public bool? CreateFullTermFlag { get; set; }
        #endregion
    }
    

    /// <summary>
    /// Search result row that adds two int limits, each 0 when unset.
    /// </summary>
    [Serializable()]
    public class TRNProductSearchResult : BaseProductSearchResult
    {
        public int TranscriptLimit { get; set; }
        public int TimeLimitOnService { get; set; }

    }

    /// <summary>
    /// Plain serializable class with no base type. BadgesRemaining and TotalBadges are independent
    /// longs, so nothing here stops the remaining count from exceeding the total.
    /// </summary>
    [Serializable()]
    public class BadgeDescription
    {
        /// <summary>
        /// Badges Remaining
        /// </summary>
        public long BadgesRemaining { get; set; }
        /// <summary>
        /// Total Badges
        /// </summary>
        public long TotalBadges { get; set; }
        /// <summary>
        /// Is Paid Badges
        /// </summary>
        public bool IsPaidBadge { get; set; }
        /// <summary>
        /// Order Line Number
        /// </summary>
        public int OrderLineNumber { get; set; }
        /// <summary>
        /// Meeting Badge Config MasterId
        /// </summary>
        public Int64 MeetingBadgeConfigMasterId { get; set; }
        /// <summary>
        /// Meeting Badge Product Name
        /// </summary>
        public string ProductName { get; set; }
    }

    /// <summary>
    /// Layout of one badge field, with its line and position held as code strings. It has no base
    /// type.
    /// </summary>
    [Serializable()]
    public class BadgeFieldsInfo
    {
        /// <summary>
        /// Badge Field Code
        /// </summary>
        public string BadgeFieldCode { get; set; }
        /// <summary>
        /// Bold Flag
        /// </summary>
        public bool BoldFlag { get; set; }
        /// <summary>
        /// On Screen Field Caption
        /// </summary>
        public string FieldCaptionOnScreen { get; set; }
        /// <summary>
        /// Meeting Badge Config Id
        /// </summary>
        public Int64 MeetingBadgeConfigDetailId { get; set; }
        /// <summary>
        /// Badge Line Number Code
        /// </summary>
        public string LineNumberCode { get; set; }
        /// <summary>
        /// Badge Position Code
        /// </summary>
        public string PositionCode { get; set; }
        /// <summary>
        /// Required Flag
        /// </summary>
        public bool RequiredFlag { get; set; }
    }

    [Serializable()]
    public class BadgeMaintenance : BaseViewModel
    {
        /// <summary>
        /// Creates both lists, so a new model exposes no null list until a setter replaces one.
        /// </summary>
        public BadgeMaintenance()
        {
            BadgeSearchResults = new List<BadgeInfo>();
            BadgeDescriptionResults = new List<BadgeDescription>();
        }
        public List<BadgeInfo> BadgeSearchResults { get; set; }
        public List<BadgeDescription> BadgeDescriptionResults { get; set; }
        public bool? LoadResults { get; set; }
        /// <summary>
        /// LoadResults, HasMoreRecords and LoadMore are three-state and null until set.
        /// MaxRecordsReturn reads 0 when unset.
        /// </summary>
        public bool? HasMoreRecords { get; set; }
        public int MaxRecordsReturn { get; set; }
        public bool? LoadMore { get; set; }
        public string OrderNumber { get; set; }
        public int OrderLineNumber { get; set; }
        public DateTime OrderDate { get; set; }
        /// <summary>
        /// These repeat BadgeDescription's counts, product name and config id at the model level.
        /// They are not drawn from BadgeDescriptionResults here.
        /// </summary>
        public long BadgesRemaining { get; set; }
        public long TotalBadges { get; set; }
        public string ProductName { get; set; }
        public Int64 MeetingBadgeConfigMasterId { get; set; }
    }


    /// <summary>
    /// Search form for adding products to an order, holding lookup lists, filters, paging and cart
    /// state. ProductSearchResults is typed on BaseProductSearchResult, so rows of any derived
    /// result type in this file can share one list.
    /// </summary>
    [Serializable()]
    public class AddProductToOrder : BaseViewModel
    {
        /// <summary>
        /// [NonSerialized] is valid only on fields. It excludes SubsystemList and ProductClassList
        /// from runtime serialization of this [Serializable] class, so a copy restored that way can
        /// hold null for them, while the four fields below are serialized.
        /// </summary>
        [NonSerialized]
        public List<LookUpTypeViewModel> SubsystemList;
        [NonSerialized]
        public List<LookUpTypeViewModel> ProductClassList;
        public List<LookUpTypeViewModel> BranchList;
        public List<LookUpTypeViewModel> ProductSubclassList;
        public List<LookUpTypeViewModel> GenderList;
        public List<LookUpTypeViewModel> SchoolGradeList;

        /// <summary>
        /// Fills all seven lists with empty instances, including the two non-serialized ones, so a
        /// newly built model has no null list.
        /// </summary>
        public AddProductToOrder()
        {
            SubsystemList = new List<LookUpTypeViewModel>() ;
            ProductClassList = new List<LookUpTypeViewModel>();
            ProductSearchResults = new List<BaseProductSearchResult>();
            BranchList = new List<LookUpTypeViewModel>();
            ProductSubclassList = new List<LookUpTypeViewModel>();
            GenderList = new List<LookUpTypeViewModel>();
            SchoolGradeList = new List<LookUpTypeViewModel>();
        }

        /// <summary>
        /// Product Code from QuickAdd field
        /// </summary>
        public string QuickAddProductCode { get; set; }
        /// <summary>        
        /// Product ID from QuickAdd field
        /// </summary>
        public Int64 QuickAddProductID { get; set; }
        /// <summary>
        /// Product Qty from QuickAdd field
        /// </summary>
        public Int64 QuickAddQty { get; set; }
        /// <summary>
        /// Product Code
        /// </summary>
        public string ProductCode { get; set; }
        /// <summary>
        /// Subsystem
        /// </summary>
        public string Subsystem { get; set; }

        /// <summary>
        /// Product Name
        /// </summary>
        public string ProductName { get; set; }

        /// <summary>
        /// Parent Product Code
        /// </summary>
        public string ParentProductCode { get; set; }

        /// <summary>
        /// Order Number
        /// </summary>
        public string OrderNumber { get; set; }

        /// <summary>
        /// OrderDate
        /// </summary>
        public DateTime OrderDate { get; set; }


        /// <summary>
        /// Product Class
        /// </summary>
        public string ProductClass { get; set; }

        /// <summary>
        /// Product Type
        /// </summary>
        public string ProductType { get; set; }
        /// <summary>
        /// Product ID
        /// </summary>
        public Int64 ProductId { get; set; }
        /// <summary>
        /// Load Results
        /// </summary>
        public bool? LoadResults { get; set; }
        /// <summary>
        /// Product Search Results
        /// </summary>
        public List<BaseProductSearchResult> ProductSearchResults { get; set; }
        /// <summary>
        /// Has More Records
        /// </summary>
        public bool? HasMoreRecords { get; set; }
        /// <summary>
        /// Max Records Return
        /// </summary>
        public int MaxRecordsReturn { get; set; }
        /// <summary>
        /// Added Products In Cart Count
        /// </summary>
        public long AddedProductsInCartCount { get; set; }

        /// <summary>
        /// Is No Products Found
        /// </summary>
        public bool IsNoProductsFound { get; set; }

        /// <summary>
        /// Is Sub Product
        /// </summary>
        public bool IsSubProduct { get; set; }
        /// <summary>
        /// Is More Than One Product Found
        /// </summary>
        public bool IsMoreThanOneProductFound { get; set; }
        /// <summary>
        /// IsFromQuickAddButton
        /// </summary>
        public bool? IsFromQuickAddButton { get; set; }
        /// <summary>
        /// Hide quickadd panel
        /// </summary>
        public bool? HideQuickAdd { get; set; }

        /// <summary>
        /// Is Search For Package Product
        /// </summary>
        public bool? IsSearchForPackageProduct { get; set; }
        /// <summary>
        /// Is Search For Sub Product
        /// </summary>
        public bool? IsSearchForSubProduct { get; set; }

        /// <summary>
        /// Load More
        /// </summary>
        public bool? LoadMore { get; set; }

        /// <summary>
        /// Selected Order Line Number
        /// </summary>
        public Int64 SelectedOrderLineNum { get; set; }
        /// <summary>
        /// Comma Separated Product Ids In Cart
        /// </summary>
        public string CommaSepProductIdsInCart { get; set; }
        /// <summary>
        /// Comma-separated quantities kept beside the comma-separated ids above. Nothing in this
        /// class splits or counts either string, or checks that the two match.
        /// </summary>
        public string CommaSepProductQtysInCart { get; set; }
        public bool? ShowQuickAddSectionFlag { get; set; }
        /// <summary>
        /// Branch, ProductSubclass, Gender and SchoolGrade are strings set beside the lookup list
        /// fields of the same names. Nothing here checks a value against its list.
        /// </summary>
        public string Branch { get; set; }
        public string ProductSubclass { get; set; }
        public string Gender { get; set; }
        public string SchoolGrade { get; set; }
        /// <summary>
        /// The day flags are three-state, so null (not set) differs from false, and all seven are
        /// independent.
        /// </summary>
        public bool? MondayFlag { get; set; }
        public bool? TuesdayFlag { get; set; }
        public bool? WednesdayFlag { get; set; }
        public bool? ThursdayFlag { get; set; }
        public bool? FridayFlag { get; set; }
        public bool? SaturdayFlag { get; set; }
        public bool? SundayFlag { get; set; }
        /// <summary>
        /// AgeYears and AgeMonth are separate ints, each 0 when unset. Nothing here limits AgeMonth
        /// to a range.
        /// </summary>
        public int AgeYears { get; set; }
        public int AgeMonth { get; set; }
        public bool? ChildCareFlag { get; set; }
        /// <summary>
        /// Nullable dates that stay null when no program date is given. Nothing checks that the
        /// start comes before the end.
        /// </summary>
        public DateTime? ProgramStartDate { get; set; }
        public DateTime? ProgramEndDate { get; set; }
        public bool? ShowAllOtherSessionFeesFlag { get; set; }
        public bool? ShowOnlyWithSpaceAvailableFlag { get; set; }

        /// <summary>
        /// Ship-to key pair for the search; ShipToSCID reads 0 when unset.
        /// </summary>
        public string ShipToMCID { get; set; }
        public int ShipToSCID { get; set; }
        /// <summary>
        /// Another comma-separated string of ids in the cart, kept apart from
        /// CommaSepProductIdsInCart.
        /// </summary>
        public string CommaSepParentProductIdsInCart { get; set; }
        /// <summary>
        /// A plain bool that defaults to false, unlike the three-state flags above.
        /// </summary>
        public bool CalledFromRelatedProductFlag { get; set; }
        public string RelatedProductName { get; set; }
        public string POSMessage { get; set; }
    }
}
