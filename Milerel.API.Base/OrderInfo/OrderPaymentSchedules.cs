/*
 * Extends the generated payment-schedule collection with due-date checks and due-date upkeep.
 * Validate first drops any earlier date issue. It then runs the base checks and, only if they
 * pass, ValidateSchedules. When both succeed and the collection belongs to an OrderDetail,
 * UpdateDueDateOnOrder sets that line's DueDate. That date is the earliest pending schedule date
 * or, when the line has no schedules, the invoice date plus the credit-term days.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Milerel.API.Generated.OrderInfo;
using System.Runtime.Serialization;
using Milerel.API.Core;
using TIMSS.Enumerations;
using Milerel.API.Generated;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Core.Validation;

namespace Milerel.API.Base.OrderInfo
{
    /// <summary>
    /// Declared without an access modifier, so the class is internal to its assembly; it reuses the
    /// name of the generated base it derives from.
    /// </summary>
    [Serializable]

    class OrderPaymentSchedules : Milerel.API.Generated.OrderInfo.OrderPaymentSchedules
    {
        #region Constructors
        public OrderPaymentSchedules(SerializationInfo info, StreamingContext context) : base(info, context) { }

        public OrderPaymentSchedules() : base() { }

        public OrderPaymentSchedules(string UserId, string OrgId, string OrgUnitId) : base(UserId, OrgId, OrgUnitId) { }

        public OrderPaymentSchedules(string Name, BusinessObject ParentObject) : base(Name, ParentObject) { }

        #endregion

        #region Methods

        /// <summary>
        /// Overrides Base Class method
        /// </summary>
        /// <returns>Boolean Flag</returns>
        protected override bool Validate()
        {
            // Remove existing copy of Validation issue if present; we don't want to add a new Validation Issue if there is a duplicate
            for (var i = this.ValidationIssues.Count - 1; i >= 0; i--)
            {
                // Walking from the end lets RemoveAt run without skipping the entry that shifts
                // into the freed slot.
                IssueBase issue = this.ValidationIssues[i];
                // Matches a substring of the key, so any issue whose key contains this text is
                // removed, not only exact matches; this keeps repeated validation from stacking
                // duplicate issues.
                if (issue != null && issue.Key.Contains("ORD_INVALID_PAYMENT_SCHEDULE_DATE_ISSUE"))
                {
                    this.ValidationIssues.RemoveAt(i);
                }
            }

            // && short-circuits, so ValidateSchedules runs only after base.Validate succeeds, and
            // no schedule issue is added when the base checks fail.
            if (base.Validate() && ValidateSchedules())
            {
                // Update Due date on Order when the schedules belong to an order line
                if (ParentObject != null && ParentObject is OrderDetail)
                {
                    UpdateDueDateOnOrder();
                }
                return true;
            }

            return false;
        }

        /// <summary>
        /// Validate Payment Scheduless
        /// </summary>
        /// <returns></returns>
        public virtual bool ValidateSchedules()
        {
            bool schedulesValid = true;

            // One table maps a schedule number to its first-seen due date, the other maps a due
            // date to the first schedule number seen on it. Keys use the date without its time, so
            // two times on the same day match.
            System.Collections.Hashtable SchedulesBySchedNumber = new System.Collections.Hashtable();
            System.Collections.Hashtable SchedulesByDate = new System.Collections.Hashtable();

            foreach (OrderPaymentSchedule schedule in this)
            {
                if (SchedulesBySchedNumber.Contains(schedule.OrderPaymentScheduleNumber))
                {
                    // A repeated number marks a split schedule, which must keep the date recorded
                    // for the first occurrence of that number.
                    if (((DateTime)SchedulesBySchedNumber[schedule.OrderPaymentScheduleNumber]) != schedule.DueDate.Date)
                    {
                        this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("ORD_INVALID_PAYMENT_SCHEDULE_DATE_ISSUE", schedule, null, "Split schedules can’t have different due date than parent."));
                        schedulesValid = false;
                    }
                }
                else
                {
                    SchedulesBySchedNumber.Add(schedule.OrderPaymentScheduleNumber, schedule.DueDate.Date);
                }

                // Skipped once a number conflict is found; the loop then breaks, so each call
                // asserts at most one issue.
                if (schedulesValid)
                {
                    // For example, schedules numbered 1, 1 and 2, all due on the same day: the
                    // second 1 finds its own number stored and passes, while 2 finds number 1
                    // stored for that day and fails.
                    if (SchedulesByDate.Contains(schedule.DueDate.Date))
                    {
                        // Split Schedules can have same due dates
                        if ((long)SchedulesByDate[schedule.DueDate.Date] != schedule.OrderPaymentScheduleNumber)
                        {
                            this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("ORD_INVALID_PAYMENT_SCHEDULE_DATE_ISSUE", schedule, null, "Each schedule must have different due date."));
                            schedulesValid = false;
                        }
                    }
                    else
                    {
                        SchedulesByDate.Add(schedule.DueDate.Date, schedule.OrderPaymentScheduleNumber);
                    }
                }

                if (!schedulesValid)
                {
                    break;
                }
            }

            return schedulesValid;
        }

        /// <summary>
        /// for Invoiced Orders which has Payment Schedule,
        /// Update the Order Invoice Due Date to the first pending Payment Schedule's Due Date.
        /// for other Invoiced Orders,
        /// Update the Order Invoice Due Date to the Invoice Date plus the Credit Terms days.
        /// </summary>
        public virtual void UpdateDueDateOnOrder()
        {
            // Stays MinValue when no date is found, and the order line's DueDate is then left
            // unchanged.
            DateTime maxDueDate = DateTime.MinValue;
            string defaultTerm = string.Empty;
            int termDays = 0;
            CachedApplicationCode termCode = null;
            CustomerCreditInfoList customerCreditList = null;
            string orderCreditTermCode = string.Empty;

            OrderDetail orderDetail = (OrderDetail)ParentObject;
            if (orderDetail != null)
            {
                if (orderDetail.InvoiceNumber.Length > 0 & orderDetail.PaymentSchedules.Count > 0)
                {
                    List<BusinessObject> schedules;

                    // Remove existing Sort Properies
                    orderDetail.PaymentSchedules.SortProperties.Clear();

                    // Sort settings are cleared first so only the ascending DueDate order applies;
                    // the first PENDING schedule found is then the earliest pending one.
                    SortPropertyInfo[] SortProperties = new SortPropertyInfo[] { new SortPropertyInfo("DueDate", SortDirection.Ascending) };
                    schedules = orderDetail.PaymentSchedules.GetSortedList(SortProperties);
                    if (schedules != null && schedules.Count > 0)
                    {
                        foreach (OrderPaymentSchedule schedule in schedules)
                        {
                            if (schedule.PaymentStatusCode == "PENDING")
                            {
                                // If no schedule is PENDING, the sentinel remains and DueDate is
                                // not changed.
                                maxDueDate = schedule.DueDate;
                                break;
                            }
                        }
                    }
                }
                else if (orderDetail.InvoiceNumber.Length > 0)
                {
                    // The organization default is fetched even when the bill-to customer has its
                    // own terms; it is used only as a fallback.
                    defaultTerm = CachedApplicationOrganization.GetCachedData(BusinessContext, orderDetail.OrganizationUnitId).DefaultCreditTerms;

                    if (orderDetail.OrderMaster != null && orderDetail.OrderMaster.BillToCustomer != null && orderDetail.OrderMaster.BillToCustomer.CreditInfoList != null)
                    {
                        customerCreditList = orderDetail.OrderMaster.BillToCustomer.CreditInfoList;
                        if (customerCreditList.Count > 0)
                        {
                            // Only the first credit-info entry of the bill-to customer is
                            // consulted.
                            if (customerCreditList[0].CreditTermsCode.Length != 0)
                            {
                                orderCreditTermCode = customerCreditList[0].CreditTermsCode;
                            }
                        }
                    }

                    if (orderCreditTermCode.Length == 0)
                    {
                        orderCreditTermCode = defaultTerm;
                    }

                    if (orderCreditTermCode.Length > 0)
                    {
                        termCode = CachedApplicationCode.GetCachedData(BusinessContext, "CUS", "CREDIT_TERMS", orderCreditTermCode);
                        if (termCode != null)
                        {
                            // Option1 of the CREDIT_TERMS code is read as a day count. For
                            // example, Option1 "30" gives InvoiceDate plus 30 days. If it does not
                            // parse, TryParse leaves termDays at 0 and the due date equals the
                            // invoice date.
                            if (Int32.TryParse(termCode.Option1, out termDays))
                            { }
                        }
                    }

                    maxDueDate = orderDetail.InvoiceDate.AddDays(termDays);
                }

                // The write is also skipped when the computed date is still MinValue, as with an
                // unset InvoiceDate and zero term days.
                if (maxDueDate > DateTime.MinValue)
                {
                    orderDetail.DueDate = maxDueDate;
                }
            }
        }

        #endregion
    }
}
