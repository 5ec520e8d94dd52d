/*
 * One order line on the refund view, holding line identity, product description, quantity, paid
 * and available amounts, their formatted strings, and the user's selection and reason.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.Linq;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Generated.Order
{
    /// <summary>
    /// Represents the RefundOrderLineDetail.
    /// </summary>
    [Serializable]
    public class RefundOrderLineDetail : BaseViewModel
    {
        //loaded from API directly -- dont modify
        public int Index { get; set; }
        public string OrderNumber { get; set; }
        public Int64 OrderLineNumber { get; set; }
        public string ProdDesc { get; set; }
        public string IndentedProdDesc { get; set; }
        public Int64 ProductQty { get; set; }
        public decimal PaymentAmount { get; set; }
        public decimal AvailableAmount { get; set; }

        //formatted amounts
        public string PaymentAmountStr { get; set; }
        public string AvailableAmountStr { get; set; }

        //logic
        public bool? IsSelected { get; set; }
        public string Reason { get; set; }
    }
}
