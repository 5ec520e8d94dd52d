/*
 * Validates and defaults split-billing rows that sit in a collection under an order line, each row
 * covering a date range billed to a co-payor. Rows are treated as an ordered sequence: the
 * previous and next rows are found by position in the container. The begin and end date checks
 * compare against those neighbours, the order line's cycle end date, a meeting product's end date
 * and the latest invoiced attendance date. Validate runs the begin-date check first, which may
 * close an open previous row, then the end-date check, then base validation. SetDefaults fills the
 * begin date from the order line or the previous row and picks a calculation method.
 */
using System;
using System.Data;
using System.Linq;
using System.Runtime.Serialization;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.Logging; 


namespace Milerel.API.Community.CommunityInfo 
{
	[Serializable]
	public class DRATATIXCccOrdsplitBilling :Milerel.API.Generated.CommunityInfo.DRATATIXCccOrdsplitBilling
	{
		/// Summary of the deserialization constructor.
		public DRATATIXCccOrdsplitBilling(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		/// Summary of the default constructor.
		public DRATATIXCccOrdsplitBilling() : base()
		{
		}
		
		///<inheritdoc/>
		public DRATATIXCccOrdsplitBilling(BusinessObjectCollection Container) : base(Container)
		{
		}
				
		/// <inheritdoc/>
		public DRATATIXCccOrdsplitBilling(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
		{
		}
				
		/// <inheritdoc/>
		public DRATATIXCccOrdsplitBilling(Schema Schema) : base(Schema)
		{
		}
		
		/// <summary>
		/// Override of DRATATIXCccOrdsplitBilling.Validate.
		/// </summary>	
        public override void Validate()
        {
            // if CoPayor is not selected, throw error
            ValidationIssues.Assert(string.IsNullOrEmpty(OrderDetail.DrataTixSplitBillMasterCustomerId), new IssueBase("GENERIC_ERROR_ISSUE", this, null, new[] { "CoPayor cannot be empty." }));

            // The previous row is only considered for closing when this row's begin date passes
            // every begin-date rule.
            if (ValidateBeginDate(DRATATIXEffectiveBeginDate))
            {
                // TryParse leaves this at DateTime.MinValue when the original value is missing or
                // unparseable, and that is how a begin date being set for the first time is
                // detected.
                DateTime origBeginDate;
                //check if begin date is changed and if so update previous record's end date
                DateTime.TryParse(Convert.ToString(get_GetOriginalPropertyValue("DRATATIXEffectiveBeginDate")), out origBeginDate);
                if (origBeginDate == DateTime.MinValue && 
                    DRATATIXEffectiveBeginDate != DateTime.MinValue && DRATATIXEffectiveBeginDate != DateTime.MinValue)
                {
                    //update previous end date
                    if (PrevRecord != null && PrevRecord.DRATATIXEffectiveEndDate == DateTime.MinValue)
                    {
                        // Closes an open-ended previous row on the day before this one starts. For
                        // example, a begin date of 10 March sets the previous end date to 9 March,
                        // so the ranges neither overlap nor leave a gap.
                        PrevRecord.DRATATIXEffectiveEndDate = DRATATIXEffectiveBeginDate.AddDays(-1);
                    }
                }
            }
            // The end-date rules run whatever the begin-date result was, so both begin and end
            // issues can be present after one call.
            if (ValidateEndDate(DRATATIXEffectiveEndDate))
            {
                DRATATIXEffectiveEndDate = DRATATIXEffectiveEndDate;
                if (DRATATIXEffectiveEndDate == DateTime.MinValue)
                {
                    // DateTime.MinValue stands for "no end date", so the column is stored as null
                    // instead of the minimum date.
                    SetNull(nameof(DRATATIXEffectiveEndDate));
                }
            }

            // Base validation runs after the date adjustments above, so it sees the updated
            // previous end date and the nulled end date.
            base.Validate();
        }

        public override void SetDefaults()
        {
            // Base defaults are applied first, so the begin date and calculation method set below
            // take precedence over them.
            base.SetDefaults();
            //set defaults
            FillStartDate();
            //default the Amount and Calc method
            SetSplitBillDefaultValues();
        }


        /// <summary>
        /// Checks the rules in order and returns false at the first one that fails. Each call first
        /// clears the end-date issue, so a message from an earlier pass does not linger. An
        /// open-ended row, whose end date is MinValue, skips every rule and passes.
        /// </summary>
        private bool ValidateEndDate(DateTime value)
        {
            //clear the splitbilling end date validation
            ValidationIssues.Assert(false, new IssueBase("SPLIT_BILLING_END_DATE_ISSUE", this, null, new[] { string.Empty }));

            if (DRATATIXEffectiveEndDate != DateTime.MinValue)
            {
                //validate end date cannot be before begin date
                if (DRATATIXEffectiveBeginDate != DateTime.MinValue && DRATATIXEffectiveBeginDate > value)
                {
                    //end date cannot be before begin date
                    ValidationIssues.Assert(true, new IssueBase("SPLIT_BILLING_END_DATE_ISSUE", this, null, new[] { "End Date may not be before Begin Date." }));
                    // For example, a begin date of 1 May with an end date of 30 April fails here.
                    return false;
                }
                //Allow modification of Effective End Date for an object When it alone available
                if (!IsNewObjectFlag && DRATATIXEffectiveEndDate == DateTime.MinValue)
                {
                    return true;
                }
                //Check for this, when you are making the effective end date blank
                if (value == DateTime.MinValue && Container.IndexOf(this) == Container.Count - 1)
                {
                    //do nothing, allow to delete the end date
                    return true;
                }
                //validate last invoced date
                if (LastInvoicedDate != DateTime.MinValue && value < LastInvoicedDate)
                {
                    // An end date equal to the latest invoiced attendance date is allowed. The
                    // begin-date rule, by contrast, rejects equality with that date.
                    ValidationIssues.Assert(true, new IssueBase("SPLIT_BILLING_END_DATE_ISSUE", this, null, new[] { "End Date may not be set to a date preceding the Last Service Date Invoiced." }));
                    return false;
                }
                //validate order line cycle end date
                if (OrderDetail.CycleEndDate != DateTime.MinValue && value > OrderDetail.CycleEndDate)
                {
                    return false;
                }
                //validate meeting product end date
                if (OrderDetail?.Product != null && OrderDetail.Product.IsMTGProduct)
                {
                    // For meeting products the program's own end date is also an upper bound,
                    // alongside the order line's cycle end date.
                    if (OrderDetail.Product.MeetingProduct.EndDate != DateTime.MinValue && value > OrderDetail.Product.MeetingProduct.EndDate)
                    {
                        ValidationIssues.Assert(true, new IssueBase("SPLIT_BILLING_END_DATE_ISSUE", this, null, new[] { "End Date may not be after the End Date for the order line or the program, whichever is earlier." }));
                        return false;
                    }
                }
                //validate next record's begin date
                if (NextRecord != null && NextRecord.DRATATIXEffectiveBeginDate != DateTime.MinValue && value >= NextRecord.DRATATIXEffectiveBeginDate)
                {
                    // The next row must begin strictly after this one ends. An end date equal to
                    // the next row's begin date fails.
                    ValidationIssues.Assert(true, new IssueBase("SPLIT_BILLING_END_DATE_ISSUE", this, null, new[] { " Date should be before the next record's Begin Date." }));
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Follows the same pattern as the end-date check: it clears the begin-date issue, then
        /// stops at the first failing rule. Unlike the end-date check, it applies its rules even
        /// when the begin date is empty.
        /// </summary>
        private bool ValidateBeginDate(DateTime value)
        {
            //clear the splitbilling start date validation
            ValidationIssues.Assert(false, new IssueBase("SPLIT_BILLING_BEGIN_DATE_ISSUE", this, null, new[] { string.Empty }));

            //validate last invoced date
            if (LastInvoicedDate != DateTime.MinValue && value <= LastInvoicedDate)
            {
                // The begin date must fall strictly after the latest invoiced date. For example,
                // with attendance invoiced through 15 June, a begin date of 15 June fails and 16
                // June passes.
                ValidationIssues.Assert(true, new IssueBase("SPLIT_BILLING_BEGIN_DATE_ISSUE", this, null, new[] { "Begin Date may not be set to a date preceding the Last Service Date Invoiced." }));
                return false;
            }
            //validate cycle end date
            if (OrderDetail.CycleEndDate != DateTime.MinValue && value > OrderDetail.CycleEndDate)
            {
                // Rejects a begin date later than the order line's cycle end date, when the order
                // line has one.
                ValidationIssues.Assert(true, new IssueBase("SPLIT_BILLING_BEGIN_DATE_ISSUE", this, null, new[] { "Begin Date may not be after the End Date for the order line or the program, whichever is earlier." }));
                return false;
            }

            //validate meeting product end date
            if (OrderDetail?.Product != null && OrderDetail.Product.IsMTGProduct)
            {
                if (OrderDetail.Product.MeetingProduct.EndDate != DateTime.MinValue && value > OrderDetail.Product.MeetingProduct.EndDate)
                {
                    ValidationIssues.Assert(true, new IssueBase("SPLIT_BILLING_BEGIN_DATE_ISSUE", this, null, new[] { "Begin Date may not be after the End Date for the order line or the program, whichever is earlier." }));
                    return false;
                }
            }
            //validate this' end date
            if (DRATATIXEffectiveEndDate != DateTime.MinValue && value > DRATATIXEffectiveEndDate)
            {
                // Within this row, the begin date may equal the end date but may not follow it.
                ValidationIssues.Assert(true, new IssueBase("SPLIT_BILLING_BEGIN_DATE_ISSUE", this, null, new[] { "Begin Date may not be after End Date." }));
                return false;
            }
            //validate previous end date
            if (PrevRecord != null && PrevRecord.DRATATIXEffectiveEndDate != DateTime.MinValue && PrevRecord.DRATATIXEffectiveEndDate >= value)
            {
                // With a previous row ending 9 March, a begin date of 9 March fails and 10 March
                // passes. 10 March is the value FillStartDate would fill in.
                ValidationIssues.Assert(true, new IssueBase("SPLIT_BILLING_BEGIN_DATE_ISSUE", this, null, new[] { "Begin Date should be after the previous record's End Date." }));
                return false;
            }
            //validate previous begin date
            if (PrevRecord != null && PrevRecord.DRATATIXEffectiveBeginDate != DateTime.MinValue && PrevRecord.DRATATIXEffectiveBeginDate >= value)
            {
                // Also keeps row begin dates strictly increasing through the container, even when
                // the previous row has no end date.
                ValidationIssues.Assert(true, new IssueBase("SPLIT_BILLING_BEGIN_DATE_ISSUE", this, null, new[] { "Begin Date should be after the previous record's Begin Date." }));
                return false;
            }
            return true;
        }

        /// <summary>
        /// DRATATIX Extension
        /// </summary>
        public DateTime LastInvoicedDate
        {
            // Takes the latest CmtDate among the parent order line's attendance rows that are
            // flagged as invoiced. When the collection is empty or nothing is invoiced, the result
            // is DateTime.MinValue, which every caller reads as "nothing invoiced".
            get
            {
                DateTime? lastInvoicedDate = null;
                if (OrderDetail.DRATATIXOrderAttendance.Expand().Count > 0)
                {
                    lastInvoicedDate = OrderDetail.DRATATIXOrderAttendance.Cast<Generated.CommunityInfo.DRATATIXCccOrderAttendance>().Where(oa => oa.CmtInvoicedFlag).Select(oa => oa.CmtDate).DefaultIfEmpty().Max();
                } 
                return lastInvoicedDate ?? new DateTime() ;
            }
        }

        /// <summary>
        /// Neighbours are found by position in the container, not by date. The first row has no
        /// previous row.
        /// </summary>
        private DRATATIXCccOrdsplitBilling PrevRecord
        {
            get
            {
                int currIndex = this.Container.IndexOf(this);
                if (currIndex == 0)
                    return null;
                else
                    return (DRATATIXCccOrdsplitBilling)this.Container[currIndex - 1];
            }
        }

        /// <summary>
        /// The parent object is cast to an order line, and every order-line lookup in this class
        /// goes through it.
        /// </summary>
        private Milerel.API.Community.OrderInfo.OrderDetail OrderDetail => (Milerel.API.Community.OrderInfo.OrderDetail) ParentObject;

        /// <summary>
        /// Returns null for the last row in the container, which lets the last row end at any date
        /// the other rules allow.
        /// </summary>
        private DRATATIXCccOrdsplitBilling NextRecord
        {
            get
            {
                int currIndex = this.Container.IndexOf(this);
                if (currIndex == this.Container.Count - 1)
                    return null;
                else
                    return (DRATATIXCccOrdsplitBilling)this.Container[currIndex + 1];
            }
        }

        // Default begin date to the order line's cycle begin date when this is the first SplitBill record.
        // Else, set it to PrevRecord.EndDate + 1
        private void FillStartDate()
        {
            // When the previous row is open-ended, the begin date is left unchanged.
            if (Container.Count == 1)
            {
                DRATATIXEffectiveBeginDate = OrderDetail.CycleBeginDate;
            }
            else if (PrevRecord != null && PrevRecord.DRATATIXEffectiveEndDate != DateTime.MinValue)
            {
                DRATATIXEffectiveBeginDate = PrevRecord.DRATATIXEffectiveEndDate.AddDays(1);
            }
        }

        private void SetSplitBillDefaultValues()
        {
            // The method is only filled in when empty, so a value already chosen is never
            // overwritten.
            if (string.IsNullOrWhiteSpace(DRATATIXCalcMethodCode))
            {
                if (IsNewObjectFlag)
                {
                    CachedApplicationOrganizationUnit parentOrgData = CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId);
                    // If no cached organization unit data is found, the flag check is skipped and
                    // the method falls back to PERCENTAGE, the same as when the flag is unchecked.
                    if (parentOrgData != null && parentOrgData.DRATATIXSplitBillCalcFlag)
                    {
                        DRATATIXCalcMethodCode = "AMOUNT";
                    }
                    else
                    {
                        // ISSUE: if 'Calc Amount' flag on 'Parent Org > Split Bill Info' tab is not checked, then default calc method to "Percentage"
                        DRATATIXCalcMethodCode = "PERCENTAGE";
                    }
                }
                else
                {
                    // For existing rows the method is inferred from the stored data: any nonzero
                    // percentage means PERCENTAGE, otherwise AMOUNT.
                    if (DRATATIXPercentageDue != 0)
                    {
                        DRATATIXCalcMethodCode = "PERCENTAGE";
                    }
                    else
                    {
                        DRATATIXCalcMethodCode = "AMOUNT";
                    }
                }
            }
        }

        private static Logger _logger = LogManager.GetLogger("Milerel.API.Community");



    }
}
