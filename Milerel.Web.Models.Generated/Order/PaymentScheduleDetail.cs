/*
 * Describes one row of a payment schedule: its order and line, schedule number and sequence, due
 * date, and percent and amount due with display text. It also holds currency, payment status and
 * processing date. A string GUID and an integer Index both identify the row. CanEdit and CanDelete
 * are nullable and start null, while RejectedFlag is a plain bool that starts false.
 */
using Milerel.Web.Models.Shared;
using System;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public partial class PaymentScheduleDetail : BaseSharedViewModel
    {
        public string OrderNumber { get; set; }
        public DateTime OrderDate { get; set; }
        public string BillToLabelName { get; set; }
        public int Index { get; set; }
        public string GUID { get; set; }
        public long OrderPaymentScheduleNumber { get; set; }
        public int OrderPaymentScheduleSequence { get; set; }
        public int OrderLineNumber { get; set; }
        public DateTime DueDate { get; set; }
        public decimal PerDue { get; set; }
        public decimal AmountDue { get; set; }
        public string AmountDueStr { get; set; }
        public string Currency { get; set; }
        public string PaymentStatusCode { get; set; }
        public string PaymentStatusDesc { get; set; }
        public DateTime ProcessDate { get; set; }
        public string ProcessDateStr { get; set; }
        public string CalculationMethod { get; set; }
        public bool? CanEdit { get; set; }
        public bool? CanDelete { get; set; }
        public bool RejectedFlag { get; set; }
    }
}
