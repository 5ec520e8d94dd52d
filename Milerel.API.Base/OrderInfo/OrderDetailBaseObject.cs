#region Using directives

using System;
using System.Data;
using System.Linq;
using System.Collections.Generic;
using System.Xml.Serialization;

using Milerel.API.Core;
using Milerel.API.Generated;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated.MembershipInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.SubscriptionInfo;
using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Core.Validation;
using TIMSS.SqlObjects;
using TIMSS.Common;
#endregion

namespace Milerel.API.Base.OrderInfo
{
    #region Class Definition

    /// <summary>
    /// The code in this file adds custom code to the OrderDetail object. 
    ///
    /// This code was created by putting the word "Code" after the object name in the Object Modeler tool.  For example, to getthis partial class for the "Customer" object, in Object Modeler the Object Code is 
    /// "CustomerCode".
    ///
    /// USAGE NOTE: If a class member is given the same name as an inherited class member, the new class member "hides" the inherited class member. The hiding
    /// of class members can be done intentionally by using the keyword "new".  However any attempt to use the inherited class member pulls up a warning in the 
    /// Visual Studio compiler errors. Here are a few scenarios why you might want to hide (over-ride) a class member:
    /// For example, you have a class named BaseClass that includes a method named MyMethod that is 
    /// marked as virtual. The class BaseClass is the base class of DerivedClass. 
    ///    1) The "new" keyword in the derived class instructs the compiler to use the new implementation, instead of the base class implementation.
    ///    2) Omitting new causes a compiler warning.
    ///    3) If virtual does not exist in the base class property, "new" is required in the 
    ///       derived class.
    ///    4) ignoring the issue all together and running everything will cause unexpected results.
    /// </summary>
    public partial class OrderDetail : Milerel.API.Generated.OrderInfo.OrderDetail 
    {
        #region Business Methods

        public override bool SetPayFrequencyCode(string pPayFrequencyCode)
        {
            // For a new object the current value is the prior value; a saved object uses its
            // original value from the data store, so changing the code several times before saving
            // still compares against what was saved.
            string PayFreqPrior = this.PayFrequencyCode;

            if (this.IsNewObjectFlag == false)
            {
                //Getting the original Code.
                PayFreqPrior = Convert.ToString(this.GetOriginalValue("PayFrequencyCode"));
            }

            if (string.IsNullOrEmpty(PayFreqPrior)) //If null Immediate
            {
                // An empty prior code is treated as IMMEDIATE, so leaving it empty and setting
                // IMMEDIATE counts as no change.
                PayFreqPrior = "IMMEDIATE";
            }
            
            // The new code is set before validation, because the checks below read
            // PayFrequencyCode; every failure path must call RevertPayFrequencyChange to restore
            // it.
            PayFrequencyCode = pPayFrequencyCode;

            //Do the following only once i.e., if oldcode != newcode.
	        if ( !TIMSS.Common.Utilities.StringsEqual(PayFreqPrior, pPayFrequencyCode) ) 
	        {
                //Removing the pay frequency invalid issue.
                //If it already exists in validationIssues then this means that the payment frequency was not valid and the user wants to change it for the second time.
                ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_PAY_FREQUENCY_ISSUE", this, null));

                //Changing from Schedule to immediate - do not allow if schedules exist and are processed / received.
		        if ( this.get_IsPropertyValueChanged("PayFrequencyCode") 
			        && TIMSS.Common.Utilities.StringsEqual(this.PayFrequencyCode,"IMMEDIATE") 
			        && this.PaymentSchedules.Expand().Count > 0 
			        && this.IsPaymentScheduleProcessed() ) 
		        {
			        // A move back to IMMEDIATE is refused once any schedule row for the line is
			        // PAID, because those payments would lose the schedule they belong to.
			        ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_PAY_FREQUENCY_ISSUE", this, null, new string[] { "Pay frequency cannot be changed to IMMEDIATE if any of the scheduled payment has been received or processed." }));
			        RevertPayFrequencyChange(PayFreqPrior);
			        return false;
		        }

                if (TIMSS.Common.Utilities.StringsEqual(PayFrequencyCode, "SCHEDULE"))
                {
                    // Frequency type SCHEDULE is valid ONLY for XBT + Product level schedule is defined.
                    if (TIMSS.Common.Utilities.StringsEqual(Subsystem, "XBT"))
                    {
                        // SCHEDULE for exhibition lines copies the product-level schedule, so the
                        // product must have at least one schedule.
                        if (Product.PaymentSchedules.Expand().Count == 0)
                        {
                            ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_PAY_FREQUENCY_ISSUE", this, null, new string[] { "Product level payment schedule is not defined for this exhibition." }));
                            RevertPayFrequencyChange(PayFreqPrior);
                            return false;
                        }
                        else
                        {
                            //Remove previous schedules now only when the schedule is forced.
                            if (IsScheduleForced)
                            {
                                PaymentSchedules.Expand().RemoveAll();
                            }
                        }
                    }
                    else
                    {
                        ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_PAY_FREQUENCY_ISSUE", this, null, new string[] { "Frequency type SCHEDULE is allowed only for Exhibition products." }));
                        RevertPayFrequencyChange(PayFreqPrior);
                        return false;
                    }
                }

		        #region Determine SchedulePeriod. 
		        // Determine SchedulePeriod. Override SchedulePeriod based on PayFrequencyCode.
		        SchedulePeriod = this.DeterminePeriodsForSchedule();

		        // MANUAL and IMMEDIATE always have a SchedulePeriod of 0, whatever
		        // DeterminePeriodsForSchedule returns. Both spellings of MANUAL are accepted here.
		        switch (this.PayFrequencyCode) 
		        {	
			        case "MANUAL" :
                    case "MANNUAL":
				        this.SchedulePeriod = 0;
				        break;
			        case "IMMEDIATE" :
				        this.SchedulePeriod = 0;
				        break;
		        }
		        #endregion

                // A forced schedule skips every check below and keeps the new code and period.
                if (IsScheduleForced)
                {
                    this.PreservedOrderData.PreserveObject(this, this.OrderLineNumber);
                    return true;
                }

                this.IsPayFrequencyChanged = true;

                //Validation 100: Order can't be scheduled if Line total is 0.
		        if( this.ActualTotalAmount == decimal.Zero && !TIMSS.Common.Utilities.StringsEqual(this.PayFrequencyCode, "IMMEDIATE")) 
		        {
			        ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_PAY_FREQUENCY_ISSUE", this, null, new string[] { "Payment can not be scheduled as the line total is zero." }));
			        RevertPayFrequencyChange(PayFreqPrior);
			        return false;
		        }

		        //Validation 1050: Do not allow frequencies other than IMMEDIATE if ActualTotalAmount - (PaidAmount + LineWriteOffAmount) == 0.
		        if( !TIMSS.Common.Utilities.StringsEqual(this.PayFrequencyCode, "IMMEDIATE") && this.ActualTotalAmount - (this.PaidAmount + -1*this.LineWriteOffAmount) == 0 )
		        {
            		ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_PAY_FREQUENCY_ISSUE", this, null, new string[] { "Payment can not be scheduled as the line balance is completely paid." }));
			        RevertPayFrequencyChange(PayFreqPrior);
			        return false;
		        }

		        //Validation 1200: If order is cancelled or line is cancelled.
		        if ( (TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode,"C") || TIMSS.Common.Utilities.StringsEqual(this.OrderMaster.OrderStatusCode,"C")) 
			        && !TIMSS.Common.Utilities.StringsEqual(this.PayFrequencyCode, "IMMEDIATE")) 
		        {
			        ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_PAY_FREQUENCY_ISSUE", this, null, new string[] { "Payment can not be scheduled as either the order or the line is cancelled." }));
			        RevertPayFrequencyChange(PayFreqPrior);
			        return false;
		        }	

                //If Schedule Frequency is Manual, do not delete/create the schedule.
		        if (TIMSS.Common.Utilities.StringsEqual(this.PayFrequencyCode, "MANUAL")) 
		        {
                    this.PreservedOrderData.PreserveObject(this, this.OrderLineNumber);
                    return true;
		        }

                //Validation 1400: Do not proceed from here if schedule was processed.
		        if (this.IsPaymentScheduleProcessed() && !TIMSS.Common.Utilities.StringsEqual(this.PayFrequencyCode, "MANUAL")) 
		        {
			        ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_PAY_FREQUENCY_ISSUE", this, null, new string[] { "Payment has already been processed from this schedule. Select MANUAL if want to change the schedule." }));
			        RevertPayFrequencyChange(PayFreqPrior);
			        return false;
		        }

		        // Only SCHEDULE builds new rows here; other non-immediate codes leave the
		        // schedules as they are.
		        if (TIMSS.Common.Utilities.StringsEqual(this.PayFrequencyCode, "SCHEDULE"))
		        {
                    if (TIMSS.Common.Utilities.StringsEqual(Subsystem, "XBT"))
                    {
                        if (Product.PaymentSchedules.Expand().Count > 0)
                        {
                            //Remove previous schedules.
                            PaymentSchedules.Expand().RemoveAll();
                            CreateExhibitionPaymentSchedule();
                        }
                        else
                        {
                            ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_PAY_FREQUENCY_ISSUE", this, null, new string[] { "Product level payment schedule is not defined for this exhibition." }));
                            RevertPayFrequencyChange(PayFreqPrior);
                            return false;
                        }
                    }
                    else
                    {
                        ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_PAY_FREQUENCY_ISSUE", this, null, new string[] { "Frequency type SCHEDULE is allowed only for Exhibition products." }));
                        RevertPayFrequencyChange(PayFreqPrior);
                        return false;
                    }
		        }
	        }

            // The line is preserved on every successful path, including when the code did not
            // change.
            this.PreservedOrderData.PreserveObject(this, this.OrderLineNumber);
            return true;
        }

        /// <summary>
        /// This resets the code and change flag, and preserves the line so the restored value is
        /// what gets kept.
        /// </summary>
        protected virtual void RevertPayFrequencyChange(string prevPayFrequencyCode)
        {
            this.IsPayFrequencyChanged = false;
            this.PayFrequencyCode = prevPayFrequencyCode;
            this.PreservedOrderData.PreserveObject(this, this.OrderLineNumber);
            return;
        }

        /// <summary>
        /// Determine if payment has been processed for this order detail
        /// </summary>
        public virtual bool IsPaymentScheduleProcessed()
        {
            // A new line cannot have stored schedules, so the database is not asked.
            if (this.IsNewObjectFlag) return false;
            // The result is cached for the life of this object, so schedules paid after the first
            // call are not seen. A failed query is cached as false.
            if (this._isPaymentScheduleProcessed == null)
            {
                bool processed = false;
                IQueryResult oForListResult;
                ExistsRequest oForList;

                oForList = new ExistsRequest("ORDER_PAYMENT_SCHEDULE");
                oForList.Tables.Add("ORDER_PAYMENT_SCHEDULE");
                oForList.QueryParameters.Add("ORDER_PAYMENT_SCHEDULE", "ORDER_NO", "P_ORDER_NO", this.OrderNumber, ParameterDirection.Input);
                oForList.QueryParameters.Add("ORDER_PAYMENT_SCHEDULE", "ORDER_LINE_NO", "P_ORDER_LINE_NO", this.OrderLineNumber, ParameterDirection.Input);
                // Only rows with status PAID count as processed.
                oForList.QueryParameters.Add("ORDER_PAYMENT_SCHEDULE", "PAYMENT_STATUS_CODE", "P_Status", "PAID", ParameterDirection.Input);

                oForListResult = Global.App.Execute(BusinessContext, oForList);
                if (oForListResult.Success)
                {
                    processed = oForListResult.DataSet.Tables[0].Rows.Count > 0;
                }

                this._isPaymentScheduleProcessed = processed;
            }
            return (bool)this._isPaymentScheduleProcessed;
        }

        public virtual void CreatePaymentScheduleForPendingBalance()
        {
            // A percentage of 0 makes the new row take whatever percentage the existing schedules
            // leave over.
            CreateSinglePaymentSchedule(this.DeferredAmount, 0);
        }

        /// <summary>
        /// Deletes the existing schedule and creates a new one with the remaining due amount and sets the due date and percentage due appropriately.
        /// </summary>
        public virtual void CreatePaymentScheduleForPartialPaidLine()
        {
            decimal Amount = 0;
            decimal Percentage = 0;

            // RemovePaymentSchedule returns, through its out parameters, the amount and percentage
            // that the new single schedule will carry.
            this.RemovePaymentSchedule(out Amount, out Percentage);

            CreateSinglePaymentSchedule(Amount, Percentage);
        }

        /// <summary>
        /// Creates a single payment schedule with the specified amount and percentage.
        /// </summary>
        public virtual void CreateSinglePaymentSchedule(decimal Amount, decimal Percentage)
        {
            OrderPaymentSchedule oPaymentSchedule = (Milerel.API.Base.OrderInfo.OrderPaymentSchedule)this.PaymentSchedules.Add();
            oPaymentSchedule.OrderPaymentScheduleNumber = Global.NextNumber(BusinessContext, "ORDER_PAYMENT_SCHEDULE", "ORDER_PAYMENT_SCHEDULE_NO");
            // Sequence 0 and a due date of today make this a single payment due at once.
            oPaymentSchedule.OrderPaymentScheduleSequence = 0;
            oPaymentSchedule.OrderNumber = this.OrderNumber;
            oPaymentSchedule.OrderLineNumber = this.OrderLineNumber;
            oPaymentSchedule.DueDate = Global.App.ServerDateTime.Date;
            
            // 100 - (total percentage of existing payment schedules) is done to allocate the remaining percentage for the single payment schedule.
            if (Percentage == 0)
            {
                // Example: if the existing rows already hold 40 percent, this row gets 60. The sum
                // includes every row in PaymentSchedules when this runs, including the one just
                // added, whose PercentageDue has not been set yet.
                oPaymentSchedule.PercentageDue = TIMSS.Common.Currency.Round(100 - this.GetSumofExistingPercentage(), this.CurrencyCode);
            }
            else
            {
                oPaymentSchedule.PercentageDue = Percentage;
            }
            
            oPaymentSchedule.ActualDueAmount = Amount;
            // ActualDueAmount is kept in the line's amount, and DueAmount is that amount divided
            // by Xrate. Xrate must not be zero.
            oPaymentSchedule.DueAmount = TIMSS.Common.Currency.Round(Amount / this.Xrate, this.CurrencyCode);
            oPaymentSchedule.CurrencyCode = this.CurrencyCode;
            oPaymentSchedule.PaymentStatusCode = "PENDING";

            //For Fund Raising Pledge End Date should be set to due date for receiving full amount
            if (TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "FND") && OrderFundRaisingDetail != null)
            {
                // A fundraising pledge ends on the day its full balance falls due.
                OrderFundRaisingDetail.PledgeEndDate = Global.App.ServerDateTime.Date;
            }
        }

        protected virtual decimal GetSumofExistingPercentage()
        {
            int i = 0;
            decimal totalPercentage;
            totalPercentage = decimal.Zero;
            // This sums PercentageDue over every schedule row, including rows that have already
            // been paid.
            for (i = 0; i <= PaymentSchedules.Expand().Count - 1; i++)
            {
                totalPercentage = totalPercentage + this.PaymentSchedules[i].PercentageDue;
            }

            return totalPercentage;
        }

        /// <summary>
        /// Performs whatever necessary deletes/Insert/update when a schedule is being deleted.
        /// Meant to be overridden in subsystem classes
        /// </summary>
        public virtual bool GetScheduleDeleteResponse()
        {
            // The base version always allows the delete; subsystem classes can override it.
            return true;
        }

        /// <summary>
        /// Returns how much more is to be paid on this order line.
        /// </summary>
        /// <returns>Write off amount</returns>
        public override decimal WriteOffAmount
        {
            get
            {
                // The last argument, false, includes advance write-offs; the next property passes
                // true to leave them out.
                return OrderCommon.HelperObject.ComputeWriteOffAmount( (Milerel.API.Base.OrderInfo.OrderMaster)this.OrderMaster, this.OrderLineNumber, false );
            }
        }

        public override decimal WriteOffAmountExcludingAdvanceWriteOff
        {
            get
            {
                return OrderCommon.HelperObject.ComputeWriteOffAmount( (Milerel.API.Base.OrderInfo.OrderMaster)this.OrderMaster, this.OrderLineNumber, true );
            }
        }

        /// <summary>
        /// Update the Due date based on invoice date and credit terms
        /// </summary>
        public virtual void UpdateDueDate()
        {
            // dt stays at MinValue when there is no invoice, and then DueDate is not changed.
            DateTime dt = DateTime.MinValue;
            String strCreditTerm = String.Empty;
            Int32 iDays = 0;
            CachedApplicationCode cachedApplicationCode = null;
            CustomerCreditInfoList customerCreditInfoList = null;
            String strCustomerCreditTerms = String.Empty;
            //update the Due Date if the Order Detail has a valid Invoice else the Due date will not change
            if (this.InvoiceNumber.Length > 0)
            {
                //Get the organization unit credit term value
                strCreditTerm = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData(BusinessContext, this.OrganizationUnitId).DefaultCreditTerms;
                if (OrderMaster != null)
                {
                    if (OrderMaster.BillToCustomer != null)
                    {
                        if (OrderMaster.BillToCustomer.CreditInfoList != null)
                        {
                            customerCreditInfoList = OrderMaster.BillToCustomer.CreditInfoList;
                            if (customerCreditInfoList.Count > 0)
                            {
                                //By default it will be the first one in the collection
                                if (customerCreditInfoList[0].CreditTermsCode.Length > 0)
                                {
                                    //Get the customer's credit term 
                                    strCustomerCreditTerms = customerCreditInfoList[0].CreditTermsCode;
                                }
                            }
                        }
                    }
                }

                // If the customer has no credit terms, the organization unit default is used
                // instead.
                if (strCustomerCreditTerms.Length == 0)
                {
                    //If customer does not have the credit term value then use the organization unit term value
                    strCustomerCreditTerms = strCreditTerm;
                }
                if (strCustomerCreditTerms.Length > 0)
                {
                    //From the options column for the APP Code option the number of days can be retrieved
                    cachedApplicationCode = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(BusinessContext, "CUS", "CREDIT_TERMS", strCustomerCreditTerms);

                    if (cachedApplicationCode != null)
                    {
                        // If the terms code, its cached entry or a numeric Option1 is missing,
                        // iDays stays 0 and the due date equals the invoice date.
                        if (int.TryParse(cachedApplicationCode.Option1, out iDays))
                        {
                        }
                    }
                }
                //Set the due date to the no of days eg: 2ANN 30 would give 30 as the no of days
                dt = this.InvoiceDate.AddDays(iDays);
            }

            //Update the Due Date now based on the DateTime day with min value or a valud date time 
            if (dt > DateTime.MinValue)
            {
                this.DueDate = dt;
            }
        }
        
        public virtual DateTime GetTransferOrderDate()
        {
            DateTime transerDate = Global.App.ServerDateTime.Date;
            //If OpenBatch is Adjustment, take batch date to show in transfer date
            if (null != this.CurrentOpenBatchInfo && this.CurrentOpenBatchInfo.BatchTypeCode.ToUpper() == "ADJUSTMENT")
            {
                transerDate = this.CurrentOpenBatchInfo.BatchDate;
            }
            return transerDate;
        }

        public override bool ValidateCancellationDate()
        {
            DateTime cancellationDate = new DateTime();
            // The sale date is the TransactionDate of the first AR transaction of type "4" for
            // this line; if there is none it is DateTime.MinValue, so the sale-date checks below
            // can never fail.
            DateTime orderSaleDate = this.OrderMaster.Transactions.Where(a => ((ARTransaction)a).OrderLineNumber == this.OrderLineNumber && TIMSS.Common.Utilities.StringsEqual(((ARTransaction)a).TransactionTypeCode, "4")).Select(a => ((ARTransaction)a).TransactionDate).FirstOrDefault();
                        
            //do not change anything for already cancelled lines.
            if ( TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode, "P"))
            {
                return true;
            }

            //Get the system date as the cancellation date.
            cancellationDate = Global.App.ServerDateTime.Date;

            //Fix for FND the orderdate and sales date is same for all lines issue
            //if sourcesystem is Launchpad then exclude fundraising lines from this check as the the cancellation dates is same 
            //as order date
            if ((TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "FND") || this.OrderMaster.OverrideTransactionDateWithSaleDate) && 
                cancellationDate < orderSaleDate) cancellationDate = orderSaleDate;

            //If OpenBatch is Adjustment, take batch date to showin cancellation date.
            if (null != this.CurrentOpenBatchInfo)
            {
                // An open adjustment batch replaces the cancellation date with the batch date,
                // even if that is earlier than the sale-date adjustment above.
                if (TIMSS.Common.Utilities.StringsEqual(this.CurrentOpenBatchInfo.BatchTypeCode.ToUpper() , "ADJUSTMENT"))
                {
                    cancellationDate = this.CurrentOpenBatchInfo.BatchDate;
                }
            }
            
            //Validate the cancellation date to be after the OrderMaster.Order.Sales date, the InvoiceDate, the OrderDate and the GLCLoseDate.
            this.ValidationIssues.Assert(false, new IssueBase("CANCELLATIONDATE_BEFORE_GLCLOSEDATE_ISSUE", this, null, null));
            // All four issues are cleared first, so an issue raised by an earlier call does not
            // stick once the date becomes valid.
            this.ValidationIssues.Assert(false, new IssueBase("CANCELLATIONDATE_BEFORE_SALEDATE_ISSUE", this, null, null));
            this.ValidationIssues.Assert(false, new IssueBase("CANCELLATIONDATE_BEFORE_ORDERDATE_ISSUE", this, null, null));
            this.ValidationIssues.Assert(false, new IssueBase("CANCELLATIONDATE_BEFORE_INVOICEDATE_ISSUE", this, null, null));

            // The checks are exclusive in this order, so only the first failing rule raises an
            // issue. The GL close date itself counts as closed, so a cancellation on that date is
            // rejected.
            if (cancellationDate <= CachedApplicationOrganization.GetCachedData(BusinessContext)[0].GLCloseDate)
            {
                this.ValidationIssues.Assert(true, new IssueBase("CANCELLATIONDATE_BEFORE_GLCLOSEDATE_ISSUE", this, null, null));
            }
            else if (cancellationDate < orderSaleDate)
            {
                this.ValidationIssues.Assert(true, new IssueBase("CANCELLATIONDATE_BEFORE_SALEDATE_ISSUE", this, null, null));
            }
            else if (cancellationDate < this.OrderDate)
            {
                this.ValidationIssues.Assert(true, new IssueBase("CANCELLATIONDATE_BEFORE_ORDERDATE_ISSUE", this, null, null));
            }
            else if (cancellationDate < this.InvoiceDate)
            {
                this.ValidationIssues.Assert(true, new IssueBase("CANCELLATIONDATE_BEFORE_INVOICEDATE_ISSUE", this, null, null));
            }

            // The return value re-tests all four conditions, so it agrees with the issues raised
            // above.
            return !(cancellationDate <= CachedApplicationOrganization.GetCachedData(BusinessContext)[0].GLCloseDate || cancellationDate < orderSaleDate || cancellationDate < this.OrderDate || cancellationDate < this.InvoiceDate);
        }        

        /// <summary>
        /// Gets the effective date for cancellation. For ADJ batch, this should be batch date
        /// </summary>
        protected virtual DateTime GetEffectiveDateForCancellation()
        {
            //If OpenBatch is Adjustment, take batch date to showin cancellation date.
            return (this.CurrentOpenBatchInfo != null && this.CurrentOpenBatchInfo.BatchTypeCode == "ADJUSTMENT") ?
                this.CurrentOpenBatchInfo.BatchDate :
                Global.ServerDateTime.Date;
        }

        /// <summary>
        /// Cancels fee match with Line's exact product and rate
        /// </summary>
        /// <param name="oCancelFee">The cancel fee.</param>
        /// <param name="Currency">The currency.</param>
        protected virtual bool IsCancelFeeMatchFound(ProductCancelFee oCancelFee, String Currency)
        {
            Boolean blnCancelFeeMatchFound = false;
            DateTime localCancellationDate = GetEffectiveDateForCancellation();

            // A fee matches on the product, the rate structure, the rate code and the currency,
            // and the effective date must fall inside its begin and end dates. An end date of
            // MinValue means the fee never expires.
            if (oCancelFee != null && this.ProductId == oCancelFee.ProductId && TIMSS.Common.Utilities.StringsEqual(this.RateStructure, oCancelFee.RateStructure) && TIMSS.Common.Utilities.StringsEqual(this.RateCode, oCancelFee.RateCode)
                && TIMSS.Common.Utilities.StringsEqual(Currency, oCancelFee.CurrencyCode)
                && localCancellationDate >= oCancelFee.EffectiveBeginDate && (localCancellationDate <= oCancelFee.EffectiveEndDate || oCancelFee.EffectiveEndDate == DateTime.MinValue))
            {
                blnCancelFeeMatchFound = true;
            }

            return blnCancelFeeMatchFound;
        }

        protected virtual decimal GetCancellationFeeFromSchedule(ProductCancelFee oCancelFee, DateTime dtForComparison)
        {
            decimal decCancelFee = 0;
            Int64 basisForDifference = 0;

            if(oCancelFee != null)
            {
                switch (oCancelFee.ScheduleInfo.CancelFeeBasisCode)
                {
                    case "SUB_ISSUE_DATE":

                        // Calculate the difference in terms of number of Days
                        if(TIMSS.Common.Utilities.StringsEqual(oCancelFee.ScheduleInfo.CancelFeeBasisUnitCode, "DAY"))
                        {
                            // DAY uses the absolute difference, so the direction from the issue
                            // date does not matter.
                            basisForDifference = Math.Abs((this.OrderAdvertisingDetail.IssueDate - dtForComparison).Days);
                        }
                        // Calculate the difference in terms of number of Months
                        else if (TIMSS.Common.Utilities.StringsEqual(oCancelFee.ScheduleInfo.CancelFeeBasisUnitCode, "MONTH"))
                        {
                            basisForDifference = MonthsBetween(dtForComparison, this.OrderAdvertisingDetail.IssueDate);
                        }

                        break;
                    case "TERM_START_DATE":

                        // Calculate the difference in terms of number of Days
                        if (TIMSS.Common.Utilities.StringsEqual(oCancelFee.ScheduleInfo.CancelFeeBasisUnitCode, "DAY"))
                        {
                            basisForDifference = Math.Abs((this.CycleBeginDate - dtForComparison).Days);
                        }
                        // Calculate the difference in terms of number of Months
                        else if (TIMSS.Common.Utilities.StringsEqual(oCancelFee.ScheduleInfo.CancelFeeBasisUnitCode, "MONTH"))
                        {
                            basisForDifference = MonthsBetween(dtForComparison, this.CycleBeginDate);
                        }

                        break;
                }

                // A difference of 0 (cancelling on the basis date itself, or an unrecognised basis
                // code or unit) skips the schedule, so the fee is 0.
                if (basisForDifference > 0)
                {
                    foreach (ProductCancelFeeScheduleDetail oScheduleDetail in oCancelFee.ScheduleInfo.ScheduleDetail)
                    {
                        // The first detail whose range holds the difference wins, so detail order
                        // matters; a MaximumUnitsToBasisDate of 0 means the range has no upper
                        // bound. Example: a difference of 20 days matches a detail of 15 to 0.
                        if (basisForDifference >= oScheduleDetail.MinimumUnitsFromBasisDate && (basisForDifference <= oScheduleDetail.MaximumUnitsToBasisDate || oScheduleDetail.MaximumUnitsToBasisDate == 0))
                        {
                            // A fixed amount takes priority over a percentage; if both are zero
                            // the matched detail yields no fee but still ends the search.
                            if (oScheduleDetail.CancelAmount > decimal.Zero)
                            {
                                //Cancellation Fee is based on dollar amounts
                                decCancelFee = oScheduleDetail.CancelAmount * this.OrderQuantity; //Compute based on the Qty ordered
                            }
                            else if (oScheduleDetail.CancelPCT > decimal.Zero)
                            {
                                //Cancellation Fee is based on percentage.
                                decCancelFee = ((oScheduleDetail.CancelPCT / 100) * this.ActualTotalAmount);
                            }
                            break;
                        }
                    }
                }
            }

            return decCancelFee;
        }

        /// <summary>
        /// Overrides Personified method to compute Cancellation Fee
        /// </summary>
        public override decimal GetCancellationFeeForLine()
        {
            decimal decCancelFee = decimal.Zero;

            DateTime localCancellationDate = GetEffectiveDateForCancellation();

            Boolean blMatchFound = false;
            Boolean blnScheduleFound = false;
            
            if (this.OrderMaster != null)
            {
                // Only the first matching fee is used, so the order of CancellationFees decides
                // which fee applies.
                foreach (ProductCancelFee oCancelFee in this.Product.CancellationFees.Expand())
                {
                    //Advertising
                    if (TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "ADV") 
                        && oCancelFee.UseScheduleIDFlag && ! string.IsNullOrEmpty(oCancelFee.ScheduleId))
                    {
                        if (IsCancelFeeMatchFound(oCancelFee, this.CurrencyCode))
                        {
                            decCancelFee = this.GetCancellationFeeFromSchedule(oCancelFee, localCancellationDate);
                            blnScheduleFound = true;
                            break;
                        }
                    }
                    else 
                    {
                        //Other subsystems
                        if(IsCancelFeeMatchFound(oCancelFee, this.CurrencyCode))
                        {
                            // The fixed amount comes first and is multiplied by the quantity. A
                            // percentage is taken from ActualExtendedAmount, whereas a schedule
                            // percentage is taken from ActualTotalAmount.
                            if (oCancelFee.CancelAmount > decimal.Zero)
                            {
                                //Cancellation Fee is based on dollar amounts
                                decCancelFee = oCancelFee.CancelAmount * this.OrderQuantity; //Compute based on the Qty ordered
                            }
                            else if (oCancelFee.CancelPct > decimal.Zero)
                            {
                                //Cancellation Fee is based on percentage.
                                decCancelFee = ((oCancelFee.CancelPct / 100) * this.ActualExtendedAmount);
                            }
                            blMatchFound = true;
                            break;
                        }
                    }
                }

                // The fallback search in base currency runs only when nothing matched in the order
                // currency, the order currency differs from the base currency, and the product is
                // not locked to a currency.
                if (!blMatchFound && !blnScheduleFound && this.OrderMaster.CurrencyCode != this.OrderMaster.BaseCurrency && string.IsNullOrEmpty(this.Product.CurrencyLockCode))
                {
                    // We havent found the Cancellation Fee in the Order's Currency.
                    // Lets search for Fee records in Base Currency
                    foreach (ProductCancelFee oCancelFee in this.Product.CancellationFees.Expand())
                    {
                        //Advertising
                        if (TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "ADV")
                            && oCancelFee.UseScheduleIDFlag && !string.IsNullOrEmpty(oCancelFee.ScheduleId))
                        {
                            if (IsCancelFeeMatchFound(oCancelFee, this.OrderMaster.BaseCurrency))
                            {
                                decCancelFee = this.GetCancellationFeeFromSchedule(oCancelFee, localCancellationDate);
                                // Convert to the Order's Currency
                                decCancelFee = decCancelFee * this.Xrate;
                                break;
                            }
                        }
                        else
                        {
                            if (IsCancelFeeMatchFound(oCancelFee, this.OrderMaster.BaseCurrency))
                            {
                                if (oCancelFee.CancelAmount > decimal.Zero)
                                {
                                    // A fixed base-currency amount is converted with Xrate before
                                    // the quantity is applied; a percentage fee is taken from
                                    // ActualExtendedAmount, which is already in the order
                                    // currency, so it is not converted.
                                    decCancelFee = (oCancelFee.CancelAmount * this.Xrate) * this.OrderQuantity;
                                }
                                else if (oCancelFee.CancelPct > decimal.Zero)
                                {
                                    decCancelFee = ((oCancelFee.CancelPct / 100) * this.ActualExtendedAmount);
                                }
                                break;
                            }
                        }
                    }
                }

                //Do the Rounding
                decCancelFee = TIMSS.Common.Currency.Round(decCancelFee, this.OrderMaster.CurrencyCode);            
            }

            // The fee is capped at the line total. Example: a fee of 150 on a line totalling 120
            // returns 120.
            if (decCancelFee > this.ActualTotalAmount)
            {
                return this.ActualTotalAmount;                    
            }
            else
            {
                return decCancelFee;
            }
        }

        protected virtual int GetPeriodForDefaultEndMask(string strDefaultEndMask, DateTime CycleBeginDate, DateTime CycleEndDate)
        {
            int lintPeriod = 0;
            switch(strDefaultEndMask)
            {
                case "1YRPLUS":
                    if(CycleBeginDate.Month == CycleEndDate.Month && CycleBeginDate.Year == CycleEndDate.Year)
                    {
                        // A cycle that begins and ends in the same month counts as one period.
                        lintPeriod = MonthsBetween(CycleBeginDate, CycleEndDate) + 1;
                    }
                    // If membership begin date is first of month then need to add 1 as month difference will return one less month
                    else if(CycleBeginDate.Day == 1)
                    {
                        lintPeriod = MonthsBetween(CycleBeginDate, CycleEndDate) + 1;
                    }
                    else
                    {
                        lintPeriod = MonthsBetween(CycleBeginDate, CycleEndDate);
                    }
                    break;
                case "1YRMINUS":
                    // With 1YRMINUS the end month is always counted as well.
                    lintPeriod = MonthsBetween(CycleBeginDate, CycleEndDate) + 1;
                    break;
                default:
                    // Example: from 15 January to 14 December the begin day is later than the end
                    // day, so the period is 11 months; from 1 January to 31 December it is 12.
                    if(CycleBeginDate.Day > CycleEndDate.Day) 
                    {
                        // If month crosses over then period is the month difference.
                        lintPeriod = MonthsBetween(CycleBeginDate, CycleEndDate);
                    }
                    else
                    {
                        // If month doesn't cross over then period is the month difference + 1.
                        lintPeriod = MonthsBetween(CycleBeginDate, CycleEndDate) + 1;
                    }
                    break;
            }
            return lintPeriod;
        }
        #endregion

        #region virtual methods
        /// <summary>
        /// This returns the share of the service period used by the cancellation date, as a
        /// fraction where 1 is the whole term. It is 0 whenever the period length is 0, and for
        /// subsystems other than MBR.
        /// </summary>
        protected virtual decimal GetFractionOfService(DateTime cancellationDate)
        {
            string strDefaultEndMask = "1YR";
            string strProrationInterval = "MONTH"; /* DEFAULT TO MONTH */
            decimal decPeriodAmount = 0;
            decimal deccalculatedFractionOfService = 0;

            decimal intTotalUnitsSinceBegin = 0;
            MembershipGroup oMemberGroup;
            ProductRateCode ProductRateCode;
            //default checking and setting of keys.
            if (this.Subsystem == "MBR" 
                && this.Product.MembershipProduct != null)
            {
                strDefaultEndMask = this.Product.MembershipProduct.DefaultEndMask;
                oMemberGroup = this.Product.MemberGroup;
                //get the application interval code for the member group that this product is using.
                //Prorating Interval = 'Member Group'.
                strProrationInterval = (!string.IsNullOrEmpty(oMemberGroup.ProrationIntervalCode)) ? oMemberGroup.ProrationIntervalCode.ToUpper() : "MONTH";
                //get the number of months or other units for this product's rate.
                ProductRateCode = this.Product.RateCodes.Expand().Find(x => x.RateCode == this.RateCode && x.RateStructure == this.RateStructure);
                decPeriodAmount = (decimal)ProductRateCode.NumberOfUnits;
            }

            intTotalUnitsSinceBegin = 0;
            switch(strProrationInterval) 
            {
                default:
                    break;
                case "DAY":
                    // Both the begin day and the cancellation day are counted. Example: a cycle of
                    // 1 to 30 June cancelled on 10 June gives 10/30.
                    intTotalUnitsSinceBegin = (decimal)(cancellationDate - this.CycleBeginDate).Days + 1; /* add 1 because cancellation day is included */
                    if (decPeriodAmount != decimal.Zero)
                    {
                        deccalculatedFractionOfService = intTotalUnitsSinceBegin / (((decimal)(this.CycleEndDate - this.CycleBeginDate).Days + 1)); /* add 1 as both days are included */
                    }
                    break;
                case "MONTH":
                    #region Month Proration
                    if ((strDefaultEndMask == "1YRPLUS") && (CycleBeginDate.Day == 1))
                    {
                        // A 1YRPLUS cycle that starts on the 1st is handled as a plain year.
                        strDefaultEndMask = "1YR";
                    }
                    decPeriodAmount = (decimal) GetPeriodForDefaultEndMask(strDefaultEndMask,CycleBeginDate,CycleEndDate);
                    // Months already used are rounded up when more than 15 days into the month.
                    // Example: a cycle beginning 1 March and cancelled on 20 May counts as two
                    // months plus one.
                    intTotalUnitsSinceBegin = (decimal)MonthsBetween(cancellationDate, CycleBeginDate);                    

                    if(CycleBeginDate.Month == cancellationDate.Month && CycleBeginDate.Year == cancellationDate.Year)
                    {
                        if((cancellationDate - CycleBeginDate).Days > 15)
                        {
                            intTotalUnitsSinceBegin = intTotalUnitsSinceBegin + 1;
                        }
                    }
                    else if(cancellationDate.Day > 15 && cancellationDate.Day - CycleBeginDate.Day >= 15)
                    {
                        intTotalUnitsSinceBegin = intTotalUnitsSinceBegin + 1;
                    }

                    deccalculatedFractionOfService = (intTotalUnitsSinceBegin / decPeriodAmount);

                    #endregion
                    break;
                case "YEAR":
                    #region Year Proration
                {
                    Int32 intTotalPeriodUnitCount = 1;
                    decimal deccalculatedNumberOfUnitsandServicePeriod = 0;
                    
                    deccalculatedNumberOfUnitsandServicePeriod = (decimal)(CycleEndDate - CycleBeginDate).Days + 1;
                    // The number of years is 365-day blocks rounded to the nearest whole number;
                    // 366 days counts as one year.
                    deccalculatedNumberOfUnitsandServicePeriod = System.Convert.ToInt32(deccalculatedNumberOfUnitsandServicePeriod / 365); 
                    intTotalUnitsSinceBegin = (decimal)(cancellationDate - CycleBeginDate).Days + 1;
                    // NumberOfUnits is taken as months and converted to days. Example: 12 units
                    // gives 365 days.
                    decPeriodAmount = (decPeriodAmount * 365 / 12); /* Convert decPeriodAmount to days */

                    if(decPeriodAmount != decimal.Zero)
                    {
                        deccalculatedFractionOfService = intTotalUnitsSinceBegin / decPeriodAmount; 
                    }
                    else
                    {
                        deccalculatedFractionOfService = 0;
                    }

                    // Math.Round uses banker's rounding, and the check below adds one more unit
                    // whenever the remainder is at least 0.5, which can only happen for an exact
                    // .5 that was rounded down.
                    intTotalPeriodUnitCount = System.Convert.ToInt32(Math.Round(deccalculatedFractionOfService));
                                        
                    if((deccalculatedFractionOfService - intTotalPeriodUnitCount) >= 0.5m)
                    { 
                        deccalculatedFractionOfService = intTotalPeriodUnitCount + 1;
                    }
                    else
                    {
                        deccalculatedFractionOfService = intTotalPeriodUnitCount;
                    }


                    // If there are multiple years, devide by number of years.
                    if (deccalculatedNumberOfUnitsandServicePeriod > 1 && deccalculatedFractionOfService > 0)
                    {
                        // For a multi-year cycle the whole units used are divided by the number of
                        // years.
                        deccalculatedFractionOfService = deccalculatedFractionOfService / deccalculatedNumberOfUnitsandServicePeriod;
                    }

                    break;
                }
                    #endregion
            }

            if(decPeriodAmount == 0)
            {
                deccalculatedFractionOfService = decimal.Zero;
            }


            return deccalculatedFractionOfService;
        }

        protected virtual decimal GetFractionOfServiceForSUB(DateTime cancellationDate)
        {
            decimal deccalculatedFractionOfService = decimal.Zero;

            //Rev Recog method is ISSUE
            if (TIMSS.Common.Utilities.StringsEqual(this.GetProductAccountForDate(cancellationDate).RevenueRecogMethodCode, "ISSUE"))
            {
                decimal intFulfilledIssues;
                decimal intSubIssues;
                // Both the start and end issue are counted; a span of 0 is later treated as 1, so
                // it cannot divide by zero.
                intSubIssues = (decimal)((this.EndIssue - this.StartIssue) + 1); /* add 1 as both issues included */

                intFulfilledIssues = new decimal();
                // For archived issues the line counts as fully served; otherwise only fulfilments
                // dated on or before the cancellation date count.
                if (this.IssuesArchivedFlag)
                {
                    if (intSubIssues == decimal.Zero)
                    {
                        intFulfilledIssues = 1;
                    }
                    else
                    {
                        intFulfilledIssues = intSubIssues;
                    }
                }
                else
                {
                    foreach (SubscriptionIssueFulfillment oFulfillment in this.SubscriptionIssueFulfillments.Expand())
                    {
                        if (oFulfillment.IssueDate <= cancellationDate)
                        {
                            intFulfilledIssues = intFulfilledIssues + 1;
                        }
                    }
                }

                if (intSubIssues == decimal.Zero)
                    intSubIssues = 1;

                deccalculatedFractionOfService = intFulfilledIssues / intSubIssues;
            }
            else
            {
                deccalculatedFractionOfService = GetFractionOfService(cancellationDate);
            }   

            return deccalculatedFractionOfService;
        }

        public override decimal GetFractionOfServiceForCancellation(DateTime cancellationDate)
        {
            decimal deccalculatedFractionOfService = decimal.Zero;

            // Only MBR and SUB compute a fraction; every other subsystem returns 0.
            switch (this.Subsystem)
            {
                case "MBR":
                    deccalculatedFractionOfService = GetFractionOfService(cancellationDate);
                    break;
                case "SUB":
                    deccalculatedFractionOfService = GetFractionOfServiceForSUB(cancellationDate);
                    break;
            }

            return deccalculatedFractionOfService;
        }
        #endregion

        #region  SetBinding hack to allow update during Cancelation Processing
        /// <summary>
        /// Sets the fulfill date of the order line.
        /// </summary>
        /// <param name="fulfillDate"></param>
        public override void SetFulfillDate(DateTime fulfillDate)
        {
            bool originalReadOnlyFlag;

            originalReadOnlyFlag = this.Schema["FulfillDate"].IsReadOnly.OnUpdate;
            // FulfillDate is normally read-only on update, so it is unlocked just for this
            // assignment and its earlier setting is then restored. If the assignment throws, the
            // field stays unlocked.
            this.Schema["FulfillDate"].IsReadOnly.OnUpdate = false;

            this.FulfillDate = fulfillDate;
            this.Schema["FulfillDate"].IsReadOnly.OnUpdate = originalReadOnlyFlag;
        }

        /// <summary>
        /// Sets the Line Status date of the order line.
        /// </summary>
        /// <param name="statusDate"></param>
        public override void SetLineStatusDate(DateTime statusDate)
        {
            bool originalReadOnlyFlag;
            originalReadOnlyFlag = this.Schema["LineStatusDate"].IsReadOnly.OnUpdate;
            // LineStatusDate is unlocked the same way as FulfillDate above, and its earlier
            // read-only setting is restored afterwards.
            this.Schema["LineStatusDate"].IsReadOnly.OnUpdate = false;
            this.LineStatusDate = statusDate;
            this.Schema["LineStatusDate"].IsReadOnly.OnUpdate = originalReadOnlyFlag;
        }
        #endregion

        #region Renewal transfer
        /// <summary>
        /// Checks if the line can be transferred to Digital
        /// </summary>
        /// <returns>True - Can be transferred, False - Cannot be transferred.</returns>
        public override bool CanTransferSubscriptionToDigital
        {
            get
            {
                //False by default
                bool canTransfer = false;
                
                //Check if the the order line can be transferred
                if (IsTransferable(true))
                {
                    canTransfer = IsRelatedAlternateProductExists(true);
                }

                return canTransfer;
            }
        }

        /// <summary>
        /// Checks if the line can be transferred to Print
        /// </summary>
        /// <returns>True - Can be transferred, False - Cannot be transferred.</returns>
        public override bool CanTransferSubscriptionToPrint
        {
            get
            {
                //False by default
                bool canTransfer = false;
                
                //Check if the the order line can be transferred
                if (IsTransferable(false))
                {
                    canTransfer = IsRelatedAlternateProductExists(false);
                }

                return canTransfer;
            }
        }
        #endregion
    }
    #endregion
}
