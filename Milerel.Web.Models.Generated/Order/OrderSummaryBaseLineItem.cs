/*
 * Models order summary line items. OrderSummaryBaseLineItem holds one order line, and most of its
 * properties carry an ApiMap key, often a dotted path such as Product.ShortName. Each money
 * decimal is paired with a Str string that has no ApiMap, so the text form is set separately from
 * the mapped value. MBROrderSummaryLineItem extends the base with cycle dates and a renewal flag.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Generated.Order
{
    /// <summary>
    /// Adds dates mapped from CycleBeginDate, CycleEndDate, InitialBeginDate and GraceDate. They
    /// are non-nullable DateTime, so any that are not set read as DateTime.MinValue.
    /// </summary>
    [Serializable]
    public class MBROrderSummaryLineItem : OrderSummaryBaseLineItem
    {
        [ApiMap("CycleBeginDate")]
        public DateTime MemberShipStartDate { get; set; }

        [ApiMap("CycleEndDate")]
        public DateTime MemberShipEndtDate { get; set; }

        [ApiMap("InitialBeginDate")]
        public DateTime InitialBeginDate { get; set; }

        [ApiMap("GraceDate")]
        public DateTime GraceDate { get; set; }

        [ApiMap("RenewToCCFlag")]
        public bool RenewToCCFlag { get; set; }
    }

    /// <summary>
    /// Properties without ApiMap, such as SubsystemImageUrl, LineStatusDesc, FulfillStatusDesc and
    /// every Str string, are not tied to an API key here. They stay null unless other code sets
    /// them.
    /// </summary>
    [Serializable]
    public class OrderSummaryBaseLineItem : BaseViewModel
    {
        //API ORDER-DETAILS AND ADD ITEM PROERPTIES
        [ApiMap("OrderLineNumber")]
        public int OrderLineNumber { get; set; }

        [ApiMap("Subsystem")]
        public string SubSystem { get; set; }

        public string SubsystemImageUrl { get; set; }

        [ApiMap("Product.ShortName")]
        public string ProductShortName { get; set; }

        [ApiMap("Product.LongName")]
        public string ProductLongName { get; set; }

        [ApiMap("ProductCode")]
        public string ProductCode { get; set; }

        [ApiMap("LineStatusCode")]
        public string LineStatusCode { get; set; }

        /// <summary>
        /// This description has no ApiMap with lookUpFieldDescription, unlike LineTypeCodeDesc, so
        /// nothing here links it to LineStatusCode.
        /// </summary>
        public string LineStatusDesc { get; set; }

        [ApiMap("FulfillStatusCode")]
        public string FulfillStatusCode { get; set; }

        public string FulfillStatusDesc { get; set; }

        /// <summary>
        /// Quantity is an Int64 mapped from OrderQuantity, while OrderLineNumber and
        /// RelatedLineNumber are plain ints.
        /// </summary>
        [ApiMap("OrderQuantity")]
        public Int64 Qty { get; set; }

        [ApiMap("ActualUnitPrice")]
        public decimal ActualUnitPrice { get; set; }

        public string ActualUnitPriceStr { get; set; }

        [ApiMap("ActualUnitDiscount")]
        public decimal ActualUnitDiscount { get; set; }

        public string ActualUnitDiscountStr { get; set; }

        [ApiMap("ActualCouponAmount")]
        public decimal ActualCouponAmount { get; set; }

        public string ActualCouponAmountStr { get; set; }

        /// <summary>
        /// No ApiMap is set and nothing in this class sums ActualUnitDiscount and
        /// ActualCouponAmount. This value and its Str form therefore hold 0 and null unless
        /// assigned elsewhere.
        /// </summary>
        public decimal TotalDiscountAndCouponAmount { get; set; }

        public string TotalDiscountAndCouponAmountStr { get; set; }

        [ApiMap("ActualShipAmount")]
        public decimal ActualShipAmount { get; set; }

        public string ActualShipAmountStr { get; set; }

        /// <summary>
        /// The key here is ShipAddressDetailInfo.AddressLabel, whereas OrderEntryModel fills its
        /// own ShipToAddress from ShipAddressInfo.FormattedAddress.
        /// </summary>
        [ApiMap("ShipAddressDetailInfo.AddressLabel")]
        public string ShipToAddress { get; set; }

        /// <summary>
        /// Despite the property name, the ApiMap key is CurrentActualLineBalance, not a key named
        /// for a total amount.
        /// </summary>
        [ApiMap("CurrentActualLineBalance")]
        public decimal ActualTotalAmount { get; set; }

        public string ActualTotalAmountStr { get; set; }

        [ApiMap("ActualTaxAmount")]
        public decimal TaxAmount { get; set; }

        public string TaxAmountStr { get; set; }

        [ApiMap("ActualAdjustment")]
        public decimal AdjustmentAmount { get; set; }

        public string AdjustmentAmountStr { get; set; }

        [ApiMap("ActualCancellationAmount")]
        public decimal CancellationFee { get; set; }

        public string CancellationFeeStr { get; set; }

        /// <summary>
        /// This maps the line-level ActualLinePaymentAmount, while OrderEntryModel maps its
        /// PaymentApplied to the order-level ActualTotalOrderPaid.
        /// </summary>
        [ApiMap("ActualLinePaymentAmount")]
        public decimal PaymentApplied { get; set; }

        public string PaymentAppliedStr { get; set; }

        /// <summary>
        /// This uses the same ActualTotalRefundAmount key that OrderSummaryModel and
        /// OrderEntryModel use at order level.
        /// </summary>
        [ApiMap("ActualTotalRefundAmount")]
        public decimal RefundAmount { get; set; }

        public string RefundAmountStr { get; set; }

        [ApiMap("DeferredAmount")]
        public decimal DeferredPaymentAmount { get; set; }

        public string DeferredPaymentAmountStr { get; set; }

        [ApiMap("WriteOffAmount")]
        public decimal WriteOffAmount { get; set; }

        public string WriteOffAmountStr { get; set; }

        [ApiMap("RelatedLineNumber")]
        public int RelatedLineNumber { get; set; }

        /// <summary>
        /// The ship customer comes from nested ShipCustomer paths: a string master id plus an int
        /// sub id, the same pairing as BillToViewModel.
        /// </summary>
        [ApiMap("ShipCustomer.MasterCustomerId")]
        public string ShipMasterCustomerId { get; set; }

        [ApiMap("ShipCustomer.SubCustomerId")]
        public int ShipSubCustomerId { get; set; }

        [ApiMap("Product.IsAssociateProductType")]
        public bool IsAssociateProductType { get; set; }

        [ApiMap("LineLevel")]
        public int LineLevel { get; set; }

        [ApiMap("LineTypeCode")]
        public string LineTypeCode { get; set; }

        /// <summary>
        /// Shares the LineTypeCode key with LineTypeCode, distinguished only by
        /// lookUpFieldDescription: true, the same pattern OrderEntryModel uses for OrderStatusDesc.
        /// </summary>
        [ApiMap("LineTypeCode", lookUpFieldDescription: true)]
        public string LineTypeCodeDesc { get; set; }

        /// <summary>
        /// Use to enable/disable transfer line button
        /// </summary>
        public bool IsTransferEnabled { get; set; }

        /// <summary>
        /// A flag read from a path nested under Product, like IsAssociateProductType above.
        /// </summary>
        [ApiMap("Product.DRATATIXCccFlag")]
        public bool IsCCC { get; set; }
    }
}
