using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Shared;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Generated.Order
{
    /// <summary>
    /// Order summary shown after entry, with payment history and line items. The nullable flags
    /// keep unset apart from false.
    /// </summary>
    [Serializable]
    public class OrderSummaryModel : BaseSharedViewModel
    {
        //Only for the POS
        /// <summary>
        /// Use is to generate invoice url.
        /// </summary>
        public bool? GenerateInvoiceURL { get; set; }

        /// <summary>
        /// Use it to hide invoice link when no url is generated
        /// </summary>
        public bool? HasInvoiceURL { get; set; }

        /// <summary>
        /// Use it to generate acknowledgemnt 
        /// </summary>
        public bool? GenerateAcknowledgmentURL { get; set; }

        /// <summary>
        /// Lists start empty so views can enumerate them before any data is mapped.
        /// </summary>
        public OrderSummaryModel() 
        { 
            OrderPaymentHistory = new List<OrderPaymentInfo>();
            OrderSummaryLineItems = new List<OrderSummaryBaseLineItem>();
        }

        //ORDER DETAILS
        [ApiMap("OrderNumber")]
        public String OrderNumber { get; set; }

        [ApiMap("OrderDate")]
        public DateTime OrderDate { get; set; }

        [ApiMap("OrderStatusCode")]
        public String OrderStatusCode { get; set; }

        /// <summary>
        /// Unlike OrderEntryModel, the status description has no ApiMap and must be set separately.
        /// </summary>
        public String OrderStatusDesc { get; set; }

        [ApiMap("BillToCustomer.LastFirstName")]
        public String BillToLastFirstName { get; set; }

        [ApiMap("BillToCustomer.MasterCustomerId")]
        public string BillToMasterCustomerId { get; set; }

        /// <summary>
        /// Not mapped, so it must be kept in step with OrderSummaryLineItems by whoever fills them.
        /// </summary>
        public int TotalOrderItems { get; set; }

        public String BillToCompleteAddress { get; set; }

        public String ShipToCompleteAddress { get; set; }

        //Actual Amt
        [ApiMap("ActualTotalPriceAmount")]
        public decimal OrderSubTotalAmount { get; set; }

        public string OrderSubTotalAmountStr { get; set; }

        [ApiMap("ActualTotalDiscountAmount")]
        public decimal OrderActualTotalDiscount { get; set; }

        public string OrderActualTotalDiscountStr { get; set; }

        [ApiMap("ActualTotalCouponAmount")]
        public decimal OrderActualTotalCouponAmount { get; set; }

        public string OrderActualTotalCouponAmountStr { get; set; }

        /// <summary>
        /// Combined figure not supplied by mapping; set it from the discount and coupon totals.
        /// </summary>
        public decimal OrderTotalDiscountAndCouponAmount { get; set; }

        public string OrderTotalDiscountAndCouponAmountStr { get; set; }

        [ApiMap("ActualTotalShippingAmount")]
        public decimal OrderShippingAmount { get; set; }

        public string OrderShippingAmountStr { get; set; }

        [ApiMap("ActualTotalTaxAmount")]
        public decimal OrderTaxAmount { get; set; }

        public string OrderTaxAmountStr { get; set; }

        [ApiMap("ActualTotalOrderAmount")]
        public decimal OrderAmount { get; set; }

        public string OrderAmountStr { get; set; }

        //Actual ends
        [ApiMap("ActualTotalOrderPaid")]
        public decimal OrderPaymentsAppliedAmount { get; set; }

        public string OrderPaymentsAppliedAmountStr { get; set; }

        [ApiMap("CurrentActualOrderBalance")]
        public decimal OrderBalanceAmount { get; set; }

        public string OrderBalanceAmountStr { get; set; }

        //Actual
        public List<OrderPaymentInfo> OrderPaymentHistory { get; set; }

        //Actual
        public List<OrderSummaryBaseLineItem> OrderSummaryLineItems { get; set; }

        //Xtra props for Cancel Order
        public bool? CanCancelOrder { get; set; }

        /// <summary>
        /// Use to display refund from API response
        /// </summary>
        [ApiMap("ActualTotalRefundAmount")]
        public decimal OrderTotalRefundAmount { get; set; }

        /// <summary>
        /// Display only value of OrderTotalRefundAmount 
        /// </summary>
        public string OrderTotalRefundAmountStr { get; set; }


        /// <summary>
        /// Use to display writeoff from API response
        /// </summary>
        [ApiMap("ActualOrderWriteoffAmount")]
        public decimal OrderTotalWriteoffAmount { get; set; }

        /// <summary>
        /// Display only value of OrderTotalWriteoffAmount 
        /// </summary>
        public string OrderTotalWriteoffAmountStr { get; set; }

        /// <summary>
        /// Use to display adjustment from API response
        /// </summary>
        [ApiMap("ActualTotalAdjustmentAmount")]
        public decimal OrderTotalAdjustmentAmount { get; set; }

        /// <summary>
        /// Display only value of OrderTotalAdjustmentAmount 
        /// </summary>
        public string OrderTotalAdjustmentAmountStr { get; set; }

        /// <summary>
        /// Use to display deferred payment amount
        /// </summary>
        [ApiMap("DeferredAmount")]
        public decimal DeferredPaymentsAmount { get; set; }

        /// <summary>
        /// Display only value of DeferredPaymentsAmount 
        /// </summary>
        public string DeferredPaymentsAmountStr { get; set; }

        /// <summary>
        /// Use it to display invoice generated url got from api.
        /// </summary>
        public string InvoiceURL { get; set; }

        /// <summary>
        /// Use it to display acknowledgemt url got from api.
        /// </summary>
        public string AcknowledgmentURL { get; set; }

        /// <summary>
        /// Use it to display renew link for the order.
        /// </summary>
        public bool IsRenewableOrder { get; set; }

        /// <summary>
        /// Use to display edit shipping button
        /// </summary>
        public bool? IsMultipleShipping { get; set; }

        /// <summary>
        /// Nullable, so null means the balance check has not been made yet.
        /// </summary>
        public bool? IsZeroBalanceOrder { get; set; }

        /// <summary>
        /// Use in order entry for renew, transfer and refund
        /// </summary>
        [ApiMap("OriginalOrderNumber")]
        public string OriginalOrderNumber { get; set; }

        /// <summary>
        /// Use it to hide remaining fields on UI for child care
        /// </summary>
        public bool IsChildCareOrder { get; set; }

        /// <summary>
        /// Use to validate order and convert carryover sales item to normal
        /// </summary>
        public bool IsOrderValidated { get; set; }

        /// <summary>
        /// Use to finalize order and assign items from 0 balance POS orders
        /// </summary>
        public bool IsOrderFinalize { get; set; }

        /// <summary>
        /// Not mapped; DateTime.MinValue until set.
        /// </summary>
        public DateTime BillingFromDate { get; set; }

        /// <summary>
        /// Use to display order validation message productcode::description::error message
        /// </summary>
        public string Message { get; set; }

        /// <summary>
        /// Use to validate order and convert carryover sales items
        /// </summary>
        public bool ValidateOrder { get; set; }

        /// <summary>
        /// Use to finalize a 0 balance order created from POS
        /// </summary>
        public bool FinalizeOrder { get; set; }

        /// <summary>
        /// Determines whether to finlize a cart belonging to an account whose billing cycle does or doesnt match the parent.
        /// </summary>
        public bool IsBillingCycleSync { get; set; }
    }
}
