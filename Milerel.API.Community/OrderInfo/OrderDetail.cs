/*
 * Extends the base order line with community-site rules for pledge and exhibition payment
 * schedules, membership end dates and proration, meeting date ranges, associate limits and
 * product-class questions. SetCycleBeginDate, SetCycleEndDate and SetRateCode call the base setter
 * first and then add date checks, draft-date alignment and proration. ComputePricing and
 * SetMembershipValues reuse the same SetCycleEndDateAsDraftDate step. Validate and OnFillComplete
 * run the base work first, then the checks and question sync here, each passing a condition with a
 * keyed issue to ValidationIssues.Assert. The private flags carry state between a setter and the
 * helpers it calls, and two hand-built SQL statements read and update attendance rows tied to this
 * order line.
 */
#region Generated Source

using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlTypes;
using System.Linq;
using System.Globalization;
using System.Text;
using Milerel.API.Base;
using Milerel.API.Base.OrderInfo;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.CommunityInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ProductInfo;
using Milerel.DataAccess;
using TIMSS.Common;
using TIMSS.Enumerations;
using TIMSS.Interfaces;
using System.Xml.Linq;
using Milerel.API.Generated.ApplicationInfo;
using System.Xml.XPath;
using OrderPaymentSchedule = Milerel.API.Generated.OrderInfo.OrderPaymentSchedule;
using GlobalDataCacheInfo = Milerel.API.Generated.GlobalDataCacheInfo;

namespace Milerel.API.Community.OrderInfo
{
    /// <summary>
    /// Overrides hooks of the base order line, so the base call paths for setters, pricing,
    /// validation, fill and command generation pass through the community rules here, before or
    /// after the base behavior.
    /// </summary>
    [Serializable]
    public class OrderDetail : Base.OrderInfo.OrderDetail
    {
        /// <summary>The names of the properties whose original values the ship-to rules compare.</summary>
        public static readonly string SHIPMASTERCUSTOMERIDProperty = "ShipMasterCustomerId", SHIPSUBCUSTOMERIDProperty = "ShipSubCustomerId",
            RATECODEProperty = "RateCode", CYCLEENDDATEProperty = "CycleEndDate";

        #region Declaration
        /// <summary>
        /// True only while a SetCycleEndDate call is running, and reset at its end.
        /// SetCycleEndDateAsDraftDate and IsCycleEndDateChangeValid read it to tell a hand-entered
        /// end date from a re-derived one.
        /// </summary>
        private bool _EndDateManuallyChanged = false;
        /// <summary>
        /// True only while ComputePricing runs. End-date changes made during pricing then skip the
        /// draft-date match in IsCycleEndDateChangeValid.
        /// </summary>
        private bool _SkipDraftDateValidation = false;
        /// <summary>
        /// Set by IsCycleEndDateChangeValid when it matches a draft date. While it is true,
        /// SetCycleEndDateAsDraftDate leaves the end date alone, and only a call with "BEGINDATE"
        /// clears it.
        /// </summary>
        private bool IsValidatingEnddate = false;

        /// <summary>
        /// Raised at the start of a proration pass in ProRateAmount and lowered again at its end
        /// for added lines.
        /// </summary>
        private bool _CanChangeUnitPrice = false;
        bool hasMBRCycleEndDateChanged = false;
        #endregion

        #region Constructors

        /// <summary>
        /// The runtime needs this constructor to deserialize a [Serializable] type; restoring state
        /// is left entirely to the base.
        /// </summary>
        public OrderDetail(System.Runtime.Serialization.SerializationInfo info,
            System.Runtime.Serialization.StreamingContext context)
            : base(info, context) { }

        public OrderDetail()
            : base() { }

        public OrderDetail(BusinessObjectCollection Container)
            : base(Container) { }

        public OrderDetail(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row) { }

        public OrderDetail(Schema Schema)
            : base(Schema) { }
        #endregion
        #region Public Properties

        /// <summary>
        /// Read by GetCommands and GetUpdateSQLForRevRecogFlag. The default DateTime.MinValue
        /// queues no attendance update, and DateTime.MaxValue drops the date limit from the update
        /// statement.
        /// </summary>
        public DateTime CancellationEffectiveDate { get; set; }

        /// <summary>
        /// Callers must set this to true, together with a CancellationEffectiveDate, before
        /// GetCommands will add the attendance update when the line moves into status "C".
        /// </summary>
        public bool UpdateAttendanceOnCancellation { get; set; }

        #endregion
        #region Public methods
        public override bool SetProductDefaults()
        {
            // The base defaults run first, so RenewToCCFlag always ends up true whatever the base
            // set, and the base result is returned unchanged.
            bool bRet = base.SetProductDefaults();
            this.RenewToCCFlag = true;

            return bRet;
        }
        public override bool IsPropertyReadOnly(string PropertyName)
        {
            // Whether the exit comments are read-only depends on the saved line status, not the
            // in-memory value, so changing the status in the same edit does not lock or unlock the
            // field; every other property follows the base rule.
            if (Utilities.StringsEqual(PropertyName, "DRATATIXExitComments"))
                return Utilities.StringInArr(Convert.ToString(get_GetOriginalPropertyValue("LineStatusCode")), new string[] { "C", "R" });
            else
                return base.IsPropertyReadOnly(PropertyName);
        }
        public override void SetScheduleStartAndEndDates()
        {
            // The campaign-driven path applies only to FND pledge lines with a positive base
            // total, when the organization unit enables the default pledge schedule and the
            // campaign has both dates set. Anything else falls through to the base computation.
            if (Subsystem == "FND" && GlobalDataCacheInfo.CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, OrganizationId, OrganizationUnitId).DRATATIXDefaultPledgePaymentSchedule
               && Utilities.StringsEqual(ProductTypeCode, "PLEDGE") && BaseTotalAmount > 0 && CampaignInfo != null && CampaignInfo.BeginDate != DateTime.MinValue
               && CampaignInfo.EndDate != DateTime.MinValue)
            {
                // Dates are derived only for new lines. Saved lines keep their stored schedule
                // dates but still go through the issue checks below.
                if (IsNewObjectFlag)
                {
                    // A campaign that begins after the order date starts the schedule at the
                    // campaign begin date. An order placed on or after the campaign begin starts
                    // the schedule at today's server date, not at the order date.
                    if (this.OrderDate < CampaignInfo.BeginDate)
                    {
                        ScheduleStartDate = CampaignInfo.BeginDate;
                    }
                    else
                        ScheduleStartDate = Global.ServerDateTime.Date;

                    // When the derived start falls after the campaign end, the end date is left as
                    // it was rather than set before the start.
                    if (ScheduleStartDate <= CampaignInfo.EndDate)
                        ScheduleEndDate = CampaignInfo.EndDate;
                }

                string issueKey;

                // True when a start date is set but falls before the campaign begin date; a
                // MinValue start never counts.
                bool cond = (ScheduleStartDate != DateTime.MinValue && ScheduleStartDate < CampaignInfo.BeginDate);
                // The campaign begin date, in short-date form, goes into the issue message.
                ValidationIssues.Assert(cond, new IssueBase("ORD_SCHEDULE_DATE_LESS_THAN_CAMP_BEGIN_DATE_ISSUE",
                    this, null, new string[] { CampaignInfo.BeginDate.ToShortDateString() }));

                // Looks up any existing after-begin warning for ScheduleStartDate by its key, so
                // it can be removed, kept or replaced below.
                issueKey = IssueBase.GetIssueKey("ORD_SCHEDULE_DATE_GREATER_THAN_CAMP_BEGIN_DATE_ISSUE", this, "ScheduleStartDate");
                IssueBase is1 = ValidationIssues[issueKey];

                // A start before the campaign begin makes the after-begin warning moot, so an
                // existing one is removed.
                if (cond && is1 != null)
                {
                    ValidationIssues.Remove(is1);
                }
                else
                {
                    // The after-begin warning is considered only when the start is past the
                    // campaign begin but earlier than today, that is, a back-dated start inside
                    // the campaign.
                    if (cond == false && ScheduleStartDate > CampaignInfo.BeginDate &&
                        (ScheduleStartDate.Date < Global.ServerDateTime.Date))
                    {
                        if (is1 != null)
                        {
                            // An existing warning that carries stored data gets a new issue only
                            // when the stored start date differs from the current one. A warning
                            // without stored data is left as it is.
                            if (is1.IsAdditionalInfoExists())
                            {
                                if (is1.GetAdditionalInfoValue<DateTime>("ScheduleStartDate") != ScheduleStartDate.Date)
                                {
                                    is1 = new IssueBase("ORD_SCHEDULE_DATE_GREATER_THAN_CAMP_BEGIN_DATE_ISSUE",
                                               this, "ScheduleStartDate", null);
                                    is1.SetAdditionalInfoValue<DateTime>("ScheduleStartDate", ScheduleStartDate.Date);
                                    ValidationIssues.Add(is1);
                                }
                            }
                        }
                        else
                        {
                            // On first occurrence the start date is stored on the issue, so a
                            // later call can tell whether the date has moved.
                            is1 = new IssueBase("ORD_SCHEDULE_DATE_GREATER_THAN_CAMP_BEGIN_DATE_ISSUE",
                                this, "ScheduleStartDate", null);
                            is1.SetAdditionalInfoValue<DateTime>("ScheduleStartDate", ScheduleStartDate.Date);
                            ValidationIssues.Add(is1);
                        }
                    }

                }
            }
            else
            {
                base.SetScheduleStartAndEndDates();
            }
        }

        public override bool SetShipCustomer(string pShipMasterCustomerID, int pShipSubCustomerID)
        {
            // Runs only when the line already had a ship-to customer and it is changing. It passes
            // a false condition to Assert for the age/gender and grade issues, keyed by this line
            // number, before the base applies the new customer. Elsewhere in this class the same
            // Assert pattern raises an issue only when the condition is true.
            if (!string.IsNullOrEmpty(ShipMasterCustomerId) && this.ShipMasterCustomerId != pShipMasterCustomerID)
            {
                ValidationIssues.Assert(false, new IssueBase("AGE_GENDER_YES_NO_ISSUE", this, this.OrderLineNumber.ToString(), null));

                ValidationIssues.Assert(false, new IssueBase("GRADE_YES_NO_ISSUE", this, this.OrderLineNumber.ToString(), null));

            }
            bool bRet = base.SetShipCustomer(pShipMasterCustomerID, pShipSubCustomerID);

            return bRet;
        }

        public override void CreateExhibitionPaymentSchedule()
        {
            ProductPaymentSchedules oProductPaymentSchedules = null;
            OrderPaymentSchedule oPaymentSchedule = null;
            Int32 i = 0;
            decimal dPaymentScheduleAmount = 0.0M;
            decimal dTotalPaymentScheduleAmount = 0.0M;
            // Running remainder of the line total. Rows with a minimum amount draw it down, and
            // percentage rows are taken against whatever remains at that point.
            decimal dExhibitionActualTotalAmount = ActualTotalAmount;

            // The product schedule is used for new lines, or for saved lines already on SCHEDULE,
            // whenever the product defines at least one schedule row; the frequency is then forced
            // to SCHEDULE.
            if ((IsNewObjectFlag || (!IsNewObjectFlag && string.Equals(PayFrequencyCode, "SCHEDULE")))
                && Product.PaymentSchedules.Expand().Count > 0)
            {

                PayFrequencyCode = "SCHEDULE";
                oProductPaymentSchedules = Product.PaymentSchedules.Expand();
            }
            // Without a product schedule, an IMMEDIATE line gets no schedule at all. Any other
            // frequency drops the existing rows and builds a generated schedule from the cycle
            // begin date.
            if (oProductPaymentSchedules == null)
            {
                if (PayFrequencyCode == "IMMEDIATE")
                {
                    return;
                }
                RemovePaymentSchedule();
                CreatePaymentSchedule(PayFrequencyCode, this.CycleBeginDate, 0);
            }
            else
            {

                // Existing rows are cleared so the product schedule rebuilds from scratch and old
                // rows do not count toward the allocated total.
                if (PaymentSchedules.Expand().Count > 0)
                    PaymentSchedules.RemoveAll();

                for (i = 0; i <= oProductPaymentSchedules.Count - 1; i++)
                {
                    // Once the rows created so far cover the line total, the remaining product
                    // rows are skipped; the loop still walks them but adds nothing.
                    if (ActualTotalAmount > dPaymentScheduleAmount)
                    {
                        //New Payment Schedule
                        oPaymentSchedule = PaymentSchedules.Add();
                        // Each new row takes the next number from the shared
                        // ORDER_PAYMENT_SCHEDULE sequence, and its own sequence starts at 0.
                        oPaymentSchedule.OrderPaymentScheduleNumber = Global.NextNumber(BusinessContext, "ORDER_PAYMENT_SCHEDULE", "ORDER_PAYMENT_SCHEDULE_NO");
                        oPaymentSchedule.OrderPaymentScheduleSequence = 0;
                        oPaymentSchedule.OrderNumber = OrderNumber;
                        oPaymentSchedule.OrderLineNumber = OrderLineNumber;
                        oPaymentSchedule.DueDate = oProductPaymentSchedules[i].DueDate;
                        // A positive minimum amount makes the row a fixed amount, capped at what
                        // is still unallocated. Without one, the product's percentage is applied
                        // to the remainder instead.
                        if (oProductPaymentSchedules[i].DRATATIXMinimumAmount > decimal.Zero)
                        {
                            if (oProductPaymentSchedules[i].DRATATIXMinimumAmount <= dExhibitionActualTotalAmount)
                            {
                                // Example: with a total of 1000 and a minimum of 250, the row is
                                // 250 due at 25.000 percent, and the remainder drops to 750.
                                oPaymentSchedule.PercentageDue = Math.Round((oProductPaymentSchedules[i].DRATATIXMinimumAmount * 100) / ActualTotalAmount, 3);
                                oPaymentSchedule.ActualDueAmount = oProductPaymentSchedules[i].DRATATIXMinimumAmount;
                            }
                            else
                            {
                                // When the minimum exceeds the remainder, the row takes all that
                                // is left. For example, 150 left of a 1000 total is stored as
                                // 15.000 percent, and the remainder becomes zero.
                                oPaymentSchedule.PercentageDue = Math.Round((dExhibitionActualTotalAmount * 100) / ActualTotalAmount, 3);
                                oPaymentSchedule.ActualDueAmount = dExhibitionActualTotalAmount;
                            }
                            dExhibitionActualTotalAmount -= oPaymentSchedule.ActualDueAmount;
                        }
                        else
                        {
                            // Percentage rows apply to the remainder, not the full total, and do
                            // not reduce it. With a total of 1000, a first minimum row of 250 and
                            // then a 40 percent row, the second row is 40 percent of 750, which is
                            // 300, stored as 30.000 percent of the total.
                            oPaymentSchedule.ActualDueAmount = Currency.Round(dExhibitionActualTotalAmount * (oProductPaymentSchedules[i].PercentageDue / 100), CurrencyCode);
                            oPaymentSchedule.PercentageDue = Math.Round((oPaymentSchedule.ActualDueAmount * 100) / ActualTotalAmount, 3);

                        }
                        // DueAmount is the line-currency amount divided by Xrate and rounded in
                        // the order's base currency.
                        oPaymentSchedule.DueAmount = Currency.Round(oPaymentSchedule.ActualDueAmount / Xrate, OrderMaster.BaseCurrency);
                        oPaymentSchedule.CurrencyCode = CurrencyCode;
                        //For only new payment schedules-Set Status as Pending

                        oPaymentSchedule.PaymentStatusCode = Enums.PamentScheduleStatus.PENDING.ToString();

                        // Allocated total, used by the coverage check at the top of the loop and
                        // by the final reconciliation.
                        dPaymentScheduleAmount += oPaymentSchedule.ActualDueAmount;
                    }

                }

                //Reset the Payment scheduls and reconcile the rounding error amounts
                if (PaymentSchedules.Count > 0)
                {
                    // The last row absorbs any difference, positive or negative, between the line
                    // total and the sum of the rows. The difference can come from rounding or from
                    // percentages that do not reach 100. Example: three rows of 333.33 on a total
                    // of 1000 add 0.01 to the last row, giving 333.34.
                    OrderPaymentSchedule xPaymentSchedule = PaymentSchedules[PaymentSchedules.Count - 1];
                    xPaymentSchedule.ActualDueAmount = Currency.Round(xPaymentSchedule.ActualDueAmount +
                        (ActualTotalAmount - dPaymentScheduleAmount), CurrencyCode);
                    xPaymentSchedule.DueAmount = Currency.Round(xPaymentSchedule.ActualDueAmount / Xrate, OrderMaster.BaseCurrency);
                }
            }
        }

        public override void Validate()
        {
            base.Validate();
            // The question sync runs before the answer check, so answers are judged against the
            // current question types and defaults it copies onto the line.
            ValidateScheduleDates();

            SynchProductClassQuestions();

            // The associate limit is checked only for MBR lines whose product is an associate type
            // other than CAC.
            if (IsAssociateProduct())
                ValidateMembershipAssociatesLimit();

            // Copies the grade into the preferences child before save, creating the child when
            // missing.
            SyncGrades();

            // Answers are checked unless the order status is "C". New lines are checked only when
            // they did not come from a transfer.
            if (!Utilities.StringsEqual(OrderMaster.OrderStatusCode, "C", true) &&
                (!IsNewObjectFlag || string.IsNullOrEmpty(TransferFromOrder)))
                ValidateAdditionalInfoAnswers();
        }

        public override void OnFillComplete()
        {
            base.OnFillComplete();
            // A line read back gives its saved answers their class questions' type and settings.
            if (OrderQuestions.Count > 0)
                SynchProductClassQuestions();
        }

        public override void SetDefaults()
        {
            base.SetDefaults();
            // Guarantees that every line has one extra-question-answer child after defaults,
            // creating it through the Children collection when missing.
            if (DRATATIXOrderExtraQuestionAnswer == null)
            {
                Children["DRATATIXOrderExtraQuestionAnswer"].Add();
            }
        }

        private bool ProductQuestionEnabled()
        {
            bool bRet = true;
            ProductWebControl oProductWebControl = null;
            // With no web control on the product, questions count as enabled.
            if (Product.WebControl != null)
            {
                oProductWebControl = Product.WebControl;
                // A web end date of MinValue means no limit. Otherwise questions stay enabled
                // through that date. After it, the second operand reduces to a new line whose edit
                // flag is set.
                bRet = (oProductWebControl.DRATATIXDynQuesWebEndDate != DateTime.MinValue) ?
                ((oProductWebControl.DRATATIXDynQuesWebEndDate >= Global.App.ServerDateTime.Date) ||
                 ((IsNewObjectFlag || !oProductWebControl.DRATATIXDynQuesWebEditFlag) && oProductWebControl.DRATATIXDynQuesWebEditFlag)) : true;
            }
            return bRet;
        }

        private void ValidateAdditionalInfoAnswers()
        {
            OrderMaster oOrderMaster = (OrderMaster)OrderMaster;
            bool areValid = true;
            string email = string.Empty;

            //Message to be used for the generic validation issue message for additional info questions
            string msg = string.Format("{0} has not completed required questionnaire fields for {1}. Complete required fields within the Grade/Additional Information page.",
                        Product.ShortName, ShipCustomer.LabelName);

            // A single missing answer raises one generic issue for the whole line. The loop does
            // not stop early, so the last EMAIL answer seen is the one checked for format.
            foreach (ApplicationQuestionAnswer oQuestion in OrderQuestions)
            {
                // Orders not taken by WEB check only questions whose
                // DRATATIXAnswerRequiredMilerel360Flag is set.
                if (!Utilities.StringsEqual(oOrderMaster.OrderMethodCode, OrderMethod_Code.WEB.ToString(), true)
                    && oQuestion.DRATATIXAnswerRequiredMilerel360Flag == false)
                    continue;

                // WEB orders check only questions marked required, and skip even those once
                // ProductQuestionEnabled returns false.
                if (Utilities.StringsEqual(oOrderMaster.OrderMethodCode, OrderMethod_Code.WEB.ToString(), true)
                    && (!oQuestion.DRATATIXAnswerRequiredFlag ||
                        (oQuestion.DRATATIXAnswerRequiredFlag && !ProductQuestionEnabled())))
                    continue;

                // Whether an answer counts as given depends on the answer type. An answer type
                // outside these cases never sets areValid to false.
                switch (oQuestion.DRATATIXAnswerTypeCodeString)
                {
                    case "TEXT_BOX":
                    case "SHORT_TEXT":
                    case "LONG_TEXT":
                    case "NUMBER_TEXT_BOX":
                    case "AMOUNT_TEXT_BOX":
                    case "EMAIL":
                    case "PHONE":
                    case "CHECKBOX":
                        if (string.Equals(oQuestion.DRATATIXAnswerTypeCodeString, "EMAIL", StringComparison.CurrentCultureIgnoreCase))
                        {
                            // The email text is kept for the format check after the loop.
                            email = oQuestion.AnswerText;
                        }
                        if (string.IsNullOrEmpty(oQuestion.AnswerText))
                        {
                            areValid = false;
                        }

                        break;

                    case "DATE":
                    case "TIME":
                        // A date counts as missing when it equals either DateTime.MinValue or the
                        // SqlDateTime minimum, the two empty markers compared here.
                        if (oQuestion.AnswerDate == DateTime.MinValue || oQuestion.AnswerDate == System.Data.SqlTypes.SqlDateTime.MinValue.Value)
                        {
                            areValid = false;
                        }

                        break;

                    case "DROP_DOWN":
                    case "RADIO_BUTTON":
                        // Choice answers are judged by their selected subcode rather than by text.
                        if (string.IsNullOrEmpty(oQuestion.AnswerSubcode))
                        {
                            areValid = false;
                        }

                        break;

                    case "SCHOOL":
                    case "EMPLOYER":
                        // SCHOOL and EMPLOYER answers are given by a linked customer id rather
                        // than by text.
                        if (string.IsNullOrEmpty(oQuestion.MasterCustomerId))
                        {
                            areValid = false;
                        }
                        break;
                }
            }

            // When any checked answer is missing, this raises the generic questionnaire issue,
            // whose message names the product short name and the ship-to label.
            ValidationIssues.Assert(!areValid, new IssueBase("ADDITIONAL_INFO_VALIDATION_ISSUE", this, null, new string[] { msg }));

            // A non-blank email that fails the address check raises the incomplete-address issue.
            // A blank email is left to the required-answer check above.
            ValidationIssues.Assert(!string.IsNullOrWhiteSpace(email) && !Base.Common.IsEmailAddressValid(email), new IssueBase("EMAIL_ADDRESS_INCOMPLETE_ISSUE", this, "FormattedPhoneAddress", new string[] { email }));
        }

        private void SyncGrades()
        {
            // An empty grade leaves the preferences untouched, so clearing the grade on the line
            // does not clear the stored preference.
            if (!string.IsNullOrEmpty(DRATATIXGrade))
            {
                if (DRATATIXPreferences == null)
                {
                    Children["DRATATIXPreferences"].Add();
                }
                DRATATIXPreferences.DRATATIXGrade = DRATATIXGrade;
            }
        }

        public override bool SetPayFrequencyCode(string pPayFrequencyCode)
        {
            string prevPayFreqCode = PayFrequencyCode;

            // For saved lines, the comparison uses the preserved pre-edit frequency for this line
            // number rather than the in-memory one.
            if (!IsNewObjectFlag)
                prevPayFreqCode = Convert.ToString(PreservedOrderData.GetValue("PayFrequencyCode", OrderLineNumber));

            // A missing previous frequency counts as IMMEDIATE.
            if (string.IsNullOrEmpty(prevPayFreqCode))
            {
                prevPayFreqCode = "IMMEDIATE";
            }

            //Getting Periods For Schedule based on the first payment due date
            if (Utilities.StringsEqual(prevPayFreqCode, pPayFrequencyCode))
            {
                // The period count is recomputed here only when the requested frequency equals the
                // previous one; a changed frequency goes straight to the base setter.
                SchedulePeriod = GetPeriodsForSchedule(pPayFrequencyCode);
            }

            return base.SetPayFrequencyCode(pPayFrequencyCode);
        }

        public override int GetPeriodsForSchedule(string PayFreqCode)
        {
            // The base count is kept unless one of the two overrides below applies. When both
            // apply, the last-payment-date rule runs second and wins.
            int noOfPeriods = base.GetPeriodsForSchedule(PayFreqCode);

            DateTime initialDate = DateTime.MinValue;
            DateTime actScheduleSDate = ScheduleStartDate;

            DRATATIXProductInfo oDRATATIXProductInfo = null;

            // Monthly FND pledges, under the same campaign conditions as
            // SetScheduleStartAndEndDates, count months between the order date and the campaign
            // end.
            if (Subsystem == "FND" && GlobalDataCacheInfo.CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, OrganizationId, OrganizationUnitId).DRATATIXDefaultPledgePaymentSchedule
                && Utilities.StringsEqual(ProductTypeCode, "PLEDGE") && BaseTotalAmount > 0 && Utilities.StringsEqual(PayFreqCode, "MONTHLY") && CampaignInfo != null && CampaignInfo.BeginDate != DateTime.MinValue
               && CampaignInfo.EndDate != DateTime.MinValue)
            {
                noOfPeriods = MonthsBetween(CampaignInfo.EndDate, OrderDate);

                // A partial trailing month or a zero count adds one period, so the campaign yields
                // at least one payment. If the count is 2 and the order date plus 2 months is
                // still before the campaign end, 3 periods are used.
                if (((OrderDate.AddMonths(noOfPeriods)) < CampaignInfo.EndDate) || noOfPeriods == 0) noOfPeriods += 1;
            }

            // When the organization shows initial and last dates and the product's last payment
            // due date falls after the schedule start, periods are counted from the schedule start
            // up to that last due date.
            if (!string.IsNullOrEmpty(PayFreqCode) && Product != null && Product.DRATATIXProductDetail != null && CommunityOrderCommon.HelperObject.ShowInitialLastDates(OrganizationId, OrganizationUnitId, Subsystem, BusinessContext))
            {
                oDRATATIXProductInfo = Product.DRATATIXProductDetail;
                initialDate = oDRATATIXProductInfo.DRATATIXLastPaymentDueDate;
                if (initialDate != DateTime.MinValue && initialDate > actScheduleSDate)
                {
                    switch (PayFreqCode.ToUpper())
                    {
                        case "MONTHLY":
                            // Same rule as the pledge count: a zero count or a stepped date still
                            // short of the last due date adds one period.
                            noOfPeriods = MonthsBetween(initialDate, actScheduleSDate);
                            if (actScheduleSDate.AddMonths(noOfPeriods) < initialDate || noOfPeriods == 0)
                                noOfPeriods += 1;
                            break;

                        case "WEEKLY":
                            // Example: 20 days from start to last due date gives ceil(20/7) = 3,
                            // and start plus 21 days is not before the end, so 3 stays. 14 days
                            // gives 2, start plus 14 days equals the end, and 2 stays.
                            noOfPeriods = (int)Math.Ceiling(Math.Abs((initialDate - actScheduleSDate).Days) / 7.0);
                            if (noOfPeriods == 0 || actScheduleSDate.AddDays(noOfPeriods * 7) < initialDate)
                            {
                                noOfPeriods += 1;
                            }
                            break;
                        case "QUARTERLY":
                            // Quarterly and semi-annual divide a month count by 3 or 6 and round
                            // up, then add a period if the stepped date still falls short.
                            noOfPeriods = (int)Math.Ceiling(MonthsBetween(actScheduleSDate, initialDate) / 3.0);
                            if (noOfPeriods == 0 || actScheduleSDate.AddMonths(noOfPeriods * 3) < initialDate)
                            {
                                noOfPeriods += 1;
                            }
                            break;
                        case "SEMI_ANNUAL":
                            noOfPeriods = (int)Math.Ceiling(MonthsBetween(actScheduleSDate, initialDate) / 6.0);
                            if (noOfPeriods == 0 || actScheduleSDate.AddMonths(noOfPeriods * 6) < initialDate)
                            {
                                noOfPeriods += 1;
                            }
                            break;
                        case "YEARLY":
                            // Only the calendar-year difference counts. A start late in one year
                            // and a last date early in the next give 1; start plus one year passes
                            // the last date, so 1 stays.
                            double years = Math.Abs(initialDate.Year - actScheduleSDate.Year);
                            noOfPeriods = (int)Math.Ceiling(years);
                            if (noOfPeriods == 0 || actScheduleSDate.AddYears(noOfPeriods) < initialDate)
                            {
                                noOfPeriods += 1;
                            }
                            break;
                        default:
                            break;
                    }
                }
            }
            return noOfPeriods;
        }
        #endregion

        #region MBR Prroration - Community Sites
        public override bool SetCycleBeginDate(DateTime pCycleBeginDate)
        {
            bool blnRet = base.SetCycleBeginDate(pCycleBeginDate);
            // Re-assigns the requested begin date after the base call, so it stands whatever the
            // base did.
            CycleBeginDate = pCycleBeginDate;

            // A begin date outside the meeting product's range turns the result false, and
            // ValidateMeetingStartDate asserts the matching issue.
            if (!ValidateMeetingStartDate())
            {
                blnRet = false;
            }

            return blnRet;
        }

        public override bool SetCycleEndDate(DateTime pCycleEndDate)
        {
            bool blnRet = base.SetCycleEndDate(pCycleEndDate);
            // Compares the end date left by the base call with the requested one. The flag then
            // steers IsCycleEndDateChangeValid and SetCycleEndDateAsDraftDate for the rest of this
            // call only.
            _EndDateManuallyChanged = CycleEndDate != pCycleEndDate;

            // For MBR products, the requested end date is stored only when
            // IsCycleEndDateChangeValid allows it; the grace date, description and a proration
            // follow.
            if (Product != null && Utilities.StringsEqual(Product.Subsystem, Enums.TransactionSubsystemCode.MBR.ToCode()))
            {
                if (IsCycleEndDateChangeValid(pCycleEndDate))
                {
                    CycleEndDate = pCycleEndDate;
                    IsProrationRequired = true;
                    GraceDate = SetGraceDate();
                    // Description joins the parent product, the short name and the begin and end
                    // dates, formatted dd-MMM-yyyy with invariant month names so the text does not
                    // depend on the current culture.
                    Description = Convert.ToString(ParentProduct) + Constants.TEXT_HYPHEN + Product.ShortName + Constants.TEXT_SPACE
                                  + CycleBeginDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo) + Constants.TEXT_SPACE
                                  + Constants.TEXT_TO + Constants.TEXT_SPACE
                                  + CycleEndDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo);
                    // IsProrationRequired is set just above because ProRateAmount prices only when
                    // that flag is on.
                    ProRateAmount();
                }
                else
                {
                    // A rejected date reaches this call with either IsValidatingEnddate or
                    // _EndDateManuallyChanged set. SetCycleEndDateAsDraftDate then leaves
                    // CycleEndDate as the base call left it.
                    SetCycleEndDateAsDraftDate();
                }
            }
            else
            {
                // Non-MBR products take the requested end date directly.
                CycleEndDate = pCycleEndDate;
            }

            // The meeting range check runs for every product and can turn the result false even
            // though the date was stored.
            if (!ValidateMeetingEndDate())
            {
                blnRet = false;
            }

            // Cleared so that later recomputations treat the end date as derived again.
            _EndDateManuallyChanged = false;
            return blnRet;
        }

        public override IRequestSet GetCommands()
        {
            IRequestSet rSet = base.GetCommands();

            // The attendance update is queued only on the move into status "C": the current status
            // is "C", the original was not, the caller opted in, and an effective date is set.
            if (UpdateAttendanceOnCancellation && CancellationEffectiveDate != DateTime.MinValue
                 && Utilities.StringsEqual(LineStatusCode, Enums.OrderLineStatus_Code.C.ToCode()) 
                 && get_GetOriginalPropertyValue("LineStatusCode").ToString() != Enums.OrderLineStatus_Code.C.ToCode())
            {
                // Adds a statement to the same request set, so it runs with this line's own save
                // commands.
                UpdateRevRecogFlagForAttendance(rSet);
            }
            return rSet;
        }

        public override bool SetRateCode(string pRateCode)
        {
            bool blnRet = base.SetRateCode(pRateCode);
            // IsMonthlyMembership compares the rate code, so the end date, grace date and
            // description are re-derived after the rate changes.
            SetCycleEndDateAsDraftDate();
            return blnRet;
        }

        public override void ProRateAmount()
        {
            int nNumOfIssues = 0;
            decimal dNoOfUnits = 0.0M, dProrateFactor = 0.0M;
            string sGraceUnitOfMeasureCode = String.Empty;
            string sProrateIntervalCode = null;
            string sFulfillStatusCode = String.Empty;
            string strDateFormat = RateCodeItem.DRATATIXLengthCode;
            if (Utilities.StringsEqual(Subsystem, "MBR"))
            {
                // For a modified line, the fulfill status comes from the row's original version,
                // so the check sees the stored status rather than a pending edit.
                if (this.ObjectState == BusinessObjectState.Modified)
                {
                    sFulfillStatusCode = Convert.ToString(SourceRow["Fulfill_status_code", DataRowVersion.Original]);
                }
                // Prices are prorated only when proration is requested and the unit price was not
                // set by hand. A newly added transfer-in line is excluded, and so is a
                // transferred-out line unless its stored fulfill status is "X".
                if ((IsProrationRequired && IsUnitPriceManuallyChanged == false)
                    && !(ObjectState == BusinessObjectState.Added && TransferFromOrder.Length > 0)
                    && !(TransferToOrder.Length > 0 && sFulfillStatusCode != "X"))
                {

                    _CanChangeUnitPrice = true;

                    switch (Subsystem)
                    {
                        case "MBR":
                            dNoOfUnits = RateCodeItem.NumberOfUnits;
                            CachedDRATATIXMembershipGroup membershipProduct = CachedDRATATIXMembershipGroup.GetCachedData(
                            BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId, ParentProduct);
                            // The proration interval comes from the cached membership group of the
                            // parent product.
                            sProrateIntervalCode = membershipProduct.ProrationIntervalCode;

                            // Without the rate's prorate flag the full price applies, with a
                            // factor of 1.
                            if (RateCodeItem != null && RateCodeItem.ProrateAmountFlag)
                            {
                                dProrateFactor = OrderCommon.YMBRProrate(CycleBeginDate, CycleEndDate, strDateFormat, sProrateIntervalCode, dNoOfUnits, DateTime.MinValue, this, string.Empty);
                            }
                            else
                            {
                                dProrateFactor = 1.0M;
                            }
                            break;
                        case "SUB":
                            if ((TransferToOrder.Length > 0 || TransferFromOrder.Length > 0) && EndIssue == StartIssue)
                            {
                                nNumOfIssues = 0;
                                dNoOfUnits = RateCodeItem.NumberOfUnits;
                                dProrateFactor = 0.0M;
                            }
                            else
                            {
                                if (this.Product.SubscriptionProduct.FulfillmentTypeCode == Product_FulfillmentType_Code.VOLUME.ToString())
                                {
                                    dNoOfUnits = RateCodeItem.NumberOfUnits;
                                    nNumOfIssues = 0;
                                    if (EndIssueInfo != null && StartIssueInfo != null)
                                    {
                                        nNumOfIssues = EndIssueInfo.Volume - StartIssueInfo.Volume + 1;
                                    }
                                }
                                else
                                {
                                    nNumOfIssues = (int)(EndIssue - StartIssue) + 1;
                                    dNoOfUnits = RateCodeItem.NumberOfUnits;
                                }

                                if (dNoOfUnits != 0.0M)
                                {
                                    dProrateFactor = (decimal)nNumOfIssues / dNoOfUnits;
                                }
                                else
                                {
                                    dProrateFactor = 0.0M;
                                }
                            }
                            break;
                    }

                    // A zero unit count or factor zeroes all four unit prices instead of scaling
                    // by zero.
                    if (dNoOfUnits == 0.0M | dProrateFactor == 0.0M)
                    {
                        BaseUnitPrice = 0.0M;
                        BaseUnitPriceTaxable = 0.0M;
                        ActualUnitPrice = 0.0M;
                        ActualUnitPriceTaxable = 0.0M;
                    }
                    else
                    {
                        // prorated amount is calculated also in case of the
                        // dues schedule with duesbalance range

                        if (PriceItem.UseScheduleFlag && PriceItem.ScheduleId.Length > 0 && ShipCustomer != null)
                        {
                            // Dues-schedule pricing first recomputes BaseUnitPrice from the
                            // schedule. The factor then scales that price, and the same scaled
                            // value is passed for both arguments.
                            DuesScheduleId = PriceItem.ScheduleId;
                            if (ComputeSchedulePricing())
                            {
                                SetCurrencyUnitPrice(BaseUnitPrice * dProrateFactor, BaseUnitPrice * dProrateFactor);
                            }
                        }
                        else
                        {
                            // Example: a price of 120 with a factor of 0.5 sets 60, and the fair
                            // market value is scaled the same way.
                            SetCurrencyUnitPrice(PriceItem.Price * dProrateFactor, PriceItem.FairMarketValue * dProrateFactor);
                        }
                    }

                    // Cleared so that repeated pricing calls do not prorate again until a setter
                    // asks for it.
                    IsProrationRequired = false;

                    // For added lines, the flag does not outlive the proration pass.
                    if (ObjectState == BusinessObjectState.Added && _CanChangeUnitPrice)
                    {
                        _CanChangeUnitPrice = false;
                    }
                }
            }
        }

        /// <summary>
        /// Overriden the method to add the implementation for extending order for monthly membership using EFT
        /// </summary>
        /// <returns></returns>
        public override bool ComputePricing()
        {
            bool bRet = false;
            bool retainProrationValue = false;
            // Saved before the base pricing so the caller's proration request can be restored
            // afterwards.
            retainProrationValue = IsProrationRequired;
            // Stops IsCycleEndDateChangeValid from matching draft dates while the base pricing may
            // set the end date.
            _SkipDraftDateValidation = true;
            bRet = base.ComputePricing();

            // The end date is re-derived unless this is an MBR line whose ship-to customer differs
            // from its original while the original rate code and end date are unchanged. A null
            // original value, or a non-MBR line, also re-derives it.
            if (!(get_GetOriginalPropertyValue(OrderDetail.SHIPMASTERCUSTOMERIDProperty) != null
            && get_GetOriginalPropertyValue(OrderDetail.SHIPSUBCUSTOMERIDProperty) != null &&
            get_GetOriginalPropertyValue(OrderDetail.RATECODEProperty) != null
            && get_GetOriginalPropertyValue(OrderDetail.CYCLEENDDATEProperty) != null

            && (Convert.ToString(get_GetOriginalPropertyValue(OrderDetail.SHIPMASTERCUSTOMERIDProperty)) != ShipMasterCustomerId ||
            (Convert.ToInt32(get_GetOriginalPropertyValue(OrderDetail.SHIPSUBCUSTOMERIDProperty)) != ShipSubCustomerId && Convert.ToInt32(get_GetOriginalPropertyValue(OrderDetail.SHIPSUBCUSTOMERIDProperty)) != ShipSubCustomerId))

            && (Convert.ToDateTime(get_GetOriginalPropertyValue(OrderDetail.CYCLEENDDATEProperty)) == CycleEndDate

            && (Utilities.StringsEqual(Convert.ToString(get_GetOriginalPropertyValue(OrderDetail.RATECODEProperty)), RateCode, true))))

             || !Utilities.StringsEqual(this.Subsystem, "MBR", true))
            {
                SetCycleEndDateAsDraftDate();
            }

            if (hasMBRCycleEndDateChanged)
            {
                if (string.Compare(Subsystem, "MBR", true) == 0)
                {
                    if (IsEftInfoPresent() && IsMonthlyMembership())
                    {
                        IsProrationRequired = true;
                        bRet = base.ComputePricing();
                    }
                    else if (!Utilities.StringsEqual(RateCodeItem.DRATATIXLengthCode, Constants.MONTH))
                    {
                        IsProrationRequired = retainProrationValue;
                        ProRateAmount();
                    }
                    else
                    {
                        IsProrationRequired = retainProrationValue;
                    }
                }
            }
            // Reset so that draft-date matching resumes outside pricing.
            _SkipDraftDateValidation = false;
            return bRet;
        }

        public override bool SetMembershipValues()
        {
            bool blnSuccess = true;

            // The end date is re-derived first, so the membership price and values use the final
            // cycle.
            SetCycleEndDateAsDraftDate();

            // Example: IsProrationRequired true with ProrateFlag false gives true, both true gives
            // false, and IsProrationRequired false always gives false.
            ProrateFlag = (IsProrationRequired && !ProrateFlag);

            SetMembershipPrice();
            blnSuccess = base.SetMembershipValues();

            return blnSuccess;
        }

        private bool SetCycleEndDateAsDraftDate(string strCalledfrom = "")
        {
            bool validEndDate = false;
            bool blnSucess = true;

            DateTime cutOffdraftEndDate = DateTime.MinValue;
            DateTime setCycleEnddate = DateTime.MinValue;

            // Only a "BEGINDATE" caller clears the flag set by IsCycleEndDateChangeValid; the
            // default argument leaves it as it is.
            if (string.Equals(strCalledfrom.ToUpper(), "BEGINDATE"))
            {
                IsValidatingEnddate = false;
            }
            bool bMonthlyMembership = false;
            // The draft-date path needs both a monthly rate code and at least one cached draft
            // schedule row with a cut-off on or after the cycle begin.
            if (IsMonthlyMembership())
            {
                if (IsEftInfoPresent())
                {
                    bMonthlyMembership = true;
                }
            }
            if (bMonthlyMembership)
            {
                if ((!IsValidatingEnddate) && (!validEndDate))
                {
                    // The draft search starts from the later of the cycle begin date and the order
                    // date.
                    if (CycleBeginDate > OrderDate)
                    {
                        setCycleEnddate = CycleBeginDate;
                    }
                    else
                    {
                        setCycleEnddate = OrderDate;
                    }
                    // The end date becomes the draft date of the earliest cut-off on or after that
                    // start. With no match, the old end date stays and the method returns false.
                    cutOffdraftEndDate = GetCycleEndDate(setCycleEnddate);
                    if (cutOffdraftEndDate == DateTime.MinValue)
                    {
                        blnSucess = false;
                    }
                    else
                    {
                        CycleEndDate = cutOffdraftEndDate;
                        GraceDate = SetGraceDate();
                        Description = Convert.ToString(ParentProduct) + Constants.TEXT_HYPHEN + Product.ShortName + Constants.TEXT_SPACE
                                      + CycleBeginDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo) + Constants.TEXT_SPACE
                                      + Constants.TEXT_TO + Constants.TEXT_SPACE
                                      + CycleEndDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo);
                        // Proration is requested only when a begin date is set.
                        if (CycleBeginDate != DateTime.MinValue)
                            IsProrationRequired = true;
                    }
                }
            }
            else if (Product != null && Product.MembershipProduct != null
                && !(Utilities.StringsEqual(RateCodeItem.DRATATIXLengthCode, Constants.MONTH)))
            {
                // For rates whose length is not MONTH, the end date is recalculated from the rate
                // unless it was entered by hand in the current SetCycleEndDate call.
                if (_EndDateManuallyChanged == false)
                {
                    CycleEndDate = SetEndDate();
                    GraceDate = SetGraceDate();
                    Description = Convert.ToString(ParentProduct) + Constants.TEXT_HYPHEN + Product.ShortName + Constants.TEXT_SPACE
                                  + CycleBeginDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo) + Constants.TEXT_SPACE
                                  + Constants.TEXT_TO + Constants.TEXT_SPACE
                                  + CycleEndDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo);
                }
            }
            // False only when the draft-date lookup found no cut-off.
            return blnSucess;
        }
        private DateTime SetEndDate()
        {
            DateTime Result = this.CycleBeginDate;
            int intNumUnits = RateCodeItem.NumberOfUnits;
            if (RateCodeItem != null)
            {
                // Adds the rate's unit count in its length unit and steps back one day, so the
                // cycle ends the day before the same point in the next period. Beginning on the
                // 1st with 12 months ends on the last day of the 12th month; beginning on the 15th
                // with 2 weeks ends on the 28th. Any other length code returns the begin date.
                switch (RateCodeItem.DRATATIXLengthCode)
                {
                    case "MONTH":
                        Result = Result.AddMonths(intNumUnits);
                        Result = Result.AddDays(-1);
                        break;
                    case "WEEK":
                        intNumUnits = intNumUnits * 7;
                        Result = Result.AddDays(intNumUnits);
                        Result = Result.AddDays(-1);
                        break;
                    case "DAY":
                        Result = Result.AddDays(intNumUnits);
                        Result = Result.AddDays(-1);
                        break;
                }
            }
            return Result;
        }
        private DateTime SetGraceDate()
        {
            int numUnits = RateCodeItem.GraceUnits;
            DateTime graceDate = this.CycleEndDate;
            int daysInMonth = 0;
            if (RateCodeItem != null)
            {
                string gracePeriod = RateCodeItem.DRATATIXGraceLengthCode;
                daysInMonth = System.DateTime.DaysInMonth(this.CycleEndDate.Year, this.CycleEndDate.Month);
                switch (gracePeriod)
                {
                    case "MONTH":
                        // Month-end end dates stay at month end: stepping to the next month's
                        // first day, adding months and stepping back keeps the result on the last
                        // day. A 30-day month end plus 1 month gives the 31st of the next month.
                        // Other days use AddMonths, which .NET clamps to the target month's
                        // length.
                        if (this.CycleEndDate.Day == daysInMonth)
                        {
                            graceDate = graceDate.AddDays(1);
                            graceDate = graceDate.AddMonths(numUnits);
                            graceDate = graceDate.AddDays(-1);
                        }
                        else
                            graceDate = graceDate.AddMonths(numUnits);
                        break;
                    case "WEEK":
                        // Weeks are counted as 7 days each.
                        numUnits = numUnits * 7;
                        graceDate = graceDate.AddDays(numUnits);
                        break;
                    case "DAY":
                        graceDate = graceDate.AddDays(numUnits);
                        break;
                    // An unknown grace length code leaves the grace date equal to the cycle end
                    // date.
                    default:
                        break;
                }
            }
            return graceDate;
        }
        /// <summary>
        /// This function gets the cut-off date for the new order which is already found
        /// in the cache table DRATATIX_EFT_BANK_DRAFT_SCHEDULE using the cut-off date matched.
        /// If no match found, the process will return MinValue, that in turn will be used to 
        /// notify the user and will not save the current / changed order with input values.
        /// </summary>
        /// <param name="ProcessingDate">Date</param>
        private DateTime GetCycleEndDate(DateTime ProcessingDate, bool bValidateEndDate = false)
        {
            DateTime CutOffDate = DateTime.MinValue;
            List<CachedDRATATIXEftBankDraftSchedule> eftCachedSchedule = null;
            List<CachedDRATATIXEftBankDraftSchedule> retrieveCutOffDates = null;
            eftCachedSchedule = CachedDRATATIXEftBankDraftSchedule.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId);
            // In validation mode, the requested date must equal a draft date exactly. The result
            // is then that same date, or MinValue when none matches.
            if (bValidateEndDate)
            {
                if (eftCachedSchedule != null)
                {
                    retrieveCutOffDates = eftCachedSchedule.Cast<CachedDRATATIXEftBankDraftSchedule>().Where(obj => obj.CmtDraftDate == ProcessingDate).ToList();
                }
            }
            else
            {
                // Otherwise, the rows with a cut-off on or after the date are ordered by cut-off,
                // so index 0 is the earliest cut-off.
                retrieveCutOffDates = (from CachedDRATATIXEftBankDraftSchedule obj in eftCachedSchedule
                                       where (obj.CmtCutOffDate >= ProcessingDate)
                                       orderby obj.CmtCutOffDate
                                       select obj).ToList();
            }

            // An empty or missing list gives MinValue, which callers read as no usable draft date.
            if (retrieveCutOffDates != null && retrieveCutOffDates.Count > 0)
            {
                //Always fetch the record which is minimum considered to draft date

                CutOffDate = retrieveCutOffDates[0].CmtDraftDate;
            }
            return CutOffDate;
        }

        /// <summary>
        /// CheckMonthlyMembership - Determines the order is for monthly membership or not
        /// </summary>
        /// <returns>valid - pass, invalid - fail</returns>
        public override bool IsMonthlyMembership()
        {
            bool membershipFlag = false;
            string monthlyMembershipRateCode = null;
            string[] rateCodeArray = null;

            ////Applicable only for membership subsystem - check if line belongs to membership
            if ((Subsystem == "MBR") && ((string.IsNullOrEmpty(TransferFromOrder) && IsNewObjectFlag) || !IsNewObjectFlag))
            {
                // The parameter lists the monthly rate codes, separated by commas when there is
                // more than one; matching ignores case.
                monthlyMembershipRateCode = DRATATIXCachedApplicationParameter.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId, "ORD", "USR_EFT_RATE_CODE")?.ParameterValue;

                // A missing parameter means no rate counts as monthly.
                if (monthlyMembershipRateCode == null)
                {
                    membershipFlag = false;
                }
                else if (monthlyMembershipRateCode.IndexOf(",") > 0)
                {
                    // Example: the value "A,B" with rate code "b" splits into A and B, and the
                    // upper-cased code matches B.
                    rateCodeArray = monthlyMembershipRateCode.ToUpper().Split(',');
                    membershipFlag = Utilities.StringInArr(RateCode.ToUpper(), rateCodeArray);
                }
                else
                {
                    membershipFlag = Utilities.StringsEqual(RateCode.ToUpper(), monthlyMembershipRateCode.ToUpper());
                }
            }

            return membershipFlag;
        }

        /// <summary>
        /// Check if EFT information is present.
        /// </summary>
        /// <returns></returns>
        private bool IsEftInfoPresent()
        {
            List<CachedDRATATIXEftBankDraftSchedule> eftCachedSchedule = CachedDRATATIXEftBankDraftSchedule.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId);
            // True when at least one cached draft schedule row has a cut-off on or after the cycle
            // begin date; a null cache gives false.
            return (eftCachedSchedule != null && eftCachedSchedule.Cast<CachedDRATATIXEftBankDraftSchedule>().Where(obj => obj.CmtCutOffDate >= CycleBeginDate).Any());
        }

        /// <summary>
        /// Validate the Schedule dates specified against the product schedule dates for the product configured.
        /// </summary>
        private void ValidateScheduleDates()
        {
            DateTime minScheduleDate = DateTime.MinValue;
            DateTime maxScheduleDate = DateTime.MinValue;
            string msg = string.Empty;
            // Starts from whether this line already has a GENERIC_ERROR_ISSUE, so when the checks
            // below do not run, its issue state is asserted unchanged.
            bool hasErrors = ValidationIssuesForMe.Cast<IssueBase>().Where(vi => vi.UniqueIssueKey.Equals("GENERIC_ERROR_ISSUE", StringComparison.InvariantCultureIgnoreCase)).Any();

            DRATATIXProductInfo oDRATATIXProductInfo = null;

            // The checks run only when the organization shows initial and last dates, the
            // frequency is neither MANUAL nor SCHEDULE, and generated payment rows exist. The line
            // must also be saved or have a product with no schedule, and it must not be an FND web
            // order.
            if (CommunityOrderCommon.HelperObject.ShowInitialLastDates(OrganizationId, OrganizationUnitId, Subsystem, BusinessContext)
                && (!Utilities.StringInArr(PayFrequencyCode, new string[] { "MANUAL", "SCHEDULE" }))
                && PaymentSchedules.Expand().Count > 0
                && (!IsNewObjectFlag || (IsNewObjectFlag && Product.PaymentSchedules.Expand().Count == 0))
                && !(Subsystem == "FND" && OrderMaster != null && OrderMaster.OrderMethodCode == "WEB")
                && Product != null && Product.DRATATIXProductDetail != null)
            {
                oDRATATIXProductInfo = Product.DRATATIXProductDetail;
                // The earliest and latest due dates among the line's payment rows.
                minScheduleDate = this.PaymentSchedules.Select(oOrderPaymentSchedule => ((OrderPaymentSchedule)oOrderPaymentSchedule).DueDate).Min();
                maxScheduleDate = this.PaymentSchedules.Select(oOrderPaymentSchedule => ((OrderPaymentSchedule)oOrderPaymentSchedule).DueDate).Max();
                // The initial-date check comes first; when the first due date is after it, the
                // last-date check is not made.
                hasErrors = ((oDRATATIXProductInfo.DRATATIXInitialPaymentDueDate != DateTime.MinValue) && (minScheduleDate > oDRATATIXProductInfo.DRATATIXInitialPaymentDueDate));
                if (hasErrors)
                    msg = string.Format("First Payment Date is after the Initial Payment Due Date - {0}", oDRATATIXProductInfo.DRATATIXInitialPaymentDueDate.ToShortDateString());
                else
                {
                    // With no error, msg still gets the last-date text, but Assert receives false.
                    hasErrors = ((oDRATATIXProductInfo.DRATATIXLastPaymentDueDate != DateTime.MinValue) && (maxScheduleDate > oDRATATIXProductInfo.DRATATIXLastPaymentDueDate));
                    msg = string.Format("Payment schedule cannot be created after the Last Payment Due Date. - {0}", oDRATATIXProductInfo.DRATATIXLastPaymentDueDate.ToShortDateString());
                }
            }
            ValidationIssues.Assert(hasErrors, new IssueBase("GENERIC_ERROR_ISSUE", this, null, new string[] { msg }));
        }

        /// <summary>
        ///  Member: Proration Missing when product end date is modified
        /// </summary>
        /// <returns></returns>
        private bool ValidateMeetingEndDate()
        {
            bool bRet = true;

            // Applies to meeting products other than type "F". The end date must lie within the
            // meeting's start and end dates, inclusive, comparing dates only.
            if (Product != null && Product.IsMTGProduct && !String.Equals(Product.ProductTypeCode, "F", StringComparison.InvariantCultureIgnoreCase))
            {
                //Not allowing to change the Cycle End Date if it is meeting product
                if (this.CycleEndDate.Date < Product.MeetingProduct.StartDate.Date ||
                    this.CycleEndDate.Date > Product.MeetingProduct.EndDate.Date)
                {
                    bRet = false;
                }
            }
            // Assert is called every time, with true only for an out-of-range date.
            ValidationIssues.Assert(!bRet, new IssueBase("MEETING_END_DATE_ISSUE", this, string.Empty, null));
            return bRet;
        }

        private bool ValidateMeetingStartDate()
        {
            bool bRet = true;

            // Same inclusive, date-only range rule as ValidateMeetingEndDate, applied to the begin
            // date.
            if (Product != null && Product.IsMTGProduct && !String.Equals(Product.ProductTypeCode, "F", StringComparison.InvariantCultureIgnoreCase))
            {
                //Not allowing to change the Cycle Begin Date outside the meeting dates if it is meeting product
                if (this.CycleBeginDate.Date < Product.MeetingProduct.StartDate.Date ||
                    this.CycleBeginDate.Date > Product.MeetingProduct.EndDate.Date)
                {
                    bRet = false;
                }
            }
            ValidationIssues.Assert(!bRet, new IssueBase("MEETING_START_DATE_ISSUE", this, string.Empty, null));
            return bRet;
        }

        private void UpdateRevRecogFlagForAttendance(IRequestSet oRequestSet)
        {
            string sql = GetUpdateSQLForRevRecogFlag();
            // Only MTG lines of product type "F" qualify, and only when the product account in
            // force on the cancellation date recognizes revenue DAILY.
            if (!string.IsNullOrWhiteSpace(sql) && Utilities.StringsEqual(Subsystem, "MTG")
                && Utilities.StringsEqual(ProductTypeCode, "F"))
            {
                ProductAccount pa = GetProductAccountForDate(CancellationEffectiveDate);

                if (pa != null && Utilities.StringsEqual(pa.RevenueRecogMethodCode, "DAILY"))
                {
                    // The statement is not run here; it joins the request set that GetCommands
                    // returns.
                    DataAccess.SimpleRequest sqlRequest = new DataAccess.SimpleRequest("Update Attendance Flag", sql, null);
                    oRequestSet.Add(sqlRequest);
                }
            }
        }

        /// <summary>
        /// Contructs the SQL query based on the following params - Order number, order line item and Inactive date
        ///  Update the Attendance Flag to 'Y' for the mapped attendance records till cancel date
        ///  The query inners to Custom Order Attendance, Invoiced Session Info tables
        /// </summary>
        private string GetUpdateSQLForRevRecogFlag()
        {
            StringBuilder sb = new StringBuilder();

            sb.Append("UPDATE oa SET USR_REVENUE_RECOGNIZED_FLAG = 'Y' ");
            sb.Append("FROM USR_Y_CCC_ORD_ATTENDANCE oa ");
            sb.Append("INNER JOIN USR_Y_INVOICED_SESSION_ORDER_DETAILS isod ");
            sb.Append(" ON oa.USR_ATTENDANCE_ID = isod.USR_ATTENDANCE_ID ");
            sb.Append("where ");
            sb.Append(" isod.USR_ORDER_NO = '");
            // Single quotes in the order number are doubled inside the string literal.
            sb.Append(Convert.ToString(OrderNumber).Replace("'", "''"));
            sb.Append("'");
            sb.Append(" AND isod.USR_ORDER_LINE_NO = ");
            sb.Append(OrderLineNumber);
            // DateTime.MaxValue leaves out the date filter, so every mapped attendance row for the
            // line is flagged; any other date limits the rows by the attendance date.
            if (CancellationEffectiveDate != DateTime.MaxValue)
            {
                sb.Append(" AND oa.USR_DATE < = '");
                sb.Append(Functions.InvariantDateFormat(CancellationEffectiveDate));
                sb.Append("'");
            }
            return sb.ToString();
        }

        /// <summary>
        /// Validates the Mailed membership number of Associates allowed
        /// </summary>
        private void ValidateMembershipAssociatesLimit()
        {
            bool validNumOfAssociates = true;
            int allowedAssociates = 0;
            int currentAssociates = 0;
            int delta = 0;
            currentAssociates = this.CurrentAssociateMemberCount();
            allowedAssociates = AllowedMemberShipAssociatesCount();
            // Example: 4 active associates with 2 allowed gives a delta of 2, passed as the
            // issue's argument.
            if (currentAssociates > allowedAssociates)
            {
                validNumOfAssociates = false;
                delta = currentAssociates - allowedAssociates;
            }
            ValidationIssues.Assert(!validNumOfAssociates, new IssueBase("ORDER_MBR_ASSOCIATE_BENEFITS_EXCEED_ISSUE", this, string.Empty, new string[] { delta.ToString() }));
        }

        /// <summary>
        /// Retrieves the current count of Assoicates
        /// </summary>
        /// <returns>Number of Membership Associates</returns>
        private int CurrentAssociateMemberCount()
        {
            int associateCount = 0;
            if (this.MembershipAssociates.Expand().Count() > 0)
            {
                // Counts only associates whose status is ACTIVE, ignoring case.
                associateCount = this.MembershipAssociates.Expand().Where(oAssociate => Utilities.StringsEqual(((OrderMembershipAssociate)oAssociate).AssociateStatusCode, "ACTIVE", true)).Count();
            }
            return associateCount;
        }

        /// <summary>
        /// Retrives the alloed number of Associates
        /// </summary>
        /// <returns>Number of Allowed Assoicates</returns>
        private int AllowedMemberShipAssociatesCount()
        {
            // One is subtracted from a positive membership number, so 4 allows 3 associates; 0 or
            // less is returned unchanged.
            return this.Product.MembershipProduct.DrataTixMembershipNumber > 0 ? this.Product.MembershipProduct.DrataTixMembershipNumber - 1 : this.Product.MembershipProduct.DrataTixMembershipNumber;
        }

        /// <summary>
        /// Checks if the Product selected has the Associates configured.
        /// </summary>
        /// <returns>True - Associates Allowed, False - Associates Not Allowed</returns>
        private bool IsAssociateProduct()
        {
            return Utilities.StringsEqual(Subsystem, "MBR", true) &&
                   !Utilities.StringsEqual(ProductTypeCode, "CAC", true) &&
                   Product != null && Product.IsAssociateProductType;
        }

        public override void SynchProductClassQuestions()
        {
            CachedDRATATIXProductClassQuestion cachedDRATATIXProductClassQuestion = null;
            List<CachedDRATATIXApplicationProductQuestion> cachedDRATATIXProductClassQuestionList = null;
            ApplicationQuestionAnswer oOrderQuestion = null;
            decimal decimalvalue = 0;
            if (Product != null)
            {
                // The question set comes from the product's class and subclass for this subsystem.
                // No product, or no set, means the line's answers are left unchanged.
                cachedDRATATIXProductClassQuestion = CommunityOrderCommon.HelperObject.CacheUserDefinedYProductClassQuestions(Subsystem, Product.ProductClassCode, Product.DRATATIXProductSubclassCode, BusinessContext);
            }
            if (cachedDRATATIXProductClassQuestion != null)
            {
                DateTime currentDate = Global.App.ServerDateTime.Date;
                cachedDRATATIXProductClassQuestionList = CachedDRATATIXApplicationProductQuestion.GetCachedData(BusinessContext, cachedDRATATIXProductClassQuestion.ProductClassQuestionId);
                foreach (CachedDRATATIXApplicationProductQuestion question in cachedDRATATIXProductClassQuestionList)
                {
                    // Inactive questions and questions that have not started by today's server
                    // date are skipped. Answers for them already on the line are kept, not
                    // removed.
                    if (question.ActiveFlag && question.StartDate.Date <= currentDate)
                    {
                        // Reuses the line's answer for the same question id or adds a new one, so
                        // repeated syncs do not duplicate answers; the question settings are
                        // copied over each time.
                        oOrderQuestion = (ApplicationQuestionAnswer)OrderQuestions.Expand().Where(oQuestion => ((ApplicationQuestionAnswer)oQuestion).ApplicationQuestionId == question.ApplicationQuestionId).FirstOrDefault() ?? OrderQuestions.Add();
                        oOrderQuestion.ApplicationQuestionId = question.ApplicationQuestionId;
                        oOrderQuestion.QuestionText = question.QuestionText;
                        oOrderQuestion.DRATATIXQuestionCategoryCode = question.QuestionCategoryCode;
                        oOrderQuestion.DRATATIXSubsystem = question.Subsystem;
                        oOrderQuestion.DRATATIXAnswerTypeCodeString = question.AnswerTypeCode;
                        oOrderQuestion.DRATATIXAnswerValidationCode = question.AnswerValidationCode;
                        oOrderQuestion.DRATATIXDefaultAnswerSubcode = question.DefaultAnswerSubcode;
                        oOrderQuestion.DRATATIXAnswerRequiredFlag = question.AnswerRequiredFlag;
                        oOrderQuestion.DRATATIXAnswerRequiredMilerel360Flag = question.DRATATIXAnswerRequiredMILEREL360Flag;
                        oOrderQuestion.DRATATIXAllowMultipleAnswersFlag = question.AllowMultipleAnswersFlag;
                        oOrderQuestion.DRATATIXMaxTextLength = question.DRATATIXMaxTextLength;
                        // The category description is looked up under a fresh business context
                        // built from the same user and organization values.
                        if (!string.IsNullOrEmpty(question.QuestionCategoryCode))
                            oOrderQuestion.DRATATIXQuestionCategoryDesc = GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(new BusinessContext(BusinessContext.UserId, BusinessContext.OrgId, BusinessContext.OrgUnitId), Subsystem, "QUESTION_CATEGORY", question.QuestionCategoryCode).Description;

                        switch (oOrderQuestion.DRATATIXAnswerTypeCodeString)
                        {
                            case "TEXT_BOX":
                            case "SHORT_TEXT":
                            case "LONG_TEXT":
                            case "NUMBER_TEXT_BOX":
                            case "AMOUNT_TEXT_BOX":
                            case "EMAIL":
                            case "PHONE":
                            case "TIME":
                                // An empty text answer is filled with the question's default
                                // subcode.
                                if (string.IsNullOrEmpty(oOrderQuestion.AnswerText) && !Utilities.StringsEqual(oOrderQuestion.AnswerText, oOrderQuestion.DRATATIXDefaultAnswerSubcode, true))
                                {
                                    oOrderQuestion.AnswerText = oOrderQuestion.DRATATIXDefaultAnswerSubcode;
                                }
                                // For numeric types, an answer that parses as a decimal in the
                                // current culture is copied into the numeric field when its string
                                // form differs; text "12.5" sets 12.5.
                                if (Utilities.StringInArr(oOrderQuestion.DRATATIXAnswerTypeCodeString, new string[] { "AMOUNT_TEXT_BOX", "NUMBER_TEXT_BOX" }))
                                {
                                    if (decimal.TryParse(oOrderQuestion.AnswerText, out decimalvalue))
                                    {
                                        if (!Utilities.StringsEqual(oOrderQuestion.DRATATIXAnswerTextNumeric.ToString(), oOrderQuestion.AnswerText, true))
                                        {
                                            oOrderQuestion.DRATATIXAnswerTextNumeric = decimalvalue;
                                        }
                                    }
                                }
                                break;
                            case "DROP_DOWN":
                            case "RADIO_BUTTON":
                            case "CHECKBOX":
                                {
                                    // Choice answers, including CHECKBOX here, take the default
                                    // subcode when empty.
                                    if (string.IsNullOrEmpty(oOrderQuestion.AnswerSubcode) && !Utilities.StringsEqual(oOrderQuestion.AnswerSubcode, oOrderQuestion.DRATATIXDefaultAnswerSubcode, true))
                                    {
                                        oOrderQuestion.AnswerSubcode = oOrderQuestion.DRATATIXDefaultAnswerSubcode;
                                    }
                                    break;
                                }
                            default:
                                break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Each read runs a database query; the value is not kept between reads.
        /// </summary>
        public override DateTime DRATATIXLastInvoicedDate { get { return GetLastInvoicedDate();  } }

        private DateTime GetLastInvoicedDate()
        {
            DateTime LastInvoicedDate = DateTime.MinValue;

            StringBuilder sb = new StringBuilder();
            SimpleRequest request;
            RequestSet rSet = new RequestSet();
            DataSet ds = null;

            // Takes the latest date among invoiced attendance rows for this order and line.
            // WITH(NOLOCK) reads without waiting on locks.
            sb.AppendLine(" SELECT MAX(A.USR_DATE) AS LAST_INVOICED_DATE FROM USR_Y_CCC_ORD_ATTENDANCE A WITH(NOLOCK)");
            sb.AppendLine(" WHERE A.USR_INVOICED_FLAG = 'Y'");
            // Single quotes in the order number are doubled inside the literal.
            sb.AppendFormat(" AND A.USR_ORDER_NO = '{0}' AND A.USR_ORDER_LINE_NO = '{1}' ", Convert.ToString(OrderNumber).Replace("'", "''"), OrderLineNumber);
            request = new DataAccess.SimpleRequest("Select InvoicedDate", sb.ToString(), null);
            rSet.Add(request);
            ds = Global.GetDataSet(BusinessContext, rSet);
            if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
            {
                // With no invoiced rows, MAX returns NULL, so the result stays MinValue.
                if (ds.Tables[0].Rows[0][0] != DBNull.Value)
                {
                    LastInvoicedDate = Convert.ToDateTime(ds.Tables[0].Rows[0][0]);
                }
            }
            return LastInvoicedDate;
        }

        public bool IsCycleEndDateChangeValid(DateTime pCycleEndDate)
        {
            bool validDate = true;
            DateTime validDateValue = new DateTime();
            // For monthly lines with draft schedule data, outside pricing, the requested end date
            // is valid only when it equals a cached draft date.
            if (IsEftInfoPresent() && !_SkipDraftDateValidation && IsMonthlyMembership())
            {
                // Stays set after this call; SetCycleEndDateAsDraftDate then skips re-deriving the
                // end date until a "BEGINDATE" call clears it.
                IsValidatingEnddate = true;
                validDateValue = (GetCycleEndDate(pCycleEndDate, IsValidatingEnddate));
                if (validDateValue != pCycleEndDate)
                {
                    validDate = false;
                }
            }
            else
            {
                // Otherwise, only an end date entered by hand in the current SetCycleEndDate call
                // is judged: it is rejected when the line's current end date is on or after its
                // begin date, and every other case is valid.
                if (_EndDateManuallyChanged)
                {
                    if (this.CycleEndDate >= this.CycleBeginDate)
                    {
                        validDate = false;
                    }
                }
            }
            return validDate;
        }
        #endregion
    }
}

#endregion
