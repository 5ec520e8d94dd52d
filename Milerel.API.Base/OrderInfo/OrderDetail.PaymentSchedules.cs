using System;
using System.Collections.Generic;
using System.Linq;
using Milerel.API.Core;
using Milerel.API.Generated;
using TIMSS.Common;
using TIMSS.Client.Implementation;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using System.Collections;

namespace Milerel.API.Base.OrderInfo
{
    public partial class OrderDetail : Milerel.API.Generated.OrderInfo.OrderDetail
    {
        #region Methods
        /// <summary>
        /// Override of this method has been done to manage payment schedule.
        /// If the schedule period is 0 and the pay frequency is manual, the manual schedule is recreated.
        /// If schedule period value is greater than 0, it recreates payment schedule on the base of pay frequency.
        /// </summary>
        /// <param name="Frequency"></param>
        /// <param name="ScheduleStartDate"></param>
        /// <param name="SchedulePeriod"></param>
        public override void CreatePaymentSchedule(string Frequency, DateTime ScheduleStartDate, int SchedulePeriod)
        {
            int k = 0;
            int intScheduleMonths = 0;
            DateTime dtMonthlySchedule = DateTime.MinValue;
            decimal dcSchedulePercent = 0M;
            decimal dcRoundedMonthSched = 0M;
            decimal dcRoundedMonthPerSched = 0M;
            decimal dcTotalPercent = 100M;
            decimal dcScheduleActualFirstAmount = 0M;
            decimal dcScheduleFirstAmount = 0M;
            decimal dcRemainingPercent = 0M;
            decimal dcScheduleRounding = 0M;
            decimal dcScheduleActualRounding = 0M;
            int intPayPeriod = 0;

            try
            {
                // the schedule is flagged as forced while it is being recreated
                IsScheduleForced = true;

                // Removing the issue is only needed for rows that already exist. New objects are
                // skipped.
                if (!this.IsNewObjectFlag)
                {
                    //If Issue Exists - Remove it.
                    ValidationIssues.Remove(IssueBase.GetIssueKey(ValidateEnums.ValidationKeyName.ORD_INVALID_PAY_FREQUENCY_ISSUE.ToString(), this));
                }

                if (!SetPayFrequencyCode(Frequency))
                {
                    return;
                }

                if (BaseTotalAmount == decimal.Zero || !this.CanEditPaymentSchedule)
                {
                    return;
                }
                // A processed schedule changed to Immediate is kept and handled as a partial
                // payment instead of being rebuilt.
                if (IsPaymentScheduleProcessed() && PayFrequencyCode == PayFrequency.Immediate)
                {
                    CreatePaymentScheduleForPartialPaidLine();
                    return;
                }
                // For any other updates, remove existing schedule and create a new one
                ((BusinessObjectCollection)PaymentSchedules).RemoveAll();
            }
            finally
            {
                // The flag is reset even when the method returns early or throws.
                IsScheduleForced = false;
            }

            if (SchedulePeriod > 0)
            {
                intPayPeriod = SchedulePeriod;
            }
            else
            {
                // DeterminePeriodsForSchedule also sets ScheduleStartDate, which is then used when
                // no start date is passed in.
                intPayPeriod = DeterminePeriodsForSchedule();
                SchedulePeriod = intPayPeriod;
            }

            intScheduleMonths = GetFrequencyInMonths(Frequency);

            k = 0;

            if (ScheduleStartDate == DateTime.MinValue)
            {
                ScheduleStartDate = this.ScheduleStartDate;
            }

            // A period of 0 means Immediate or Manual. Only Manual is rebuilt here; any other
            // zero-period frequency leaves no schedule.
            if (SchedulePeriod == 0)
            {
                //Recreate the schedule in full if the pay frequency is manual.
                if (Utilities.StringsEqual(PayFrequencyCode, PayFrequency.Manual))
                {
                    RecreateMannualSchedule();
                    // When the manual schedule has a single installment, that installment moves to
                    // the requested start date.
                    if (PaymentSchedules.Count == 1)
                    {
                        PaymentSchedules[0].DueDate = ScheduleStartDate;
                    }
                }
            }
            else
            {
                //fully remaining dcAmount to be scheduled
                decimal dcTotalToBeScheduledAmount = ActualTotalAmount;
                // The base-currency total is the line amount divided by the exchange rate, so
                // Xrate must be non-zero.
                decimal dcTotalToBeScheduledBaseAmount = dcTotalToBeScheduledAmount / Xrate;

                // Each installment is the remaining amount divided by the period count and rounded
                // to the currency. For example, 100.00 over 3 periods gives 33.33 per installment.
                dcRoundedMonthSched = Currency.Round((dcTotalToBeScheduledAmount - dcScheduleActualFirstAmount) / intPayPeriod, CurrencyCode); //create payment schedule for specified number of months
                dcRoundedMonthPerSched = Currency.Round((dcTotalToBeScheduledBaseAmount - dcScheduleFirstAmount) / intPayPeriod, CurrencyCode); //create payment schedule for specified number of months
                // This is the cents lost by rounding, and it is added to the last installment
                // later. For example, 100.00 - 33.33*3 leaves 0.01, so the last installment
                // becomes 33.34.
                dcScheduleRounding = dcTotalToBeScheduledAmount - dcScheduleActualFirstAmount - (Currency.Round((dcTotalToBeScheduledAmount - dcScheduleActualFirstAmount) / intPayPeriod, CurrencyCode) * intPayPeriod); //rounding amount to be added to last line
                dcScheduleActualRounding = dcTotalToBeScheduledBaseAmount - dcScheduleFirstAmount - (Currency.Round((dcTotalToBeScheduledBaseAmount - dcScheduleFirstAmount) / intPayPeriod, CurrencyCode) * intPayPeriod); //rounding amount to be added to last line

                // The installment's share of the whole, rounded. For example, 33.33 out of 100.00
                // gives 33.33 percent. The last installment picks up the leftover percentage
                // computed on the next line.
                dcSchedulePercent = Currency.Round(dcTotalPercent * dcRoundedMonthSched / (dcTotalToBeScheduledAmount - dcScheduleActualFirstAmount), CurrencyCode);
                // This is the percentage left over after every installment gets dcSchedulePercent.
                // For example, 100 - 3*33.33 leaves 0.01, which goes onto the last installment.
                dcRemainingPercent = Currency.Round(dcTotalPercent - (intPayPeriod * dcSchedulePercent), CurrencyCode);


                dtMonthlySchedule = ScheduleStartDate;
                // This makes SchedulePeriod installments, numbered k = 0 to SchedulePeriod-1. The
                // first one is due on the start date.
                while (k <= (SchedulePeriod - 1))
                {
                    if (k > 0)
                    {
                        switch (Frequency)
                        {
                            case "WEEKLY":
                                // Weekly dates are counted from the start date, not from the
                                // previous installment, so errors do not build up. The step is
                                // intScheduleMonths*7 days per period.
                                dtMonthlySchedule = ScheduleStartDate.AddDays(intScheduleMonths * k * 7);
                                break;
                            case "FIXEDAMT":
                                // For FIXEDAMT the date moves forward one month from the previous
                                // installment rather than from the start date.
                                dtMonthlySchedule = dtMonthlySchedule.AddMonths(1);
                                break;

                            default:
                                // Other frequencies add intScheduleMonths*k months to the start
                                // date. Counting from the start keeps month-end days from
                                // drifting. For example, Jan 31 becomes Feb 28/29 and then Mar 31,
                                // instead of Mar 28.
                                dtMonthlySchedule = ScheduleStartDate.AddMonths(intScheduleMonths * k);
                                break;
                        }

                    }
                    OrderPaymentSchedule objSchedule = (Milerel.API.Base.OrderInfo.OrderPaymentSchedule)base.PaymentSchedules.Add();
                    objSchedule.OrderNumber = this.OrderNumber;
                    objSchedule.OrderLineNumber = this.OrderLineNumber;
                    objSchedule.OrderPaymentScheduleNumber = Global.NextNumber(BusinessContext, "ORDER_PAYMENT_SCHEDULE", "ORDER_PAYMENT_SCHEDULE_NO");
                    objSchedule.OrderPaymentScheduleSequence = 0;
                    objSchedule.DueDate = dtMonthlySchedule;
                    if (k == 0 && dcScheduleActualFirstAmount > decimal.Zero)
                    {
                        objSchedule.PercentageDue = Currency.Round((dcScheduleActualFirstAmount * 100) / ActualTotalAmount, CurrencyCode);
                        objSchedule.ActualDueAmount = dcScheduleActualFirstAmount;
                        objSchedule.DueAmount = dcScheduleFirstAmount;
                    }
                    else
                    {
                        objSchedule.PercentageDue = dcSchedulePercent;
                        objSchedule.ActualDueAmount = dcRoundedMonthSched;
                        objSchedule.DueAmount = dcRoundedMonthPerSched;
                    }

                    objSchedule.CurrencyCode = this.CurrencyCode;
                    objSchedule.PaymentStatusCode = PaymentScheduleStatus.PENDING;
                    k += 1;

                    // When the frequency maps to zero months, only one installment is made,
                    // whatever SchedulePeriod says.
                    if (intScheduleMonths == 0) // Fixed Amount
                        break;
                }//end of while

                // At least one installment always exists here, because the loop runs at least once
                // whenever SchedulePeriod is greater than 0.
                OrderPaymentSchedule lastSchedule = (Milerel.API.Base.OrderInfo.OrderPaymentSchedule)base.PaymentSchedules[base.PaymentSchedules.Count - 1];
                lastSchedule.PercentageDue = lastSchedule.PercentageDue + Math.Round(dcRemainingPercent, 3);
                // The last installment's amount is replaced with the regular amount plus the
                // rounding remainder, so the installments add up exactly to the line total.
                lastSchedule.ActualDueAmount = Currency.Round(dcRoundedMonthSched + dcScheduleRounding, CurrencyCode);
                lastSchedule.DueAmount = Currency.Round(dcRoundedMonthPerSched + dcScheduleActualRounding, CurrencyCode);

                //now write off and paid items based on the pending items in DB that are not paid or written off yet
                if ((PaidAmount > decimal.Zero || (LineWriteOffAmount * decimal.MinusOne) > decimal.Zero) && base.PaymentSchedules.Count > 0)
                {
                    UpdateScheduleStatusForPaidAndWritOff();
                }
            }

        }

        /// <summary>
        /// This function has been added specifically to manage scenarios such as adding new line, swap, free etc.
        /// It checks conditions for payment schedule to recreated and manages things accordingly.
        /// </summary>
        /// <returns></returns>
        public override bool ValidateAndUpdatePaymentSchedule()
        {
            // This flag stays set while the schedule is rebuilt. It is not reset in a finally
            // block, so an exception leaves it true.
            IsUpdatingPaymentScheduleAutomatically = true;

            if (PayFrequency.Manual.Equals(PayFrequencyCode))
            {
                RecreateMannualSchedule();
            }
            else if (PayFrequency.XBT_Schedule.EqualsIgnoreCase(PayFrequencyCode))
            {
                DistributeXBTPaymentSchedule();
            }
            else if (FunctionalAreaCode.FND.EqualsIgnoreCase(Subsystem) && ProductType.PLEDGE.EqualsIgnoreCase(ProductTypeCode) &&
                FulfillStatus.PLEDGE_WRITTEN_OFF.EqualsIgnoreCase(FulfillStatusCode) && this.PaymentSchedules.Count > 0)
            {
                //Remove the payment schedules when the pledge has been written off
                RemovePaymentSchedule();
            }
            else
            {
                //Assign the schedule based on the percentages before the change was made.
                //This only works if the previous schedule is there, else it is skipped
                SortedList scheduleInfo = GetPreviousDueDatesAndPercentages();
                if (scheduleInfo != null)
                {
                    int iScheduleCount = 0;
                    DateTime dtStartDate = DateTime.MinValue;
                    // The earliest entry sets the start date, because keys begin with the due date
                    // in yyyyMMdd form.
                    Tuple<decimal, DateTime> kvp = (Tuple<decimal, DateTime>)scheduleInfo.GetByIndex(0);
                    if (Subsystem.InArray(new string[] { FunctionalAreaCode.MBR, FunctionalAreaCode.SUB }))
                    {//overwrite the schedule count and start date if the cycle is being overwritten and membership or subscription functionality area
                        if (get_IsPropertyValueChanged("CycleBeginDate") || get_IsPropertyValueChanged("CycleEndDate"))
                        {
                            iScheduleCount = DeterminePeriodsForSchedule();
                            dtStartDate = ScheduleStartDate;
                        }//else do nothing and just recreate the schedule
                        else
                        {
                            iScheduleCount = scheduleInfo.Count;
                            dtStartDate = kvp.Item2;
                        }
                    }
                    else
                    {
                        iScheduleCount = scheduleInfo.Count;
                        if (PayFrequency.Quarterly.EqualsIgnoreCase(PayFrequencyCode))
                        {
                            // The old installment count is divided by 4 and rounded up. For
                            // example, 12 becomes 3 and 13 becomes 4.
                            iScheduleCount = iScheduleCount / 4 + (iScheduleCount % 4 == 0 ? 0 : 1);
                        }
                        else if (PayFrequency.SemiAnnual.EqualsIgnoreCase(PayFrequencyCode))
                        {
                            // The old installment count is divided by 2 and rounded up. For
                            // example, 5 becomes 3.
                            iScheduleCount = iScheduleCount / 2 + (iScheduleCount % 2 == 0 ? 0 : 1);
                        }
                        dtStartDate = kvp.Item2;
                    }
                    CreatePaymentSchedule(PayFrequencyCode, dtStartDate, iScheduleCount);
                }
                // Create payment schedule only when its id a new object and old order exists. Earlier code was creating schedule
                // for every subscription order line due to below condition. So adding condition for new object also.
                else if (this.IsNewObjectFlag && PreservedOrderData != null)
                {
                    //check whether we need to create payment schedule for the line level.
                    //this is for the new orders, since MBR orders do NOT get loaded immediately to calculate the schedule at the line level
                    //when membership is added the pad is calculated at the line level and we need to create a schedule for the duespad
                    if (((Subsystem.EqualsIgnoreCase(FunctionalAreaCode.FND) && ProductType.PLEDGE.EqualsIgnoreCase(ProductTypeCode)) ||
                        (Subsystem.InArray(new string[] { FunctionalAreaCode.MBR, FunctionalAreaCode.SUB }) && RateCodeItem.PayFrequencyCode.EqualsIgnoreCase(PayFrequency.Monthy) &&
                        this._IsLineDirty == true)) && Convert.ToDecimal(GetOriginalValue("BaseTotalAmount")) == decimal.Zero && BaseTotalAmount != decimal.Zero)
                    {
                        string sPayFreq = "";
                        int iPayPeriod = 0;
                        //Membership and subscription are part of the condition otherwise it will have issues in determining the periods for the schedule
                        if (Subsystem.InArray(new string[] { FunctionalAreaCode.MBR, FunctionalAreaCode.SUB }))
                            sPayFreq = PayFrequency.Monthy;
                        else
                            sPayFreq = GetPayFrequencyforPledge();
                        iPayPeriod = DeterminePeriodsForSchedule(sPayFreq);
                        CreatePaymentSchedule(sPayFreq, CycleBeginDate, iPayPeriod);
                    } //this is XBT specific
                    if (FunctionalAreaCode.XBT.EqualsIgnoreCase(Subsystem) && Product.PaymentSchedules.Expand().Count > 0 &&
                     (decimal)GetOriginalValue("BaseTotalAmount") == decimal.Zero && BaseTotalAmount != decimal.Zero)
                    {
                        DistributeXBTPaymentSchedule();
                    }
                }
            }//end of else condition of pay frequency if
            // Installments with a zero amount are removed, iterating backwards so the indexes stay
            // valid during removal.
            if (PaymentSchedules.Count > 0)
            {
                //loop through the entire collection and then remove all the payment schedules that do not have a due amount
                for (int i = PaymentSchedules.Count - 1; i >= 0; i += -1)
                {
                    if (PaymentSchedules[i].ActualDueAmount == decimal.Zero)
                    {
                        PaymentSchedules.RemoveAt(i);
                    }
                }
            }
            IsUpdatingPaymentScheduleAutomatically = false;

            return true;
        }

        /// <summary>
        /// This method has been added to implment the logic for schedule distribution if related conditions are meet.
        /// </summary>
        public virtual void DistributeXBTPaymentSchedule()
        {
            if (this.PaymentSchedules.Expand().Count > 0)
                ((BusinessObjectCollection)this.PaymentSchedules).RemoveAll();
            CreateExhibitionPaymentSchedule();
            //now write off and paid items based on the pending items in DB that are not paid or written off yet
            UpdateScheduleStatusForPaidAndWritOff();
        }

        /// <summary>
        /// This method has been added to recreate manual schedule. 
        /// It first gets previous due date and creates new dates based on those dates. 
        /// Also check for paid amount and write off and process accordingly.
        /// </summary>
        public virtual void RecreateMannualSchedule()
        {
            // The previous percentages and dates are reused. If there is no schedule, at most one
            // PAID installment is made for the amount already paid.
            if ((PaymentSchedules).Expand().Count > 0)
            {
                SortedList scheduleDueDatesAndPercentages = GetPreviousDueDatesAndPercentages();
                if (scheduleDueDatesAndPercentages != null)
                {
                    CreateManualSchedules(scheduleDueDatesAndPercentages);

                    if ((PaidAmount > decimal.Zero || (LineWriteOffAmount * decimal.MinusOne) > decimal.Zero) && base.PaymentSchedules.Count > 0)
                    {
                        UpdateScheduleStatusForPaidAndWritOff();
                    }
                }
            }
            else if (PaymentSchedules.Count == 0 && Utilities.StringsEqual(PayFrequencyCode, PayFrequency.Manual))
            {
                decimal amountPaid = decimal.Zero;
                // The paid amount is capped at the line total. A paid amount exactly equal to the
                // total matches neither branch, so no installment is created.
                if (PaidAmount > decimal.Zero && PaidAmount < ActualTotalAmount)
                {
                    amountPaid = PaidAmount;
                }
                else if (this.PaidAmount > decimal.Zero && PaidAmount > ActualTotalAmount)
                {
                    amountPaid = ActualTotalAmount;
                }
                if (amountPaid > 0)
                {
                    OrderPaymentSchedule objSchedule = (Milerel.API.Base.OrderInfo.OrderPaymentSchedule)base.PaymentSchedules.Add();
                    objSchedule.OrderPaymentScheduleNumber = Global.NextNumber(this.BusinessContext, "ORDER_PAYMENT_SCHEDULE", "ORDER_PAYMENT_SCHEDULE_NO");
                    objSchedule.OrderPaymentScheduleSequence = 0;
                    objSchedule.OrderNumber = this.OrderNumber;
                    objSchedule.OrderLineNumber = this.OrderLineNumber;
                    objSchedule.ActualDueAmount = amountPaid;
                    objSchedule.DueAmount = Currency.Round((objSchedule.ActualDueAmount) / this.Xrate, this.OrderMaster.BaseCurrency);
                    objSchedule.CurrencyCode = this.CurrencyCode;
                    objSchedule.PercentageDue = Currency.Round((objSchedule.ActualDueAmount / this.ActualTotalAmount) * 100, this.CurrencyCode);
                    objSchedule.PaymentStatusCode = PaymentScheduleStatus.PAID;
                }
            }
        }

        /// <summary>
        /// This method contains the logic to manage manual schedules based on the paid amount.
        /// </summary>
        /// <param name="oScheduleInfo"></param>
        public virtual void CreateManualSchedules(SortedList oScheduleInfo)
        {
            OrderPaymentSchedule objSchedule = null;
            decimal dcTotalNewSchedAmt = decimal.Zero;

            ((BusinessObjectCollection)PaymentSchedules.Expand()).RemoveAll();

            for (int i = 0; i <= (oScheduleInfo.Count - 1); i++)
            {
                DateTime dtScheduleDate = DateTime.MinValue;
                decimal dcSchedulePercent = decimal.Zero;
                Tuple<decimal, DateTime> kvp = (Tuple<decimal, DateTime>)oScheduleInfo.GetByIndex(i);
                dcSchedulePercent = kvp.Item1;
                dtScheduleDate = kvp.Item2;
                objSchedule = (Milerel.API.Base.OrderInfo.OrderPaymentSchedule)base.PaymentSchedules.Add();
                objSchedule.OrderPaymentScheduleNumber = Global.NextNumber(this.BusinessContext, "ORDER_PAYMENT_SCHEDULE", "ORDER_PAYMENT_SCHEDULE_NO");
                objSchedule.OrderPaymentScheduleSequence = 0;//new payment schedule
                objSchedule.OrderNumber = this.OrderNumber;
                objSchedule.OrderLineNumber = this.OrderLineNumber;
                objSchedule.DueDate = dtScheduleDate;
                objSchedule.PercentageDue = dcSchedulePercent;
                // Each amount is the line total times its percentage, rounded. For example, 25% of
                // 200.00 is 50.00.
                objSchedule.ActualDueAmount = Currency.Round((this.ActualTotalAmount) * (objSchedule.PercentageDue / 100), CurrencyCode);
                objSchedule.DueAmount = Currency.Round((objSchedule.ActualDueAmount) / this.Xrate, this.OrderMaster.BaseCurrency);
                objSchedule.CurrencyCode = this.CurrencyCode;
                objSchedule.PaymentStatusCode = PaymentScheduleStatus.PENDING;
                dcTotalNewSchedAmt += objSchedule.ActualDueAmount;
            }
            if (PaymentSchedules.Count > 0)
            {
                OrderPaymentSchedule lastSchedule = (Milerel.API.Base.OrderInfo.OrderPaymentSchedule)base.PaymentSchedules[base.PaymentSchedules.Count - 1];
                // The last installment absorbs the rounding difference, so the sum matches
                // ActualTotalAmount exactly.
                lastSchedule.ActualDueAmount = Currency.Round(lastSchedule.ActualDueAmount + (this.ActualTotalAmount - dcTotalNewSchedAmt), CurrencyCode);
                lastSchedule.DueAmount = Currency.Round((lastSchedule.ActualDueAmount) / this.Xrate, this.OrderMaster.BaseCurrency);
            }
        }

        /// <summary>
        /// This method contains the logic to manage paid and write off scenario.
        /// </summary>
        public virtual void UpdateScheduleStatusForPaidAndWritOff()
        {
            OrderPaymentSchedule objSchedule = null;
            int i = 0;
            decimal schedPercent = 0;
            decimal amountPaid = decimal.Zero;
            decimal amountWrittenOff = decimal.Zero;
            Hashtable oMaxScheduleSeq = null;
            amountPaid = PaidAmount;
            // LineWriteOffAmount is stored as a negative number, so negating it gives a positive
            // amount written off.
            amountWrittenOff = LineWriteOffAmount * decimal.MinusOne;
            if (amountPaid > decimal.Zero || amountWrittenOff > decimal.Zero)
            {
                //paid
                if (amountPaid > decimal.Zero)
                {
                    // Payments are applied from the first installment onward. Whole installments
                    // are marked PAID until the payment runs out.
                    for (i = 0; i <= PaymentSchedules.Expand().Count - 1; i++)
                    {
                        if (PaymentSchedules[i].ActualDueAmount <= amountPaid)
                        {
                            PaymentSchedules[i].PaymentStatusCode = PaymentScheduleStatus.PAID;
                            if (PaymentSchedules[i].ProcessMethodCode.Length == 0)
                            {
                                PaymentSchedules[i].ProcessMethodCode = PaymentProcessMethod.NONE;
                            }
                        }
                        else if (amountPaid > decimal.Zero && PaymentSchedules[i].ActualDueAmount > amountPaid)
                        {
                            objSchedule = (Milerel.API.Base.OrderInfo.OrderPaymentSchedule)PaymentSchedules[i];
                            schedPercent = Currency.Round(((objSchedule.ActualDueAmount - amountPaid) * 100) / ActualTotalAmount, CurrencyCode);
                            // This splits off the unpaid rest as a new PENDING row before the paid
                            // part of the original is shrunk.
                            SplitSchedule(objSchedule, amountPaid, schedPercent, PaymentScheduleStatus.PENDING, ref oMaxScheduleSeq);
                            PaymentSchedules[i].ActualDueAmount = Currency.Round(amountPaid, CurrencyCode);
                            PaymentSchedules[i].PaymentStatusCode = PaymentScheduleStatus.PAID;
                            if (PaymentSchedules[i].ProcessMethodCode.Length == 0)
                            {
                                PaymentSchedules[i].ProcessMethodCode = PaymentProcessMethod.NONE;
                            }
                            PaymentSchedules[i].PercentageDue = Currency.Round((amountPaid * 100) / ActualTotalAmount, CurrencyCode);
                            break;
                        }
                        // After a split, the loop has already exited with break, so this only runs
                        // for installments that were fully paid.
                        amountPaid -= PaymentSchedules[i].ActualDueAmount;
                        if (amountPaid <= decimal.Zero)
                        {
                            break;
                        }
                    }
                }

                //write off
                UpdateScheduleStatusForWriteOff(ref oMaxScheduleSeq);
            }
        }

        /// <summary>
        /// This method contains logic to write off a due amount based on the schedule.
        /// </summary>
        /// <param name="oMaxScheduleSeq"></param>
        public virtual void UpdateScheduleStatusForWriteOff(ref Hashtable oMaxScheduleSeq)
        {
            int i = 0;
            List<BusinessObject> filteredRecords = null;
            OrderPaymentSchedule objSchedule = null;
            decimal schedPercent = 0;
            decimal amountWrittenOff = decimal.Zero;
            amountWrittenOff = LineWriteOffAmount * decimal.MinusOne;
            if (amountWrittenOff > decimal.Zero)
            {
                // always sort 
                filteredRecords = (List<BusinessObject>)((BusinessObjectCollection)PaymentSchedules.Expand()).GetSortedList("DueDate", System.ComponentModel.ListSortDirection.Ascending);
                for (i = filteredRecords.Count - 1; i >= 0; i += -1)
                {
                    objSchedule = (OrderPaymentSchedule)filteredRecords[i];
                    //go from last to first
                    if (objSchedule != null)
                    {
                        // Only PENDING installments can be written off. Paid ones are skipped.
                        if (objSchedule.PaymentStatusCode == PaymentScheduleStatus.PENDING)
                        {
                            if (objSchedule.ActualDueAmount <= amountWrittenOff)
                            {
                                objSchedule.PaymentStatusCode = PaymentScheduleStatus.WRITE_OFF;
                            }
                            else
                            {
                                schedPercent = Currency.Round(((objSchedule.ActualDueAmount - amountWrittenOff) * 100) / ActualTotalAmount, CurrencyCode);
                                // The split-off row holds the written-off part with status
                                // WRITE_OFF. The original keeps the rest as PENDING. For example,
                                // 50.00 due with 20.00 written off leaves 30.00 pending and makes
                                // a 20.00 write-off row.
                                SplitSchedule(objSchedule, (objSchedule.ActualDueAmount - amountWrittenOff), (objSchedule.PercentageDue - schedPercent), PaymentScheduleStatus.WRITE_OFF, ref oMaxScheduleSeq);
                                objSchedule.ActualDueAmount = objSchedule.ActualDueAmount - amountWrittenOff;
                                objSchedule.PaymentStatusCode = PaymentScheduleStatus.PENDING;
                                objSchedule.PercentageDue = schedPercent;
                                break;
                            }
                            amountWrittenOff -= objSchedule.ActualDueAmount;
                            if (amountWrittenOff <= decimal.Zero)
                            {
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// This method contains the logic that if a schedule is paid or written off.
        /// Then that schedule is splited based on the residual amount if required.
        /// </summary>
        /// <param name="oPmtSchedule"></param>
        /// <param name="PaidScheduleAmount"></param>
        /// <param name="SchedulePercent"></param>
        /// <param name="PaymentStatusCode"></param>
        /// <param name="oMaxScheduleSeq"></param>
        public virtual void SplitSchedule(OrderPaymentSchedule oPmtSchedule, decimal PaidScheduleAmount, decimal SchedulePercent, string PaymentStatusCode, ref Hashtable oMaxScheduleSeq)
        {
            if (oMaxScheduleSeq == null)
            {
                oMaxScheduleSeq = new Hashtable();
            }
            // The next sequence number for each schedule number is tracked across splits in one
            // pass, so every split gets a unique sequence number.
            if (!oMaxScheduleSeq.Contains(oPmtSchedule.OrderPaymentScheduleNumber))
            {
                oMaxScheduleSeq.Add(oPmtSchedule.OrderPaymentScheduleNumber, oPmtSchedule.OrderPaymentScheduleSequence + 1);
            }
            else
            {
                oMaxScheduleSeq[oPmtSchedule.OrderPaymentScheduleNumber] = (int)oMaxScheduleSeq[oPmtSchedule.OrderPaymentScheduleNumber] + 1;
            }
            // The new row holds the original amount minus PaidScheduleAmount, under the same
            // schedule number with a higher sequence number.
            AddRoundingAmountToLastLine((Milerel.API.Base.OrderInfo.OrderPaymentSchedule)base.PaymentSchedules.Add(), oPmtSchedule.OrderPaymentScheduleNumber, (int)oMaxScheduleSeq[oPmtSchedule.OrderPaymentScheduleNumber], oPmtSchedule.DueDate,
                Currency.Round(oPmtSchedule.ActualDueAmount - PaidScheduleAmount, CurrencyCode), SchedulePercent, oPmtSchedule.CurrencyCode, PaymentStatusCode);

        }
        public virtual void AddRoundingAmountToLastLine(OrderPaymentSchedule NewPaymentSchedule, long OrderPaymentScheduleNo, int OrderPaymentScheduleSeq, DateTime ScheduleDueDate, decimal ScheduleRoundingAmount,
  decimal ScheduleRoundingPercentage, string ScheduleCurrencyCode, string PaymentStatusCode)
        {
            // An empty status defaults to PENDING.
            if (string.IsNullOrEmpty(PaymentStatusCode))
            {
                PaymentStatusCode = PaymentScheduleStatus.PENDING;
            }

            NewPaymentSchedule.OrderPaymentScheduleNumber = OrderPaymentScheduleNo;
            NewPaymentSchedule.OrderPaymentScheduleSequence = OrderPaymentScheduleSeq;
            NewPaymentSchedule.OrderNumber = this.OrderNumber;
            NewPaymentSchedule.OrderLineNumber = this.OrderLineNumber;
            NewPaymentSchedule.DueDate = ScheduleDueDate;
            NewPaymentSchedule.ActualDueAmount = ScheduleRoundingAmount;
            NewPaymentSchedule.PercentageDue = ScheduleRoundingPercentage;
            NewPaymentSchedule.CurrencyCode = ScheduleCurrencyCode;
            NewPaymentSchedule.PaymentStatusCode = PaymentStatusCode;
        }

        /// <summary>
        /// Method is overridden to decide number of schedules to be generated. 
        /// </summary>
        /// <returns></returns>
        public override int DeterminePeriodsForSchedule()
        {
            return DeterminePeriodsForSchedule(PayFrequencyCode);
        }

        public override int DeterminePeriodsForSchedule(string payFrequency)
        {
            int payPeriodsForSchedule = 0;

            payPeriodsForSchedule = GetPeriodsForSchedule(payFrequency);
            // Setting the dates is a side effect of counting the periods. Callers rely on
            // ScheduleStartDate being set afterwards.
            SetScheduleStartAndEndDates();

            return payPeriodsForSchedule;
        }

        public virtual void SetScheduleStartAndEndDates()
        {
            // MTG / SUB case, schedule starts at the order date
            if (Subsystem == "MTG" ||
                    Subsystem == FunctionalAreaCode.SUB)
            {
                ScheduleStartDate = OrderDate;

                // The end date is never earlier than the order date.
                if (OrderDate > CycleEndDate)
                {
                    ScheduleEndDate = OrderDate;
                }
                else
                {
                    ScheduleEndDate = CycleEndDate;
                }
            }
            else
            {
                if (Functions.IsNullDate(this.CycleBeginDate))
                {
                    ScheduleStartDate = OrderDate;
                }
                else
                {
                    ScheduleStartDate = CycleBeginDate;
                }
                ScheduleEndDate = CycleEndDate;
            }
        }

        /// <summary>
        /// To get periods for schedule
        /// </summary>
        /// <param name="PayFreqCode"></param>
        /// <returns></returns>
        public virtual int GetPeriodsForSchedule(string PayFreqCode)
        {
            int PayPeriodsForSchedule = 0;

            //FND, Pledge and Non immediate
            if (Utilities.StringsEqual(Subsystem, FunctionalAreaCode.FND) &&
                Utilities.StringsEqual(ProductTypeCode, ProductType.PLEDGE) &&
                !Utilities.StringsEqual(PayFrequencyCode, PayFrequency.Immediate) &&
                this.IsNewObjectFlag)
            {
                // For a new pledge, the period count comes from the rate units, then from the
                // application parameter, and finally 12 for monthly.
                if (RateCodeItem != null && RateCodeItem.NumberOfUnits != 0)
                {
                    PayPeriodsForSchedule = RateCodeItem.NumberOfUnits;
                }
                else
                {
                    //The number of pay periods to use when creating a pledge payment schedule based on the pay frequency.
                    PayPeriodsForSchedule = CachedApplicationParameter.GetParameterValue<int>("FND", "DEFAULT_PLEDGE_PERIODS");
                }

                if (PayPeriodsForSchedule == 0 && Utilities.StringsEqual(PayFrequencyCode, "MONTHLY"))
                {
                    PayPeriodsForSchedule = 12;
                }
            }
            else
            {
                switch (PayFreqCode.ToUpper())
                {
                    case PayFrequency.Immediate:
                    case PayFrequency.Manual:
                    case "MANNUAL":

                        PayPeriodsForSchedule = 0;
                        break;

                    case "MONTHLY":
                        if (Utilities.StringsEqual(Subsystem, FunctionalAreaCode.MBR) || Utilities.StringsEqual(Subsystem, FunctionalAreaCode.SUB))
                        {
                            // This counts the whole months in the cycle and adds one more when
                            // part of a month is left over. For example, Jan 1 to Dec 31 is 11
                            // months, and since Dec 1 is before Dec 31 the count becomes 12.
                            PayPeriodsForSchedule = this.MonthsBetween(CycleBeginDate, CycleEndDate);
                            if (PayPeriodsForSchedule != 0)
                            {
                                if (CycleBeginDate.AddMonths(PayPeriodsForSchedule) < CycleEndDate)
                                    PayPeriodsForSchedule += 1;
                            }//else could be a renewal or re-instate when there wont be any dates between hence need to add 1 to the count.
                            else
                                PayPeriodsForSchedule += 1;
                        }
                        else
                        {
                            PayPeriodsForSchedule = 12;
                        }
                        break;

                    case "FIXEDAMT":

                        PayPeriodsForSchedule = 1;

                        break;

                    case PayFrequency.Quarterly:
                        if (Utilities.StringsEqual(Subsystem, FunctionalAreaCode.MBR) || Utilities.StringsEqual(Subsystem, FunctionalAreaCode.SUB))
                        {
                            // Quarterly uses months divided by 3, rounded up. For example, 11
                            // months gives 4 periods, and 4 is not increased because Jan 1 plus 12
                            // months is after Dec 31.
                            PayPeriodsForSchedule = (int)Math.Ceiling((double)MonthsBetween(CycleBeginDate, CycleEndDate) / 3);
                            if (PayPeriodsForSchedule != 0)
                            {
                                if (CycleBeginDate.AddMonths(PayPeriodsForSchedule * 3) < CycleEndDate)
                                    PayPeriodsForSchedule += 1;
                            }//else could be a renewal or re-instate when there wont be any dates between hence need to add 1 to the count.
                            else
                                PayPeriodsForSchedule += 1;
                        }
                        else
                        {
                            PayPeriodsForSchedule = 4;
                        }
                        break;

                    case "SCHEDULE":

                        if (Subsystem != FunctionalAreaCode.XBT)
                        {
                            PayPeriodsForSchedule = 0;
                        }
                        else
                        {
                            PayPeriodsForSchedule = Product.PaymentSchedules.Expand().Count;
                        }

                        break;

                    case "SEMI_ANNUAL":
                        if (Utilities.StringsEqual(Subsystem, FunctionalAreaCode.MBR) || Utilities.StringsEqual(Subsystem, FunctionalAreaCode.SUB))
                        {
                            PayPeriodsForSchedule = (int)Math.Ceiling((double)MonthsBetween(CycleBeginDate, CycleEndDate) / 6);
                            if (PayPeriodsForSchedule != 0)
                            {
                                if (CycleBeginDate.AddMonths(PayPeriodsForSchedule * 6) < CycleEndDate)
                                    PayPeriodsForSchedule += 1;
                            }//else could be a renewal or re-instate when there wont be any dates between hence need to add 1 to the count.
                            else
                                PayPeriodsForSchedule += 1;
                        }
                        else
                        {
                            PayPeriodsForSchedule = 2;
                        }
                        break;

                    case PayFrequency.Weekly:
                        if (Utilities.StringsEqual(Subsystem, FunctionalAreaCode.MBR) || Utilities.StringsEqual(Subsystem, FunctionalAreaCode.SUB))
                        {
                            TimeSpan range = CycleEndDate - CycleBeginDate;
                            // Days divided by 7 is integer division, so the count is already
                            // rounded down before Ceiling is applied. The check that follows adds
                            // the partial week.
                            PayPeriodsForSchedule = (int)Math.Ceiling((Math.Abs((double)range.Days)) / 7);
                            if (PayPeriodsForSchedule != 0)
                            {
                                if (CycleBeginDate.AddDays(PayPeriodsForSchedule * 7) < CycleEndDate)
                                    PayPeriodsForSchedule += 1;
                            }//else could be a renewal or re-instate when there wont be any dates between hence need to add 1 to the count.
                            else
                                PayPeriodsForSchedule += 1;
                        }
                        else
                        {
                            PayPeriodsForSchedule = 52;
                        }
                        break;
                    case PayFrequency.Yearly:
                        if (Utilities.StringsEqual(Subsystem, FunctionalAreaCode.MBR) || Utilities.StringsEqual(Subsystem, FunctionalAreaCode.SUB))
                        {
                            // This counts the difference in calendar years only. The same-year
                            // case gives 0, which then becomes 1.
                            PayPeriodsForSchedule = (int)Math.Ceiling((double)Math.Abs(CycleEndDate.Year - CycleBeginDate.Year) / 1);
                            //Check if its an renewal or a purge (if there is a date between start and end dates), else need to increment
                            //to include the renewal
                            if (PayPeriodsForSchedule != 0)
                            {
                                if (CycleBeginDate.AddYears(PayPeriodsForSchedule) < CycleEndDate)
                                    PayPeriodsForSchedule += 1;
                            }//else could be a renewal or re-instate when there wont be any dates between hence need to add 1 to the count.
                            else
                                PayPeriodsForSchedule += 1;
                        }
                        else
                        {
                            PayPeriodsForSchedule = 1;
                        }
                        break;
                    default:

                        switch (Subsystem)
                        {
                            case "MBR":
                                PayPeriodsForSchedule = RateCodeItem.NumberOfUnits;
                                break;
                            case "SUB":
                                // This batch should be by the number of issues that can be supplied
                                PayPeriodsForSchedule = (int)(this.EndIssue - this.StartIssue);
                                PayPeriodsForSchedule += 1;
                                break;
                            case "ADV":
                                PayPeriodsForSchedule = RateCodeItem.NumberOfUnits;
                                break;

                        }
                        break;

                }//end of switch statement
            }
            return PayPeriodsForSchedule;
        }//Get periods for schedule


        /// <summary>
        /// To get the previous due dates and percentages
        /// </summary>
        /// <returns></returns>
        public virtual SortedList GetPreviousDueDatesAndPercentages()
        {
            SortedList scheduleDueDatesAndPercentages = null;
            if (PaymentSchedules.Expand().Count > 0)
            {
                scheduleDueDatesAndPercentages = new SortedList();
                foreach (OrderPaymentSchedule schedule in PaymentSchedules)
                {
                    //Perform a lookup on the Due Date to see if its already existing as key. If so, perform the addition on the Percentages
                    //else insert a new entry into the SortedList. This logic is needed or else SortedList throws an exception as
                    //you cannot add items that are already there or otherwise
                    string sKey = string.Format("{0}|{1}", schedule.DueDate.ToString("yyyyMMdd"), schedule.OrderPaymentScheduleNumber);
                    Tuple<decimal, DateTime> kvp = null;
                    if (scheduleDueDatesAndPercentages.Contains(sKey))
                    {
                        kvp = (Tuple<decimal, DateTime>)scheduleDueDatesAndPercentages[sKey];
                        kvp = Tuple.Create<decimal, DateTime>(Convert.ToDecimal(kvp.Item1) + schedule.PercentageDue, schedule.DueDate);
                        scheduleDueDatesAndPercentages[sKey] = kvp;
                    }
                    else
                    {
                        kvp = Tuple.Create<decimal, DateTime>(schedule.PercentageDue, schedule.DueDate.Date);
                        scheduleDueDatesAndPercentages.Add(sKey, kvp);
                    }
                }
            }

            return scheduleDueDatesAndPercentages;
        }
        #endregion
    }
}
