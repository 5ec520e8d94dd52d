/*
 * Holds the state of a payment-schedule form for one order line. This covers the line's total and
 * scheduled amount, and the auto-pay method and pay frequency with their choice lists and default
 * and user-entered values. It also holds the schedule rows in PaymentScheduleDetailList, and the
 * total percentage and amount due with their delta strings and warning flags. Credit card and EFT
 * sub-models sit alongside. The class only stores values and computes none of them, so whoever
 * fills the totals must also set the deltas and flags.
 */
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.CustomerCreditCard;
using Milerel.Web.Models.Shared.CustomerEft;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public partial class OrderLinePayementScheduleVM : BaseSharedViewModel
    {
        /// <summary>
        /// Backing field for LineAutoPayMethodList, marked NonSerialized so formatter-based
        /// serialization skips it. Such deserialization does not run the constructor, so after a
        /// round trip the list comes back null, not empty.
        /// </summary>
        [NonSerialized]
        private List<LookUpTypeViewModel> _lineAutoPayMethodList;
        /// <summary>
        /// Starts three lists empty and sets CanAdd to true rather than leaving it null. It creates
        /// CustomerCreditCardVM, while ViewEditCustomerCreditCardVM and both EFT models stay null
        /// until set.
        /// </summary>
        public OrderLinePayementScheduleVM()
        {
            LineAutoPayMethodList = new List<LookUpTypeViewModel>();
            PayFreqList = new List<LookUpTypeViewModel>();
            PaymentScheduleDetailList = new List<PaymentScheduleDetail>();
            CanAdd = true;
            CustomerCreditCardVM = new CustomerCreditCardVM();
        }

        public string OrderNumber { get; set; }
        public string MasterCustomerId { get; set; }
        public int SubCustomerId { get; set; }
        public DateTime OrderDate { get; set; }
        public string BillToLabelName { get; set; }
        public int OrderLineNumber { get; set; }
        public decimal LineTotal { get; set; }
        public string LineDesc { get; set; }
        public decimal LineScheduleAmount { get; set; }
        public string LineAutoPayMethod { get; set; }
        /// <summary>
        /// Nullable, so null is distinct from index 0, the first entry.
        /// </summary>
        public int? SelectedLineAutoPayMethodIndex { get; set; }
        public string SelectedLineAutoPayMethodText { get; set; }
        public long PaymentTypeId { get; set; }
        public string ReceiptTypeCode { get; set; }
        public string LineStatusCode { get; set; }
        public string LineStatusDesc { get; set; }
        /// <summary>
        /// Frequency is kept as a default, a current value, and a user-entered value with its
        /// description, and nothing here reconciles the three; LineNoOfPayements and its
        /// user-entered twin work the same way.
        /// </summary>
        public string PayFreqDefault { get; set; }
        public string PayFreq { get; set; }
        public string PayFreqUserEntered { get; set; }
        public string PayFreqDescUserEntered { get; set; }
        public DateTime PayDate { get; set; }
        public int LineNoOfPayements { get; set; }
        public int LineNoOfPayementsUserEntered { get; set; }
        public string LineTotalStr { get; set; }
        public string LineScheduleAmountStr { get; set; }
        public List<LookUpTypeViewModel> LineAutoPayMethodList
        {
            get { return _lineAutoPayMethodList; }
            set { _lineAutoPayMethodList = value; }
        }
        public List<LookUpTypeViewModel> PayFreqList { get; set; }
        public List<PaymentScheduleDetail> PaymentScheduleDetailList { get; set; }
        public long SelectedIndex { get; set; }
        public string SelectedGUID { get; set; }
        public decimal TotalPercentageDue { get; set; }
        public string TotalPercentageDueStr { get; set; }
        /// <summary>
        /// Each total pairs a delta string with a bool danger flag. Both are stored as given, so
        /// nothing here sets the flag from the delta.
        /// </summary>
        public string DeltaTotalPercentageDueStr { get; set; }
        public bool DeltaTotalPercentageDueDangerAlert { get; set; }
        public decimal TotalAmountDue { get; set; }
        public string TotalAmountDueStr { get; set; }
        public string DeltaTotalAmountDueStr { get; set; }
        public bool DeltaTotalAmountDueStrDangerAlert { get; set; }
        public bool? RefreshPaymentSchedule { get; set; }
        public bool? ApplyPaymentSchedule { get; set; }
        public bool? RemoveAllUnpaidPayments { get; set; }
        public bool? RemoveSelectedPaymentSchedule { get; set; }
        public bool? UpdatePayFrequency { get; set; }
        public bool? HasMoreRecords { get; set; }
        public bool? CanAdd { get; set; }
        public bool? DisableGeneratePaymentSchedule { get; set; }
        public bool? IsLineNoOfPayementsReadOnly { get; set; }
        public bool? IsPayDateReadOnly { get; set; }
        public bool? PerformDelete { get; set; }
        public string DeleteGUID { get; set; }
        public CustomerCreditCardVM CustomerCreditCardVM { get; set; }
        public CustomerCreditCardVM ViewEditCustomerCreditCardVM { get; set; }
        public CustomerEftVM AddCustomerEftVM { get; set; }
        public CustomerEftVM ViewEditCustomerEftVM { get; set; }
        public DateTime LineInitPayDate { get; set; }
        public DateTime LineLastPayDate { get; set; }
        public bool ShowSchedulesDates { get; set; }
        /// <summary>
        /// LastInstallmentAmount is nullable but LastInstallmentDate is not. An unset last
        /// installment therefore reads as a null amount with a DateTime.MinValue date.
        /// </summary>
        public decimal? LastInstallmentAmount { get; set; }
        public bool IsPrenoteRequired { get; set; }
        public DateTime LastInstallmentDate { get; set; }
        public bool IsAutoRenewCC { get; set; }
        public bool? IsResponseCancel { get; set; }
    }
}
