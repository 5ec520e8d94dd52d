using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.MembershipInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ProductInfo;
using Milerel.Logging;

using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Text;
using Milerel.DataAccess;
using TIMSS.Enumerations;

namespace Milerel.API.Base.OrderInfo
{
	public partial class OrderDetail : Milerel.API.Generated.OrderInfo.OrderDetail
	{
        #region [ Functions ]

		#region [Private]
        /// <summary>
        /// Chooses between the base validation and a local check of WarehouseId, using the user
        /// data element and the process breadcrumbs kept in the input properties. The local path
        /// runs only when an enterprise call has already invoked one of the two warehouse
        /// validation processes; every other call goes to the base implementation.
        /// </summary>
        public override bool ValidateWarehouseId()
        {
            bool lBreadCrumbNotSet = true;
            if (!IsDataSourceGetByIdCall)
            {
                // On a get-by-id data source call the user data element is not read, and the flag
                // stays true.
                lBreadCrumbNotSet = GetInputProperties().Users.GetUserDataElementValue("IS_ENTERPRISE_CALL") != "Y";
            }

            // The flag also stays true unless at least one of the two process names has already
            // been recorded as invoked.
            lBreadCrumbNotSet = lBreadCrumbNotSet || (! GetInputProperties().Processes.IsProcessInvoked("ValidateBinLocationOrWarehouse") && ! GetInputProperties().Processes.IsProcessInvoked("ValidateWarehouseId"));
            if (lBreadCrumbNotSet)
            {
                // The breadcrumb call's result replaces the flag, so its return value alone
                // decides whether the base validation runs on this pass.
                lBreadCrumbNotSet = GetInputProperties().Processes.SetOrCheckIsProcessInvoked("ValidateBinLocationOrWarehouse");
            }

            if (lBreadCrumbNotSet)
            {
                // The base result is returned as is; none of the local issue handling below runs.
                return base.ValidateWarehouseId();
            }

            // A blank warehouse counts as an error only for inventory, non-service lines that do
            // not already carry the out-of-stock issue, so that issue is not joined by a second
            // warehouse issue on the same line.
            bool lShould = Subsystem == BusinessCommon.Subsystem.Inventory && this.ProductTypeCode != BusinessCommon.Product.Service && this.WarehouseId.Length == 0 && ! this.ValidationIssues.Contains(IssueBase.GetIssueKey(Constants.IssueKeys.ORD_PRODUCT_OUT_OF_STOCK_CANNOT_ORDER_ISSUE, this));
            // The issue is keyed to this line and labelled with the warehouse field label.
            ValidationIssues.Assert(lShould, new IssueBase(Constants.IssueKeys.ORD_INVALID_WAREHOUSE_ID_ISSUE, this, BusinessCommon.WarehouseIdLabel));
            ValidationIssues.Remove(IssueBase.GetIssueKey(Constants.IssueKeys.ORD_PRESHIPPED_CODE_EXISTS_ISSUE, this, BusinessCommon.WarehouseIdLabel));  // Removed so that the correct warehouse issue is not overwritten
            
            // Don't execute on new object
            if (!IsNewObjectFlag)
            {
                // Check for changes
				bool lPerformCheck = get_IsPropertyValueChanged("WarehouseId") && TIMSS.Common.Utilities.StringsEqual(Subsystem,BusinessCommon.Subsystem.Inventory) && WarehouseId.Length > 0;
                if (lPerformCheck)
                {
                    // A pending line whose warehouse differs from its original value gets the
                    // preshipped-code issue, which was removed just above and so is raised again
                    // only here.
                    if (TIMSS.Common.Utilities.StringInArr(FulfillStatusCode, new string[] { BusinessCommon.FulfillmentStatus.Pending }))
                    { 
                        ValidationIssues.Assert(Subsystem == BusinessCommon.Subsystem.Inventory && WarehouseId != Convert.ToString(get_GetOriginalPropertyValue("WarehouseId")), new IssueBase(Constants.IssueKeys.ORD_PRESHIPPED_CODE_EXISTS_ISSUE, this, BusinessCommon.WarehouseIdLabel));
                    }
                    // Determine if the base will handle the issue, otherwise the changed issue will be set (does not remove previous issue)
					if (TIMSS.Common.Utilities.StringInArr(FulfillStatusCode, new string[] { BusinessCommon.FulfillmentStatus.Shipped }))
                    {
                        // Check to see if the base will handle the issue
						if (! ValidationIssues.HandleResponseRequiredIssue(IssueBase.GetIssueKey(Constants.IssueKeys.ORD_CHANGE_WAREHOUSE_ISSUE, this, BusinessCommon.WarehouseIdLabel)))
                        {
                            // Base did not handle the issue. The issue will be recorded as an edit issue
							ValidationIssues.Assert(true, new IssueBase(Constants.IssueKeys.ORD_CHANGE_WAREHOUSE_ISSUE, this, BusinessCommon.WarehouseIdLabel));
                        }
                    }
                    else
                    {
						// On lines that are not shipped, the change-warehouse issue is asserted
						// with a false condition instead of being raised.
						ValidationIssues.Assert(false, new IssueBase(Constants.IssueKeys.ORD_CHANGE_WAREHOUSE_ISSUE, this, BusinessCommon.WarehouseIdLabel));
                    }
                }
            }

            // The local path always reports success; any problems it finds are carried only in
            // ValidationIssues.
            return true;
        }
		
        /// <summary>
        /// Assigns the warehouse, validates it, then clears the bin location and inventory values.
        /// The steps must stay in this order, so that validation sees the new value and the bin
        /// data no longer points to the old warehouse.
        /// </summary>
        public override bool SetWarehouseId(string pWarehouseId)
        {
            WarehouseId = pWarehouseId;
            ValidateWarehouseId();
            // An empty string is passed so the bin location is reset rather than carried over to
            // the new warehouse.
            SetBinLocationAndInventoryValues(string.Empty);
            // Change tracking compares with the original value, so setting the warehouse back to
            // its loaded value leaves the manual flag false.
            ManualWarehouseFlag = get_IsPropertyValueChanged("WarehouseId");
            return true;
        }

		#endregion

		#region [Public]

        /// <summary>
        /// Keeps a running total per key on the order master rather than on the line, so that every
        /// line sharing a key adds to the same figure.
        /// </summary>
        public virtual void AddToUsedInventory(string Key, int Quantity)
        {
            // Read-modify-write: with 3 already used under the key and Quantity 2, the stored
            // total becomes 5; a negative Quantity lowers it.
            OrderMaster.SetUsedInventoryQuantity(Key, OrderMaster.GetUsedInventoryQuantity(Key) + Quantity);
            LineAddedToUsedInventory = true;
        }

        /// <summary>
        /// Copies the pricing context from PriceItem and then sets the unit price, either through
        /// schedule pricing or through the currency unit price. A failure in either of these
        /// returns false at once, and the proration step is then skipped. After pricing it prorates
        /// when both IsProrationRequired and ProrateFlag are set.
        /// </summary>
        public virtual bool SetMembershipPrice()
        {

                // Price begin date, currency and dues schedule id are taken from PriceItem before
                // any pricing call, so the pricing methods work with the current values.
                this.PriceBeginDate = PriceItem.PriceBeginDate;

                PricingCurrencyCode = PriceItem.CurrencyCode;

                this.DuesScheduleId = this.PriceItem.ScheduleId;

                // Both not-found issues are removed first so that an issue left from an earlier
                // pricing pass does not survive a successful one.
                ValidationIssues.Remove(IssueBase.GetIssueKey(Constants.IssueKeys.ORD_BASIS_HISTORY_NOT_FOUND, this));
                ValidationIssues.Remove(IssueBase.GetIssueKey(Constants.IssueKeys.ORD_SCHEDULE_PRICING_NOT_FOUND, this));

                #region Schedule[Package] Pricing

                // See row 46 in spec. The limitaiton here is that this particular logic works well if invocation is coming from UI or BC doing in general.
                // there could be a chance, anyone directly sets the OrderDetail properites like RateStructure, Rate Code and not the ship customer then this case fails.
                // This is the reason, earlier we were executing properites. Now, we are calling the rules.
                if (this.PriceItem.UseScheduleFlag && this.PriceItem.ScheduleId.Length > 0 && ShipCustomer != null)
                {
                    // Compute the schedule pricing
                    if (!ComputeSchedulePricing())
                    {
                        // The false result is passed up unchanged; the begin date, the currency
                        // and the proration below are not touched.
                        return false;
                    }
                }
                else
                {
                    // Set the unit price
                    // We should not call the Rules (indirectly) when either Rate Structure or Rate Code hasn't changed. Bcoz, invoking Rules create Pricing Object.
                    if (!IsNewObjectFlag && TIMSS.Common.Utilities.StringsEqual(Convert.ToString(get_GetOriginalPropertyValue("RateStructure")), RateStructure)
                        && TIMSS.Common.Utilities.StringsEqual(Convert.ToString(get_GetOriginalPropertyValue("RateCode")), RateCode))
                    {
                        // Do nothing
                    }
                    else
                    {
                        // Reached for new lines, or when the rate structure or rate code differs
                        // from its original value; an unchanged existing line keeps its current
                        // unit price.
                        if (!SetCurrencyUnitPrice(PriceItem.Price, PriceItem.FairMarketValue))
                        {
                            return false;
                        }
                    }
                }

                #endregion

                // Set again after pricing, so the line ends up with PriceItem's begin date and
                // currency whatever the pricing calls did in between.
                this.PriceBeginDate = PriceItem.PriceBeginDate;

                PricingCurrencyCode = PriceItem.CurrencyCode;

                // Proration runs only when both the date computation flag and the line's own
                // ProrateFlag are set.
                if (this.IsProrationRequired && ProrateFlag)
                 {
                    ProRateAmount();
                }
                else
                {
                    // If the Product's Type or Rate Structure has changed do not Pro Rate.
                    if (this.IsNewObjectFlag)
                    {
                        // For a new line that is not being prorated, ProrateFlag is cleared so it
                        // does not carry over into a later pricing pass.
                        ProrateFlag = false;
                    }
                }
                return true;
        }
        /// <summary>
        /// Fills the membership cycle dates. A newly added line with no begin date gets both its
        /// dates computed. A modified line, or an added line that already has a begin date, keeps
        /// its begin date and has only its end date, grace date and description recomputed.
        /// </summary>
        public virtual void ResetMembershipDate()
        {
            // check the dates and set the graceDate and Actualmember endDates
            if (ObjectState == BusinessObjectState.Added && CycleBeginDate == System.DateTime.MinValue)
            {
                // The start must be computed first, because ComputeMembershipEndDate derives the
                // end from CycleBeginDate.
                CycleBeginDate = ComputeMembershipStartDate();
                CycleEndDate = ComputeMembershipEndDate();
                // InitialBeginDate is set only when the line has no original order number.
                if (OriginalOrderNumber.Length == 0)
                {
                    InitialBeginDate = CycleBeginDate;
                }

                // The grace date is derived from CycleEndDate, so it is set only after the end
                // date.
                SetGraceDateForMBR();
            }
            else if (ObjectState == BusinessObjectState.Modified || ObjectState == BusinessObjectState.Added && CycleBeginDate > System.DateTime.MinValue)
            {
                // The else-if above reads as Modified or (Added and begin date set), because &&
                // binds tighter than ||.
                if (Product != null && Subsystem == BusinessCommon.Subsystem.Membership)
                {
                    // Recompute the dates
                    CycleEndDate = ComputeMembershipEndDate();
                    SetGraceDateForMBR();
                    SetDescription();
                }
            }
        }

        /// <summary>
        /// Derives the cycle end from the product's default end mask, the cycle begin date and the
        /// rate code's unit count. For most masks it first finds an anchor date, then adds
        /// NumberOfUnits months and steps back one day. Afterwards it refreshes
        /// ActualMembershipEndDate and, when that differs from the result, sets
        /// IsProrationRequired.
        /// </summary>
        public virtual DateTime ComputeMembershipEndDate()
        {
            System.DateTime lActualEndDate = new System.DateTime();
            System.DateTime lTmpEndDate = new System.DateTime();
            string lTmpDateStr = string.Empty;
            int lTmpMth = 0;

            int lTmpYear = 0;
            int lTmpMonth = 0;
            string lTmpEndMask = null;

            #region [ Proration ]

            // With proration already required, a stored end that is not before the begin date is
            // kept unchanged.
            if (IsProrationRequired && CycleEndDate >= CycleBeginDate)
            {
                return CycleEndDate;
            }

            #endregion

            // The mask, month and year come from the product and from CycleBeginDate; lTmpEndDate
            // starts as the begin date, and masks that match no case and lack the END prefix keep
            // that value as their anchor.
            lTmpEndMask = Product.MembershipProduct.DefaultEndMask;
            lTmpEndDate = CycleBeginDate;
            lTmpMonth = lTmpEndDate.Month;
            lTmpYear = lTmpEndDate.Year;

            if (lTmpEndMask == BusinessCommon.MembershipEndMask.OneYearPlus && CycleBeginDate.Day == 1)
            {
                // A one-year-plus mask on a begin date that falls on day 1 is replaced by the
                // literal "1YR" before the switch.
                lTmpEndMask = "1YR";
            }
            switch (lTmpEndMask)
            {
                case BusinessCommon.MembershipEndMask.OneYearMinus:
                   // The day argument is the day of the first of the month, which is 1, so the
                   // anchor is the first of the begin month: begin month 3, day 15 gives month 3,
                   // day 1. A failed parse is logged, and TryParseExact leaves DateTime.MinValue.
                   lTmpDateStr = Functions.InvariantDateFormat(lTmpYear.ToString(), lTmpMonth.ToString(),
                       new System.DateTime(lTmpYear, lTmpMonth, 1).Day.ToString());
                   if (!DateTime.TryParseExact(lTmpDateStr, _dateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out lTmpEndDate))
                   {
                       _logger.Error(this.BusinessContext,
                                        string.Format("Error parsing membership end date. String is {0}",
                                                      lTmpDateStr));
                   }
                    break;
                case BusinessCommon.MembershipEndMask.OneYearPlus:
                    // December is handled apart because month 13 cannot be built; for that month
                    // the 31st plus one day gives day 1 of month 1 of the next year.
                    if (lTmpMonth == 12)
                    {
                        lTmpDateStr = Functions.InvariantDateFormat(lTmpYear.ToString(), "12", "31"); 
                        if (!DateTime.TryParseExact(lTmpDateStr, _dateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out lTmpEndDate))
                        {
                            _logger.Error(this.BusinessContext,
                                             string.Format("Error parsing membership end date. String is {0}",
                                                           lTmpDateStr));
                        }
                        lTmpEndDate = lTmpEndDate.AddDays(1);
                    }
                    else
                    {
                        // For the other months the anchor is the first of the following month, so
                        // begin month 3 gives month 4, day 1.
                        lTmpDateStr = Functions.InvariantDateFormat(lTmpYear.ToString(), (lTmpMonth + 1).ToString(),
                            new System.DateTime(lTmpYear, lTmpMonth + 1, 1).Day.ToString());
                        if (!DateTime.TryParseExact(lTmpDateStr, _dateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out lTmpEndDate))
                        {
                            _logger.Error(this.BusinessContext,
                                             string.Format("Error parsing membership end date. String is {0}",
                                                           lTmpDateStr));
                        }
                    }
                    break;
                default:
                    // Handle ENDxx mask, where xx is the month.
                    if (lTmpEndMask.StartsWith(BusinessCommon.MembershipEndMask.Suffix_to_EndMonth))
                    {
                        // The END prefix is removed from the mask and the remaining month number
                        // is parsed with the begin year and day 1, and lTmpMth takes the month of
                        // the parsed date.
                        lTmpDateStr = Functions.InvariantDateFormat(lTmpYear.ToString(), lTmpEndMask.Replace(BusinessCommon.MembershipEndMask.Suffix_to_EndMonth, string.Empty), "01");
                        if (!DateTime.TryParseExact(lTmpDateStr, _dateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out lTmpEndDate))
                        {
                            _logger.Error(this.BusinessContext,
                                             string.Format("Error parsing membership end date. String is {0}",
                                                           lTmpDateStr));
                        }
                        lTmpMth = lTmpEndDate.Month; //Month variable needs to be set here using the month portion of the END mask

                        // A begin month after the mask month puts the end in the next year. With
                        // END06 and begin month 9: the first of month 1 of year+1, plus 6 months,
                        // is the first of month 7, minus a day is the last day of month 6 of
                        // year+1.
                        if (lTmpMonth > lTmpMth)
                        {
                            lTmpDateStr = Functions.InvariantDateFormat((lTmpYear + 1).ToString(), "01", "01");
                            if (!DateTime.TryParseExact(lTmpDateStr, _dateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out lTmpEndDate))
                            {
                                _logger.Error(this.BusinessContext,
                                             string.Format("Error parsing membership end date. String is {0}",
                                                           lTmpDateStr));
                            }
                            lTmpEndDate = lTmpEndDate.AddMonths(lTmpMth);
                            lTmpEndDate = lTmpEndDate.AddDays(-1);

                            lActualEndDate = lTmpEndDate;
                        }
                        else
                        {
                            // With a begin month at or before the mask month, the end falls on the
                            // last day of the mask month of the same year, including when both
                            // months are equal.
                            lTmpDateStr = Functions.InvariantDateFormat(lTmpYear.ToString(), "01", "01");
                            if (!DateTime.TryParseExact(lTmpDateStr, _dateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out lTmpEndDate))
                            {
                                _logger.Error(this.BusinessContext,
                                             string.Format("Error parsing membership end date. String is {0}",
                                                           lTmpDateStr));
                            }
                            lTmpEndDate = lTmpEndDate.AddMonths(lTmpMth);
                            lTmpEndDate = lTmpEndDate.AddDays(-1);

                            lActualEndDate = lTmpEndDate;
                        }

                        // Rate codes of more than 12 units extend the END date by the extra
                        // months, so 24 units adds 12 months to the date found above.
                        if (RateCodeItem != null && RateCodeItem.NumberOfUnits > 12)
                        {
                            lActualEndDate = lActualEndDate.AddMonths(RateCodeItem.NumberOfUnits - 12);
                        }
                    }
                    break;
            }

            #region Prorated

            // Masks without the END prefix end NumberOfUnits months after the anchor, minus one
            // day. A one-year-plus anchor on the first of month 4 with 12 units gives the last day
            // of month 3 a year later. Without a rate code these masks leave the result at
            // DateTime.MinValue.
            if (RateCodeItem != null && ! lTmpEndMask.StartsWith(BusinessCommon.MembershipEndMask.Suffix_to_EndMonth))
            {
                lTmpEndDate = lTmpEndDate.AddMonths(RateCodeItem.NumberOfUnits);
                lTmpEndDate = lTmpEndDate.AddDays(-1);
                lActualEndDate = lTmpEndDate;
            }

            #endregion

            if (RateCodeItem != null)
            {
                // ActualMembershipEndDate is refreshed only when a rate code exists; without one
                // the comparison below uses whatever value it already holds.
                SetActualMemberShipEndDate(lActualEndDate);
            }

            // A computed end that differs from the actual membership end marks the line for
            // proration, so the next start and end computations return the stored cycle dates.
            if (ActualMembershipEndDate != lActualEndDate)
            {
                this.IsProrationRequired = true;
            }

            return lActualEndDate;
        }

        /// <summary>
        /// Plain accessor over the backing field. ComputeMembershipEndDate compares the computed
        /// end with this value to decide whether proration is required.
        /// </summary>
        public virtual DateTime ActualMembershipEndDate
        {
            get
            {
                return _ActualMembershipEndDate;
            }
            set
            {
                _ActualMembershipEndDate = value;
            }
        }

        /// <summary>
        /// Derives the actual end date from CycleBeginDate plus NumberOfUnits months minus a day,
        /// then snaps it to a month end for the two one-year masks. Needs RateCodeItem to be
        /// non-null.
        /// </summary>
        protected virtual void SetActualMemberShipEndDate(DateTime dtNewEndDate)
        {
            string lEndMask = null;
            System.DateTime lTmpEndDate = new System.DateTime();
            int lMonth = 0;
            int lYear = 0;

            lEndMask = Product.MembershipProduct.DefaultEndMask;
            // Base case: 12 units from a begin on day 15 of month 3 gives day 14 of month 3 a year
            // later.
            lTmpEndDate = CycleBeginDate.AddMonths(RateCodeItem.NumberOfUnits);
            lTmpEndDate = lTmpEndDate.AddDays(-1);
            if (lEndMask == BusinessCommon.MembershipEndMask.OneYearPlus)
            {
                lMonth = lTmpEndDate.Month;
                lYear = lTmpEndDate.Year;
                // For the one-year-plus mask, the month is moved back one when the mask's first
                // three characters equal the latest-calendar prefix, and the result is then the
                // last day of that month.
                if (lEndMask.Substring(0, 3) == BusinessCommon.MembershipStartMask.Prefix_forLatestCalender)
                {
                    lMonth = lTmpEndDate.Month - 1;
                }
                ActualMembershipEndDate = new DateTime(lYear, lMonth, DateTime.DaysInMonth(lYear, lMonth));

            }
            else if (lEndMask == BusinessCommon.MembershipEndMask.OneYearMinus)
            {
                // For the one-year-minus mask the result is the last day of the month before
                // dtNewEndDate's month; month 0 wraps, so a new end in month 1 of year Y gives day
                // 31 of month 12 of year Y-1.
                lMonth = dtNewEndDate.Month - 1;
                lYear = dtNewEndDate.Year;
                if (lMonth == 0)
                {
                    lMonth = 12;
                    lYear = lYear - 1;
                }
                ActualMembershipEndDate = new DateTime(lYear, lMonth, DateTime.DaysInMonth(lYear, lMonth));
            }
            else
            {
                // Any other mask keeps the plain begin-plus-units date.
                ActualMembershipEndDate = lTmpEndDate;
            }
        }

        /// <summary>
        /// Picks the cycle start from the product's default start mask and a basis date, which is
        /// the open batch date when there is one and the order date otherwise. Masks that match no
        /// case and lack the latest-calendar prefix return DateTime.MinValue. A failed parse is
        /// logged and leaves DateTime.MinValue.
        /// </summary>
        public virtual DateTime ComputeMembershipStartDate()
        {
            int lBasisDay = default (int);
            string lTmpStartMask = string.Empty;
            string lTmpDateStr = string.Empty;
            int lBasisMth = 0;
            int lBasisYear = 0;
            int lLatestMonth = 0;
            string lTmpEndMask = string.Empty;
            string lStrMonth = string.Empty;
            System.DateTime lDtStart = new DateTime();
            ProductRateCode lRateCode = null;

            // Once proration is required the stored begin date is kept, so a recomputation does
            // not move the start of an already prorated cycle.
            if (IsProrationRequired)
            {
                return CycleBeginDate;
            }

            lTmpStartMask = Product.MembershipProduct.DefaultStartMask;
            lTmpEndMask = Product.MembershipProduct.DefaultEndMask;

            // Here | binds tighter than &&, so this reads as a prefixed start mask together with
            // either one-year end mask; the end mask is then replaced by the literal "1YEAR",
            // which changes what the mask comparison in the default branch sees.
            if (lTmpStartMask.StartsWith(BusinessCommon.MembershipStartMask.Prefix_forLatestCalender) && lTmpEndMask == BusinessCommon.MembershipEndMask.OneYearPlus | lTmpEndMask == BusinessCommon.MembershipEndMask.OneYearMinus)
            {
                lTmpEndMask = "1YEAR";
            }

            // Get Payment Date from parent Batch. The batch date wont be filled for the new records.
            if (CurrentOpenBatchInfo != null)
            {
                // Only the day, month and year of the basis date are used; any time of day is
                // dropped.
                lBasisDay = CurrentOpenBatchInfo.BatchDate.Day;
                lBasisMth = CurrentOpenBatchInfo.BatchDate.Month;
                lBasisYear = CurrentOpenBatchInfo.BatchDate.Year;
            }
            else
            {
                lBasisDay = OrderDate.Day;
                lBasisMth = OrderDate.Month;
                lBasisYear = OrderDate.Year;
            }
            switch (lTmpStartMask)
            {
                case BusinessCommon.MembershipStartMask.NextMonth:
                    // Next-month start is always day 1 of the following month, so basis month 12
                    // gives day 1 of month 1 of the next year.
                    if (lBasisMth == 12)
                    {
                        lTmpDateStr = Functions.InvariantDateFormat((lBasisYear + 1).ToString(), "01", "01");
                    }
                    else
                    {
                        lTmpDateStr = Functions.InvariantDateFormat(lBasisYear.ToString(), (lBasisMth + 1).ToString(), "01");
                    }
                    if (!DateTime.TryParseExact(lTmpDateStr, _dateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out lDtStart))
                    {
                        _logger.Error(this.BusinessContext,
                                         string.Format("Error parsing membership end date. String is {0}",
                                                       lTmpDateStr));
                    }
                    break;
                case BusinessCommon.MembershipStartMask.BeginLatestCalender:
                    // Starts on day 1 of the basis month.
                    lTmpDateStr = Functions.InvariantDateFormat(lBasisYear.ToString(), lBasisMth.ToString(), "01");
                    if (!DateTime.TryParseExact(lTmpDateStr, _dateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out lDtStart))
                    {
                        _logger.Error(this.BusinessContext,
                                         string.Format("Error parsing membership end date. String is {0}",
                                                       lTmpDateStr));
                    }
                    break;
                case BusinessCommon.MembershipStartMask.CurrentDate:
                    // This mask and the no-mask case below both start on the basis date itself.
                    lTmpDateStr = Functions.InvariantDateFormat(lBasisYear.ToString(), lBasisMth.ToString(), lBasisDay.ToString());
                    if (!DateTime.TryParseExact(lTmpDateStr, _dateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out lDtStart))
                    {
                        _logger.Error(this.BusinessContext,
                                         string.Format("Error parsing membership end date. String is {0}",
                                                       lTmpDateStr));
                    }
                    break;
                case BusinessCommon.MembershipStartMask.NoMask:
                    lTmpDateStr = Functions.InvariantDateFormat(lBasisYear.ToString(), lBasisMth.ToString(), lBasisDay.ToString());
                    if (!DateTime.TryParseExact(lTmpDateStr, _dateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out lDtStart))
                    {
                        _logger.Error(this.BusinessContext,
                                         string.Format("Error parsing membership end date. String is {0}",
                                                       lTmpDateStr));
                    }
                    break;
                case BusinessCommon.MembershipStartMask.CuttoffMonth:
                    // get the cutoff day from the global cache data
                    CachedApplicationCode lLatestMonthData = CachedApplicationCode.GetCachedData(this.BusinessContext, BusinessCommon.Subsystem.Membership, BusinessCommon.GlobalDataConfigurationNames.DefaultStartMask, BusinessCommon.MembershipStartMask.CuttoffMonth);
                    bool lTmpOutBool = false;
                    // The cutoff day is read from Option1 of the cached application code; if the
                    // code is missing, blank or not numeric, no cutoff applies and the start is
                    // day 1 of the basis month.
                    if (lLatestMonthData != null && lLatestMonthData.Option1.Length > 0)
                    {
                        lTmpOutBool = int.TryParse(lLatestMonthData.Option1, out lLatestMonth);
                    }

                    if (lTmpOutBool)
                    {
                        // A basis day after the cutoff moves the start to the next month. With
                        // cutoff 15 and basis day 20 in month 12, the month becomes 13, wraps to
                        // 1, and the year goes up by one.
                        if (lBasisDay > lLatestMonth)
                        {
                            lBasisMth = lBasisMth + 1;  //increment by one month

                            if (lBasisMth == 13)
                            {
                                lBasisMth = 1;  // reset to January
                                lBasisYear = lBasisYear + 1;
                            }
                        }
                    }

                    lTmpDateStr = Functions.InvariantDateFormat(lBasisYear.ToString(), lBasisMth.ToString(), "01");
                    if (!DateTime.TryParseExact(lTmpDateStr, _dateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out lDtStart))
                    {
                        _logger.Error(this.BusinessContext,
                                         string.Format("Error parsing membership end date. String is {0}",
                                                       lTmpDateStr));
                    }
                    break;
                case BusinessCommon.MembershipStartMask.CuttoffYear:
                    bool lCheckDate = false;

                    // get the latest month from the globalcache dat
                    CachedApplicationCode lLatestMonthDataCuttoffYear = CachedApplicationCode.GetCachedData(this.BusinessContext, BusinessCommon.Subsystem.Membership, BusinessCommon.GlobalDataConfigurationNames.DefaultStartMask, BusinessCommon.MembershipStartMask.CuttoffYear);

                    // The default start is day 1 of month 1 of the basis year; the checks below
                    // may move it to the next year.
                    lTmpDateStr = Functions.InvariantDateFormat(lBasisYear.ToString(), "01", "01");

                    if (lLatestMonthDataCuttoffYear != null && lLatestMonthDataCuttoffYear.Option1.Length > 0)
                    {
                        lCheckDate = int.TryParse(lLatestMonthDataCuttoffYear.Option1, out lLatestMonth);
                    }
                    else
                    {
                        lCheckDate = false;
                    }

                    // The cutoff month comes from Option1; with cutoff 9 and basis month 10 the
                    // start becomes day 1 of month 1 of the next year.
                    if (lCheckDate)
                    {
                        if (lBasisMth > lLatestMonth)
                        {
                             lTmpDateStr = Functions.InvariantDateFormat((lBasisYear + 1).ToString(), "01", "01");
                        }
                    }
                    else
                    {
                        // Without a usable cached cutoff, the June constant is used as the cutoff
                        // month.
                        if (lBasisMth > BusinessCommon.Months.June) //the cutoff value
                        {
                            lTmpDateStr = Functions.InvariantDateFormat((lBasisYear + 1).ToString(), "01", "01");
                        }
                    }

                    if (!DateTime.TryParseExact(lTmpDateStr, _dateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out lDtStart))
                    {
                        _logger.Error(this.BusinessContext,
                                         string.Format("Error parsing membership end date. String is {0}",
                                                       lTmpDateStr));
                    }
                    break;
                default:
                    // Handle BEG_xx mask. Where xx is the month.
                    if (lTmpStartMask.StartsWith(BusinessCommon.MembershipStartMask.Prefix_forLatestCalender))
                    {
                        lStrMonth = lTmpStartMask.Replace(BusinessCommon.MembershipStartMask.Prefix_forLatestCalender, string.Empty);

                        // The year is adjusted only when the rate code's unit count equals the
                        // January constant and the start and end masks match from their fifth
                        // character on.
                        lRateCode = RateCodeItem;
                        bool lMatchFlag = false;
                        if (lRateCode!=null && lRateCode.NumberOfUnits == BusinessCommon.Months.January)
                        {
                            lMatchFlag = lTmpStartMask.Substring(4) == lTmpEndMask.Substring(4);
                        }

                        if (lMatchFlag)
                        {
                            // The mask month is parsed with a placeholder year only to get its
                            // month number, which is then compared with the order date's month,
                            // not with the batch date.
                            DateTime.TryParse(string.Format("{0}-{1}-{2}", "1900", lStrMonth, "01"), out lDtStart);
                            if (lDtStart.Month < OrderDate.Month)
                            {
                                // With mask month 7 and an order in month 9, the start moves to
                                // day 1 of month 7 of the next year, so it does not fall in the
                                // past.
                                lBasisYear = lBasisYear + 1;
                            }
                        }
                        lTmpDateStr = Functions.InvariantDateFormat(lBasisYear.ToString(), lStrMonth, "01");
                        if (!DateTime.TryParseExact(lTmpDateStr, _dateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out lDtStart))
                        {
                            _logger.Error(this.BusinessContext,
                                             string.Format("Error parsing membership end date. String is {0}",
                                                           lTmpDateStr));
                        }
                    }
                    break;
            }
            // Returns the parsed start; cases whose parse failed return DateTime.MinValue.
            return lDtStart;
        }

        /// <summary>
        /// Returns true unconditionally; a derived class can override it to supply a real check.
        /// </summary>
        protected virtual bool IsMemberGroupActive()
        {
            return true;
        }

        /// <summary>
        /// Returns false only when the product has no membership product. Otherwise it checks
        /// standalone membership lines for a better rate structure and sets the description, then
        /// returns true.
        /// </summary>
        public virtual bool SetMembershipValues()
        {
            // Need to check for a 'Member Product' - if this product is not a member product there is nothing to do.
            if (Product.MembershipProduct == null)
            {
                return false;
            }

            #region BetterRateStrucutre computation
            // Only lines that are not package, component or CAC lines qualify, and only if they
            // are their own related line (top level) or have the package-component line type.
            if (!TIMSS.Common.Utilities.StringsEqual(LineTypeCode, BusinessCommon.LineType.Package) && !TIMSS.Common.Utilities.StringsEqual(LineTypeCode, BusinessCommon.LineType.Component)
                && !TIMSS.Common.Utilities.StringsEqual(Product.ProductTypeCode, BusinessCommon.ProductType.CAC)
                && (OrderLineNumber == RelatedLineNumber || TIMSS.Common.Utilities.StringsEqual(this.LineTypeCode, BusinessCommon.LineType.PackageComponent)))
            {
                // When a better rate structure is available, the manual-price flag is cleared so
                // the qualified price can apply, and the order master records both the qualified
                // rate structure and the rate structure it had before.
                if (this.IsBetterRateStructureAvailable())
                {
                    IsUnitPriceManuallyChanged = false;
                    IsProductQualifiedForBetterPrice = true;
                    ((OrderMaster)this.OrderMaster).ProductQualifiedRateStructure = _QualifiedRateStructure;
                    OrderMaster.RateStucturePriorToProductQualification = OrderMaster.RateStructure;
                }
            }
            #endregion
            // The description is refreshed whether or not a better rate structure was found.
            SetDescription();

            return true;
        }

        /// <summary>
        /// Sets GraceDate from CycleEndDate and the rate code's grace units, so it must run after
        /// the end date is final. It reads RateCodeItem without a null check.
        /// </summary>
        public virtual void SetGraceDateForMBR()
        {
            // Zero grace units means the grace period ends on the cycle end itself.
            if (RateCodeItem.GraceUnits == 0)
            {
                GraceDate = CycleEndDate;
            }
            else
            {
                System.DateTime lGraceStartDate = CycleEndDate;
                lGraceStartDate = lGraceStartDate.AddMonths(1);
                // True when the cycle end is the last day of its month and the next month is at
                // least as long. Example: day 30 of month 6 plus a month is day 30 of month 7,
                // minus 30 days is day 30 of month 6, which matches. Day 31 of month 3 gives day
                // 30 of month 4, minus 31 days is day 30 of month 3, which does not.
                if (lGraceStartDate.AddDays(CycleEndDate.Day * -1) == CycleEndDate)
                {
                    // Month-end cycles keep a month-end grace date: day 30 of month 6 plus a day
                    // is day 1 of month 7, plus 2 grace units is day 1 of month 9, minus a day is
                    // day 31 of month 8.
                    GraceDate = CycleEndDate.AddDays(1).AddMonths(RateCodeItem.GraceUnits).AddDays(-1);
                }
                else
                {
                    // Otherwise the grace units are added directly, and AddMonths clamps to
                    // shorter months; day 31 of month 3 plus 1 unit gives day 30 of month 4.
                    GraceDate = CycleEndDate.AddMonths(RateCodeItem.GraceUnits);
                }
            }
        }
        /// <summary>
        /// Reports whether the ship customer already holds an overlapping membership for this
        /// product on another order line. The database is queried at most once while the cached
        /// nullable has no value; CAC products and a blank ship customer id skip the query, and the
        /// method then returns false unless a cached value exists.
        /// </summary>
        public virtual bool IsMemberShipAlreadyPurchased()
        {
            // This check should not apply for CAC products
            if (!TIMSS.Common.Utilities.StringsEqual(Product.ProductTypeCode, BusinessCommon.ProductType.CAC)
                    && !string.IsNullOrEmpty(ShipMasterCustomerId) && !_IsMembershipAlreadyPurchased.HasValue)
            {
                StringBuilder sbTmp = new StringBuilder();
                RequestSet lRS = new RequestSet();
                SimpleRequest lSR = null;
                DataSet ds = null;

                // The query needs only the existence of a row, so it asks for the top row with a
                // constant column.
                sbTmp.Append("SELECT TOP 1 1 FROM ORD_MEMBERSHIP_INFO_VW");
                sbTmp.Append(" WHERE SHIP_MASTER_CUSTOMER_ID = ");
                sbTmp.Append(TIMSS.Common.Functions.QuoteString(this.ShipMasterCustomerId));
                sbTmp.Append(" AND SHIP_SUB_CUSTOMER_ID =");
                sbTmp.Append(this.ShipSubCustomerId);
                sbTmp.Append(" AND PRODUCT_ID = ");
                sbTmp.Append(this.ProductId);
                sbTmp.Append(" AND LINE_STATUS_CODE = 'A' ");
                sbTmp.Append(" AND FULFILL_STATUS_CODE IN('A', 'X', 'T', 'G') ");
                // A row counts as overlapping when its cycle contains this line's begin date or
                // its end date, with the bounds included.
                sbTmp.Append(" AND (( '" + Functions.InvariantDateFormat(CycleBeginDate) + "' >= CYCLE_BEGIN_DATE AND '" + Functions.InvariantDateFormat(CycleBeginDate) + "' <= CYCLE_END_DATE) OR ( '" + Functions.InvariantDateFormat(CycleEndDate) + "' >= CYCLE_BEGIN_DATE AND '" + Functions.InvariantDateFormat(CycleEndDate) + "' <= CYCLE_END_DATE) )");
                // This exact line is excluded: a row matches only if it is on another order, or on
                // the same order with a different line number.
                sbTmp.Append(" AND (ORDER_NO <> " + TIMSS.Common.Functions.QuoteString(OrderNumber) + " OR (ORDER_NO = " + TIMSS.Common.Functions.QuoteString(OrderNumber) + " AND ORDER_LINE_NO !=" + OrderLineNumber + "))");

                lSR = new SimpleRequest("MemberShipAlreadyPurchased", sbTmp.ToString());
                lRS.Add(lSR);
                ds = Global.GetDataSet(BusinessContext, lRS);
                // True when the first table of the result has at least one row; a null or empty
                // result caches false.
                _IsMembershipAlreadyPurchased = (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0);
            }

            // Without a query and without a cached value, GetValueOrDefault gives false.
            return _IsMembershipAlreadyPurchased.GetValueOrDefault();
        }

        /// <summary>
        /// Returns false only when the customer's schedule detail belongs to a schedule that limits
        /// associates and the active associate count has already reached AssociatesAllowed. With no
        /// schedule detail, no matching schedule or no limit flag, it returns true.
        /// </summary>
        public virtual bool IsAssociatesWithinDefinedLimit()
        {
            MembershipDuesScheduleDetail oScheduleDetail = null;
            MembershipDuesSchedule oSchedule = null;

            oScheduleDetail = GetScheduleDetailForCustomer();

            if (oScheduleDetail != null)
            {
                // The schedule is looked up by id among the price item's schedules, so a detail
                // from a schedule that is not on this price item is treated as unlimited.
                oSchedule = PriceItem.Schedules.Find(x => x.ScheduleId == oScheduleDetail.ScheduleId);
                if (oSchedule != null && oSchedule.LimitAssociatesFlag)
                {
                    // Strict comparison: with 3 associates allowed, 2 active still passes, while 3
                    // active fails.
                    if (this.AssociateMemberCount() < oScheduleDetail.AssociatesAllowed)
                    {
                        return true;
                    }
                    return false;
                }
                return true;
            }
            return true;
        }

        /// <summary>
        /// Finds the dues schedule detail matching the ship customer's basis history; returns null
        /// when there is no basis history.
        /// </summary>
        public virtual MembershipDuesScheduleDetail GetScheduleDetailForCustomer()
        {

            MembershipDuesScheduleDetail lScheduleDetail = null;
            CustomerBasisHistory lCustomerBasisHistory = null;
            decimal lBasisValue;

            lCustomerBasisHistory = GetCustomerBasisHistory();
            if (lCustomerBasisHistory != null)
            {
                // A value-type basis uses the stored basis value; any other type uses the number
                // of months from the basis date to the cycle begin.
                if (TIMSS.Common.Utilities.StringsEqual(lCustomerBasisHistory.BasisTypeCode, BusinessCommon.PackageDueBasisStructureTypeCode.Value))
                {
                    lBasisValue = lCustomerBasisHistory.BasisValue;
                }
                else
                {
                    // Whole months only, with days ignored: a basis date in month 11 of year Y and
                    // a begin in month 2 of year Y+1 gives 12 + 2 - 11 = 3.
                    lBasisValue = (this.CycleBeginDate.Year - lCustomerBasisHistory.BasisDate.Year) * 12 + this.CycleBeginDate.Month - lCustomerBasisHistory.BasisDate.Month;
                }

                // A basis date after the cycle begin would give a negative count, which is clamped
                // to 0.
                if (lBasisValue < 0)
                {
                    lBasisValue = 0;
                }
                lScheduleDetail = GetScheduleDetailForBasisValue(lBasisValue);
            }

            return lScheduleDetail;
        }

        /// <summary>
        /// Counts only associates whose status code is active; other statuses do not count toward
        /// the limit.
        /// </summary>
        protected virtual int AssociateMemberCount()
        {
            int iMemberAssociates = 0;

            List<OrderMembershipAssociate> lMembershipAssociates = MembershipAssociates.FindAll(x => x.AssociateStatusCode == BusinessCommon.AssociateStatusCode.Active);
            if (lMembershipAssociates != null)
            {
                iMemberAssociates = lMembershipAssociates.Count;
            }

            return iMemberAssociates;
        }


        /// <summary>
        /// Adds an active associate for the given customer to this line, or returns null. It
        /// returns null when the line is over its associate limit, when the schedule data needed
        /// for the limit is missing, or when the customer is already an associate; only the limit
        /// and the duplicate cases raise an issue.
        /// </summary>
        public override OrderMembershipAssociate CreateMembershipAssociate(string MasterCustomerId, int SubCustomerId)
        {
            OrderMembershipAssociate oAssociate = null;
            OrderMembershipAssociate oNewAssociate = null;

            CustomerBasisHistory oBasis = null;
            decimal lBasis = default(decimal);
            MembershipDuesSchedule oSchedule = null;
            MembershipDuesScheduleDetail oScheduleDetail = null;

            int iAssociatesAllowed = 0;

            //clear existing issues
            this.ValidationIssues.Remove(IssueBase.GetIssueKey(Constants.IssueKeys.ORD_EXISTING_ASSOCIATE_MEMBER_ISSUE, this));
            this.ValidationIssues.Remove(IssueBase.GetIssueKey(Constants.IssueKeys.ORD_MAX_PERMISSIBLE_ASSOCIATES_LIMIT_REACHED, this));
            

            // This general limit check returns null without raising the limit issue.
            if (!this.IsAssociatesWithinDefinedLimit()) return null;
            //When schedule pricing is used, check the associate limit defined by the schedule
            if (this.PriceItem != null && this.PriceItem.UseScheduleFlag && this.PriceItem.ScheduleId.Length > 0)
            {
                // Schedule pricing needs at least one schedule defined; only the first schedule is
                // consulted below.
                if (!IsSchedulesDefined()) return null;
                oSchedule = this.PriceItem.Schedules[0];
                if (oSchedule.LimitAssociatesFlag)
                {

                    //get associate limit from the schedule detail
                    if (TIMSS.Common.Utilities.StringsEqual(oSchedule.ScheduleApproachCode,BusinessCommon.DueScheduleApproach.ScheduleDetail))
                    {
                        oBasis = this.GetCustomerBasisHistory();
                        //The shipcustomer doesn't have a Basis history associated with them
                        if (oBasis == null) return null;
                        // The same month-count rule as GetScheduleDetailForCustomer, but here the
                        // basis type is compared with the due-basis-type value constant; a missing
                        // history or detail returns null without an issue.
                        lBasis = (oBasis.BasisTypeCode == BusinessCommon.DueBasisType.Value)
                                            ? oBasis.BasisValue
                                            : (this.CycleBeginDate.Year - oBasis.BasisDate.Year) * 12 + this.CycleBeginDate.Month - oBasis.BasisDate.Month;
                        oScheduleDetail = GetScheduleDetailForBasisValue(lBasis);
                        if (oScheduleDetail == null) return null;
                        iAssociatesAllowed = oScheduleDetail.AssociatesAllowed;
                    }
                    else
                    {
                        // Any approach other than schedule detail takes the schedule's default
                        // allowance.
                        iAssociatesAllowed = oSchedule.DefaultAssociatesAllowed;
                    }

                    //Currently there are 2 approaches: Schedule & Default
                    //Fetch the active associates

                    List<OrderMembershipAssociate> lAssociatesList = MembershipAssociates.FindAll(x => x.AssociateStatusCode == BusinessCommon.AssociateStatusCode.Active);

                    // With 2 allowed and 2 active, a third is refused and the limit issue is
                    // raised.
                    if (lAssociatesList.Count >= iAssociatesAllowed)
                    {
                        this.ValidationIssues.Assert(true, new IssueBase(Constants.IssueKeys.ORD_MAX_PERMISSIBLE_ASSOCIATES_LIMIT_REACHED, this));
                        return null;
                    }
                }
            }
            // A duplicate is an associate already on this order and line with the same master and
            // sub customer ids, whatever its status.
            oAssociate = this.MembershipAssociates.Find(x => x.OrderNumber == this.OrderNumber && x.OrderLineNumber == this.OrderLineNumber && x.MasterCustomerId == MasterCustomerId && x.SubCustomerId == SubCustomerId);

            // The existing-associate issue is raised with the ship customer's label name, and it
            // is asserted false when no duplicate is found.
            this.ValidationIssues.Assert(oAssociate != null, new IssueBase(Constants.IssueKeys.ORD_EXISTING_ASSOCIATE_MEMBER_ISSUE, this, null, new string[] {this.ShipCustomer.LabelName}));
            
            if (oAssociate == null)
            {
                // The new associate is added to the collection before its fields are filled, and
                // it is returned to the caller.
                oNewAssociate = MembershipAssociates.Add();
                oNewAssociate.OrderNumber = this.OrderNumber;
                oNewAssociate.OrderLineNumber = this.OrderLineNumber;
                oNewAssociate.MasterCustomerId = MasterCustomerId;
                oNewAssociate.SubCustomerId = SubCustomerId;
                oNewAssociate.AssociateStatusCode = BusinessCommon.AssociateStatusCode.Active;
                // The status date is the server's date without its time part.
                oNewAssociate.AssociateStatusDate = Global.App.ServerDateTime.Date;
            }

            return oNewAssociate;
        }
        #region Zip_Link
        /// <summary>
        /// Returns the first field of each zip link entry of the member group that matches the ship address.
        /// The values are separated by ','.
        /// </summary>
        /// <returns> string</returns>
        public virtual string GetZipLinkedProducts()
        {
            int iCount = 0;
            string ZipLinkProducts = null;
            CustomerAddress oAddress = null;

            string[] ProductStr = null;
            string[] ProductListing = null;
            StringBuilder ZipLinkProductsNew = null;
            // Null is returned for a missing ship customer, a missing ship address or an empty
            // zip-link string, while an empty string means no entry matched.
            if (ShipCustomer == null)
            {
                return null;
            }
            oAddress = GetShipAddress();
            if (oAddress == null)
            {
                return null;
            }

            // The member group's zip-link data holds entries separated by semicolons; each entry
            // must have at least five comma-separated fields, because fields 1 to 4 are read
            // directly.
            ZipLinkProducts = GetZipLinkProductForMemberGroup();
            if (ZipLinkProducts.Length == 0)
            {
                return null;
            }
            // Entries are separated by ';'
            ProductStr = ZipLinkProducts.Split(new[] { ';' });
            ZipLinkProductsNew = new StringBuilder();
            for (iCount = 0; iCount <= ProductStr.Length - 1; iCount++)
            {
                // Empty entries, such as one after a trailing semicolon, are skipped.
                if (ProductStr[iCount].Length > 0)
                {
                    // Each entry holds its fields separated by ','
                    ProductListing = ProductStr[iCount].Split(new[] { ',' });
                    // Fields 1 to 4 and the ship address decide whether the entry matches; only
                    // field 0 is kept. With "P1,a,b,c,d;P2,e,f,g,h" and both matching, the result
                    // is "P1,P2".
                    if (IsAddressZiplinked(ProductListing[1], ProductListing[2], ProductListing[3], ProductListing[4], oAddress))
                    {
                        ZipLinkProductsNew.Append(ProductListing[0]).Append(",");
                    }
                }
            }

            // remove last ','
            if (!string.IsNullOrEmpty(ZipLinkProductsNew.ToString()))
            {
                // Only one trailing comma can be present, since one is appended after each match.
                ZipLinkProductsNew.Remove(ZipLinkProductsNew.Length - 1, 1);
            }
            // When nothing matched, the builder is empty and an empty string is returned, not
            // null.
            return ZipLinkProductsNew.ToString();
        }
        #endregion
        #endregion
        #endregion
    }
}
