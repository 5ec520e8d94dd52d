/*
 * Edits one co-payor split on an order line. It holds who pays, the effective dates, percentage,
 * amount due and cap, the primary payer's co-pay type and amount, and the co-payor's payment
 * method with card or EFT details.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.CustomerCreditCard;
using Milerel.Web.Models.Shared.CustomerEft;
using System;
using System.Collections.Generic;
using Milerel.Web.Models.Generated.Order;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class SplitBillCoPayorVM : BaseSharedViewModel
    {
        /// <summary>
        /// OrderNo is a long here, while the other order models keep the order number as a string.
        /// </summary>
        public long OrderNo { get; set; }
        public int OrderLineNo { get; set; }
        public string Description { get; set; }
        public string BillToLabelName { get; set; }
        public string BillToMCID { get; set; }
        public string ShipToLabelName { get; set; }
        public string ShipToMCID { get; set; }
        public string CoPayorLabelName { get; set; }
        public string CoPayorMCID { get; set; }
        public int CoPayorSCID { get; set; }
        public string LastServiceDateString { get; set; }
        /// <summary>
        /// Both dates are nullable and map to DRATATIXEffectiveBeginDate and
        /// DRATATIXEffectiveEndDate. PaymentMethod likewise maps to DRATATIXAutoPayMethodCode.
        /// </summary>
        [ApiMap("DRATATIXEffectiveBeginDate")]
        public DateTime? BeginDate { get; set; }
        [ApiMap("DRATATIXEffectiveEndDate")]
        public DateTime? EndDate { get; set; }
        /// <summary>
        /// Percentage, amount due and maximum are separate decimals, and nothing here derives one
        /// from another. CalculationMethod is a free string.
        /// </summary>
        public decimal SplitBillPercentage { get; set; }
        public decimal SplitBillAmountDue { get; set; }
        public decimal SplitBillMaxAmount { get; set; }
        public string BillToCoPayPaymentType { get; set; }
        public List<LookUpTypeViewModel> BillToCoPayPaymentTypes { get; set; }
        public decimal BillToCoPayAmount { get; set; }
        [ApiMap("DRATATIXAutoPayMethodCode")]
        public string PaymentMethod { get; set; }
        public List<LookUpTypeViewModel> PaymentMethods { get; set; }
        public string CalculationMethod { get; set; }
        public GenericLookUpViewModel GenericLookUpViewModel { get; set; }
        public CustomerCreditCardVM CustomerCreditCardVM { get; set; }
        public CustomerEftVM CustomerEftVM { get; set; }
        public bool IsRefreshPayMethod { get; set; }
        public PayMethodExtraInfo PaymentMethodExtraInfo {get; set;}
        public CustomerCreditCardVM ViewEditCustomerCreditCardVM { get; set; }
        public string UniqueKey { get; set; }
        public string OrderDateString { get; set; }
    }
}
