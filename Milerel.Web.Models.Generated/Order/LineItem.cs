/*
 * Shared base for order-entry line items such as INVOrderEntryLineItem and SUBOrderEntryLineItem.
 * It holds order and customer identity, product, pricing, status codes, renewal, EFT and
 * credit-card data, and lookup lists paired with the status and rate codes. ApiMap pairs a
 * property with a source name or dotted path like Product.LongName. Unmapped properties such as
 * Index, IndentedProductCode and the badge counters are set only by assignment. Subclasses chain
 * to this constructor, so they inherit its non-null lists.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared.CustomerCreditCard;
using Milerel.Web.Models.Shared.CustomerEft;

namespace Milerel.Web.Models.Generated.Order
{
    /// <summary>
    /// Common base for heterogenous line items
    /// </summary>
    [Serializable]
    public class LineItem : BaseViewModel
    {
        /// <summary>
        /// Creates each lookup list empty, along with fresh CustomerCreditCardVM and CustomerEftVM
        /// instances, so code reading a new line finds no null collections or payment models.
        /// </summary>
        public LineItem() : base()
        {
            AutoPayList = new List<LookUpTypeViewModel>();
            FulFillStatusList = new List<LookUpTypeViewModel>();
            RateStructureList = new List<LookUpTypeViewModel>();
            RateCodeList = new List<LookUpTypeViewModel>();
            RateCodeList = new List<LookUpTypeViewModel>();
            LineStatusList = new List<LookUpTypeViewModel>();
            CustomerCreditCardVM = new CustomerCreditCardVM();
            CustomerEftVM = new CustomerEftVM();
            LineStatusReasonList = new List<LookUpTypeViewModel>();
        }

        [ApiMap("OrderNumber")] 
        public string OrderNumber { get; set; }
        /// <summary>
        /// MasterCustomerId and SubCustomerId carry no ApiMap, unlike the ShipCustomer ids further
        /// down, so they get values only by assignment.
        /// </summary>
        public string MasterCustomerId { get; set; }
        public int SubCustomerId { get; set; }

        [ApiMap("OrderDate")]
        public DateTime OrderDate { get; set; }

        /// <summary>
        /// Quantity is Int64 here, while LineNumber and LineLevel are int.
        /// </summary>
        [ApiMap("OrderQuantity")]
        public Int64 Qty { get; set; }

        [ApiMap("ProductCode")]
        public string ProductCode { get; set; }
        
        [ApiMap("ProductId")]
        public Int64 ProductId { get; set; }

        public string IndentedProductCode { get; set; }

        /// <summary>
        /// A dotted ApiMap path names a nested member, so ProductName is paired with the product's
        /// LongName rather than a member of the line itself.
        /// </summary>
        [ApiMap("Product.LongName")]
        public string ProductName { get; set; }

        [ApiMap("Description")]
        public string ProductDesc { get; set; }

        [ApiMap("Subsystem")]
        public string ProductSubsystem { get; set; }
        public string SubsystemImageUrl { get; set; }

        /// <summary>
        /// Unit price, discount, shipping and line total are separate mapped decimals, and none of
        /// them is computed from the others here.
        /// </summary>
        [ApiMap("ActualUnitPrice")]
        public decimal UnitPrice { get; set; }

        [ApiMap("ActualUnitDiscount")]
        public decimal UnitDiscount { get; set; }

        [ApiMap("ActualShipAmount")]
        public decimal ShippingPrice { get; set; }

        [ApiMap("ActualTotalAmount")]
        public decimal LineTotal { get; set; }

        [ApiMap("ShipCustomer.LabelName")]
        public string ShipToCustomerName { get; set; }

        [ApiMap("OrderLineNumber")]
        public int LineNumber { get; set; }

        [ApiMap("LineLevel")]
        public int LineLevel { get; set; }

        /// <summary>
        /// Index has no mapping and is separate from the mapped LineNumber, so the two need not
        /// agree.
        /// </summary>
        public int Index { get; set; }

        [ApiMap("RateStructure")]
        public string RateStructure { get; set; }

        [ApiMap("LineStatusCode")]
        public string LineStatus { get; set; }

        [ApiMap("RateCode")]
        public string RateCode { get; set; }

        [ApiMap("FulfillStatusCode")]
        public string FulFillStatus { get; set; }

        [ApiMap("AutoPayMethodCode")]
        public string AutoPay { get; set; }

        [ApiMap("ProductTypeCode")]
        public string ProductTypeCode { get; set; }

        /// <summary>
        /// ProductType maps the same source name as ProductTypeCode but passes true as the second
        /// ApiMap argument.
        /// </summary>
        [ApiMap("ProductTypeCode", true)]
        public string ProductType { get; set; }

        /// <summary>
        /// AutoPayList is a field, not a property, and is marked NonSerialized. Binary
        /// serialization therefore skips it, and a deserialized copy holds null instead of the list
        /// built in the constructor.
        /// </summary>
        [NonSerialized]
        public List<LookUpTypeViewModel> AutoPayList;

        public List<LookUpTypeViewModel> FulFillStatusList { get; set; }

        public List<LookUpTypeViewModel> RateStructureList { get; set; }

        public List<LookUpTypeViewModel> RateCodeList { get; set; }

        public List<LookUpTypeViewModel> LineStatusList { get; set; }

        public bool UpdateAPIObjAndLoadDetail { get; set; }

        /// <summary>
        /// AutoRenew and IsAutoRenewVisible are bool?, so null is a third state apart from true and
        /// false.
        /// </summary>
        public bool? AutoRenew { get; set; }

        public bool? IsAutoRenewVisible { get; set; }

        [ApiMap("Product.PackageSelectionTypeCode")]
        public string PackageSelectionTypeCode { get; set; }

        /// <summary>
        /// Badge allowances and usage are unmapped Int64 counters that start at 0.
        /// </summary>
        public Int64 TotalFreeBadgesAllowed { get; set; }

        public Int64 TotalFreeBadgesUsed { get; set; }

        public Int64 TotalPaidBadgesAllowed { get; set; }

        public Int64 TotalPaidBadgesUsed { get; set; }

        [ApiMap("ParentProduct")]
        public string ParentProductCode { get; set; }

        [ApiMap("MarketCode")]
        public string MarketCode { get; set; }

        [ApiMap("CouponCode")]
        public string CouponCode { get; set; }

        [ApiMap("ProductDiscountId")]
        public string DiscountId { get; set; }

        public bool PriceOverride { get; set; }

        public string TransferToPrintOrDigital { get; set; }

        public bool AllowUpdatePrice { get; set; }

        [ApiMap("Comments")]
        public string Comments { get; set; }

        /// <summary>
        /// RelatedLineNumber is an int and reads 0 when it is unset.
        /// </summary>
        [ApiMap("RelatedLineNumber")]
        public int RelatedLineNumber { get; set; }

        [ApiMap("DRATATIXExitComments")]
        public string DRATATIXExitComments { get; set; }

        [ApiMap("DRATATIXDiscountReasonCode")]
        public string DRATATIXDiscountReasonCode { get; set; }

        public string DRATATIXDiscountReasonDesc { get; set; }

        [ApiMap("DRATATIXJetpayYFAR680XJobid")]
        public long DRATATIXJetpayYFAR680XJobid { get; set; }

        [ApiMap("LineStatusReasonCode")]
        public string LineStatusReasonCode { get; set; }

        /// <summary>
        /// ShortPayProcCodeDescription is unmapped; only the code beside it is paired with
        /// RateCodeItem.
        /// </summary>
        public string ShortPayProcCodeDescription { get; set; }

        [ApiMap("RateCodeItem.ShortPayProcCode")]
        public string ShortPayProcCode { get; set; }

        [ApiMap("Batch")]
        public string Batch { get; set; }

        [ApiMap("PayPriority")]
        public int PayPriority { get; set; }

        [ApiMap("AgencyReference")]
        public string AgencyReference { get; set; }

        public List<LookUpTypeViewModel> LineStatusReasonList { get; set; }

        public bool? IsOrderPrepLineItem { get; set; }

        /// <summary>
        /// The EftInfo fields are nullable, so a line without those values holds null rather than
        /// false, zero or a default date.
        /// </summary>
        [ApiMap("EftInfo.PrenoteRequiredFlag")]
        public bool? IsPrenoteRequired { get; set; }

        [ApiMap("EftInfo.BaseLastInstallmentAmount")]
        public decimal? LastInstallmentAmount { get; set; }

        [ApiMap("EftInfo.LastInstallmentDate")]
        public DateTime? LastInstallmentDate { get; set; }

        [ApiMap("RenewToCCFlag")]
        public bool? IsAutoRenewCC { get; set; }

        /// <summary>
        /// Both payment models are created in the constructor and have no mapping of their own.
        /// </summary>
        public CustomerCreditCardVM CustomerCreditCardVM { get; set; }
        
        public CustomerEftVM CustomerEftVM { get; set; }

        [ApiMap("ShipCustomer.MasterCustomerId")]
        public string ShipToMasterCustomerId { get; set; }

        [ApiMap("ShipCustomer.SubCustomerId")]
        public int ShipToSubCustomerId { get; set; }

        [ApiMap("Product.IsAssociateProductType")]
        public bool IsAssociateProductType { get; set; }

        /// <summary>
        /// Bank routing number, bank name and account number map from EftInfo and are held as
        /// strings.
        /// </summary>
        [ApiMap("EftInfo.RoutingNumber")]
        public string Routingnumber { get; set; }

        [ApiMap("EftInfo.BankName")]
        public string Bankname { get; set; }

        [ApiMap("EftInfo.BankAccountNumber")]
        public string Bankaccountnumber { get; set; }
        public bool IsQuestionExists { get; set; }
    }
}
