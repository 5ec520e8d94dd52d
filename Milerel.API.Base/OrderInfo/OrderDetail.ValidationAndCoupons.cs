/*
 * Validates an order line and applies coupons to it. Validate normalises the pay frequency, runs
 * the base checks and then the discount, coupon and subsystem-specific checks, and finally syncs
 * pledge installment data. The coupon path runs in a set order: ApplyCouponCode stores the code,
 * IsCouponValid checks the cached coupon in stages, and ApplyCouponAmount turns the coupon value
 * into base and actual amounts using Xrate. All of these methods share the line's
 * ValidationIssues, whose entries are keyed by issue code and line, so a method removes its stale
 * key before it may raise that issue again.
 */
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Core;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated.MeetingInfo;
using Milerel.API.Core.Validation;
using System;
using System.Collections.Generic;
using System.Data;
using System.Text;
using TIMSS.Common;
using TIMSS.Enumerations;
using TIMSS.Enumerations.OrderInfo;
using System.Linq;
using Milerel.API.Generated.ApplicationInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.DataAccess;
using Milerel.API.Generated;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.Logging;
using TIMSS.SqlObjects;


namespace Milerel.API.Base.OrderInfo
{
    /// <summary>
    /// Business object for OrderDetail
    /// </summary>
    public partial class OrderDetail : Milerel.API.Generated.OrderInfo.OrderDetail
    {
        /// <summary>
        /// Looks up the given product ids and lists each match as "code - short name" on its own
        /// line. It then raises whichever fulfilled-issue matches PreqType ("REQD", "PREREQ" or
        /// "PREREQ_OR"). If no product row is found, the text stays empty and no issue is raised.
        /// </summary>
        private void BuildRequisteProductListForDisplay(List<string> lstPreReqProducts, string PreqType)
        {
            Milerel.DataAccess.SelectRequest oRequest = new Milerel.DataAccess.SelectRequest();
            DataSet oDataSet = null;
            int Counter = 0;
            long productId;

            oRequest.AddColumn("product_id");
            oRequest.AddColumn("product_code");
            oRequest.AddColumn("short_name");      

            oRequest.AddTable("product", "");

            // Only entries that parse as long reach the IN list, so the input "12,abc,7" becomes
            // "product_id in(12,7)". The productId out variable only serves TryParse.
            oRequest.AddCondition("product_id in("+ string.Join( "," ,lstPreReqProducts.Where(p => long.TryParse(p, out productId))) + ")");

            oDataSet = Common.ReturnDataTableQuery(oRequest, this);

            string strProducts = string.Empty;
            // Every returned row adds one line, and each line ends with Environment.NewLine.
            if(oDataSet != null && oDataSet.Tables.Count > 0 && oDataSet.Tables[0].Rows.Count > 0)
            {
            for(Counter = 0; Counter <= oDataSet.Tables[0].Rows.Count-1; Counter ++)

                {
                strProducts = strProducts 
                    + string.Format("{0} - {1}",oDataSet.Tables[0].Rows[Counter]["product_code"],oDataSet.Tables[0].Rows[Counter]["short_name"])
                    + System.Environment.NewLine;
                }
            }

            //PREREQUISITE_PRODUCT_FULFILLED_ISSUE
            ValidationIssues.Assert( strProducts.Length > 0 && TIMSS.Common.Utilities.StringsEqual(PreqType, "REQD"),
                    new IssueBase("REQUIRED_PRODUCT_FULFILLED_ISSUE", this, null, new string[]{strProducts}));
            // Each Assert raises its issue when its condition is true. The three PreqType codes
            // exclude one another, so at most one of these issues is raised per call, and an
            // unrecognised PreqType raises none.
            ValidationIssues.Assert( strProducts.Length > 0 && TIMSS.Common.Utilities.StringsEqual(PreqType, "PREREQ"),
                    new IssueBase("PREREQUISITE_PRODUCT_FULFILLED_ISSUE", this, null, new string[]{strProducts}));
            ValidationIssues.Assert( strProducts.Length > 0 && TIMSS.Common.Utilities.StringsEqual(PreqType, "PREREQ_OR"),
                    new IssueBase("PREREQUISITE_OR_PRODUCT_FULFILLED_ISSUE", this, null, new string[]{strProducts}));
    }
        ///<inheritdoc/>
        public override void Validate()
        {
            // The order of steps matters here. The pay frequency is corrected before
            // base.Validate, so base validation sees the final code and due date. The
            // response-related issues are also cleared before the digital-subscription email check
            // raises its issue again.
            _logger.Debug(BusinessContext, "Start method: Validate");

            //If there is a payfrequencycode, but no schedule then default to immediate
            if (!string.IsNullOrEmpty(PayFrequencyCode))
            {
                // A non-immediate frequency with no expanded payment schedules cannot be billed in
                // instalments. For example, a MONTHLY line with zero schedule rows becomes
                // IMMEDIATE, and UpdateDueDate recomputes its due date.
                if (PaymentSchedules.Expand().Count == 0 && !TIMSS.Common.Utilities.StringsEqual(PayFrequencyCode, "IMMEDIATE"))
                {
                    PayFrequencyCode = "IMMEDIATE";
                    UpdateDueDate();
                }
            }

            //Validate base object
            base.Validate();
            // Discount id and coupon code checks run after the base object has validated its own
            // fields.
            ValidateProductDiscountId();
            ValidateCouponCode();

            // Warehouse and bin checks apply only to INV lines whose product is marked
            // inventoried; other INV lines skip them. The subsystem comparisons here use ==, so
            // they are case-sensitive.
            if (Subsystem == "INV" && Product.InventoryProduct != null && Product.InventoryProduct.InventoriedFlag)
            {
                ValidateWarehouseId();
                ValidateBinLocation();
            }
            else if (Subsystem == "MTG" || Subsystem == "XBT")
            {
                // Meeting and exhibit lines may get a default free badge, and IsBadgeAddAllowed
                // then applies the seat-availability checks.
                CreateDefaultFreeBadgeIfApplicable();

                //Add logic to validate seats here.
                //If line has an option, the child lines go through this function (OrderDetail.Validate) anyway
                //and the logic based on number seats availability will be triggered
                IsBadgeAddAllowed();
            }
            else if (Subsystem == "TRN" || Subsystem == "SUB")
            {
                // Transcript and subscription lines create their transcript-related transactions
                // during validation.
                CreateTranscriptRelatedTransactions();
            }
            // This removes four response-dependent issues, including the digital-subscription
            // email issue. The email issue is therefore raised again below only if it still
            // applies.
            ClearResponseNotRequiredValidationIssues();
            
            // Check if Line is related to Digital Subscription product
            SetEmailAddressForDigitalSubscription(this);

            // Cancelled lines (status "C") are exempt. For other lines,
            // SetEmailAddressForDigitalSubscription has just had the chance to fill the address,
            // so an empty address here means none was found.
            if (!TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "C") 
                && IsDigitalSubscription && DigitalSubscriptionEmailAddress.Length == 0)
            {
                ValidationIssues.Assert(true, new IssueBase("ORD_EMAIL_NOT_FOUND_FOR_DIGITAL_SUBSCRIPTION", this, null));
            }

            // Changed the behavior of IsAutoRenew and RenewToCCFlag to fix bug in Retail Requests.
            if (AutoPayMethodCode == "NONE" && RenewToCCFlag == true)
            {
                // Without an auto-pay method, the line cannot renew to a credit card, so the flag
                // is cleared.
                RenewToCCFlag = false;
            }

            // The ship-date issue needs a ship date plus at least one of the order and invoice
            // dates. It is raised when the ship date falls before either of them. Example: order
            // date on day 10, invoice date unset, ship date on day 5 gives 5 < 10, so the issue is
            // raised. An unset date is DateTime.MinValue, which no ship date can be earlier than.
            ValidationIssues.Assert((ShipDate != DateTime.MinValue && (OrderDate != DateTime.MinValue || InvoiceDate != DateTime.MinValue))
                                    && (ShipDate < InvoiceDate || ShipDate < OrderDate),
                                    new IssueBase("ORD_INVALID_SHIPDATE_ISSUE", this, null));

            // Set ECD values if not set for eecd products 
            if (Utilities.StringsEqual(Subsystem.ToUpper(), "ECD") && FulfillStatusCode == "N" && Product.DCDFiles != null && Product.DCDFiles.Count > 0)
            {
                // ECD values are filled only for lines that are not yet fulfilled (status "N") and
                // whose product has at least one DCD file.
                SetECDValues();
            }

            // Sync Pledge Installment info
            SyncPledgeInstallmentInfo();

            //Check for certification expiration
            CheckCertificationExpiration();

            _logger.Debug(BusinessContext, "End method: Validate");
        }

        /// <summary>
        /// Sync Pledge Installment info
        /// </summary>
        protected virtual void SyncPledgeInstallmentInfo()
        {
            // A new DateTime() equals DateTime.MinValue. The loop below uses that value as the
            // "not yet set" marker for the earliest and latest due dates.
            int PledgePeriods = 0;
            DateTime PledgeStartDate = new DateTime();
            DateTime PledgeEndDate = new DateTime();

            // Lines without fundraising detail have nothing to sync.
            if (OrderFundRaisingDetail != null)
            {
                //Create payment schedule if not exists and PayFequency is Immediate
                if (this.IsNewObjectFlag && this.BaseTotalAmount != 0.0M &&
                    string.Equals(Subsystem, "FND") &&
                    TIMSS.Common.Utilities.StringsEqual(ProductTypeCode, "PLEDGE")
                   )
                {
                    // This applies to new, non-zero FND pledge lines that are still IMMEDIATE
                    // while the pledge frequency differs. Such a line first gets its default pay
                    // frequency. Schedules are created only if that default turned out to be the
                    // pledge frequency.
                    string PayFrequency = GetPayFrequencyforPledge();
                    if (TIMSS.Common.Utilities.StringsEqual(PayFrequencyCode, "IMMEDIATE") && !TIMSS.Common.Utilities.StringsEqual(PayFrequencyCode, PayFrequency))
                    {
                        //Set payfreq code depending on frequecy codes defined
                        SetDefaultPayFrequencyCode();

                        //Create payment schedules based on the newly set pay frequecy, if it is not immediate
                        if (TIMSS.Common.Utilities.StringsEqual(PayFrequencyCode, PayFrequency))
                        {
                            // Schedules start from ScheduleStartDate, in the frequency returned by
                            // GetPayFrequencyforPledge.
                            CreatePaymentSchedule(PayFrequency, ScheduleStartDate, 0);
                        }
                    }
                }
                // With no schedules there are no periods and no installment amount. Pledge lines
                // use the order date as both their start and end; other lines reset both dates to
                // MinValue.
                if (PaymentSchedules.Expand().Count == 0)
                {
                    OrderFundRaisingDetail.PledgePeriods = 0;
                    if (ProductTypeCode == "PLEDGE")
                    {
                        OrderFundRaisingDetail.PledgeStartDate = OrderDate;
                        OrderFundRaisingDetail.PledgeEndDate = OrderDate;
                    }
                    else
                    {
                        OrderFundRaisingDetail.PledgeStartDate = DateTime.MinValue;
                        OrderFundRaisingDetail.PledgeEndDate = DateTime.MinValue;
                    }

                    OrderFundRaisingDetail.InstallmentAmount = 0.0M;
                }
                else if (PaymentSchedules.IsDirty)
                {
                    // Recounting happens only when the schedules have changed. Only schedules with
                    // a positive percentage count. Example: schedules of 0%, 50% due on D1 and 50%
                    // due on D2 (D1 < D2), with a line total of 100.00, give 2 periods, start D1,
                    // end D2 and an installment of 50.00.
                    foreach (OrderPaymentSchedule paySchedule in PaymentSchedules)
                    {
                        //Ignore zero % schedules as they are more of information aspect for fundraising
                        if (paySchedule.PercentageDue > 0.0M)
                        {
                            PledgePeriods += 1;
                            // Start keeps the earliest due date and end the latest. If no schedule
                            // qualifies, both stay MinValue and periods stay 0.
                            if (PledgeStartDate == DateTime.MinValue || PledgeStartDate > paySchedule.DueDate)
                            {
                                PledgeStartDate = paySchedule.DueDate;
                            }

                            if (PledgeEndDate == DateTime.MinValue || PledgeEndDate < paySchedule.DueDate)
                            {
                                PledgeEndDate = paySchedule.DueDate;
                            }
                        }
                    }

                    OrderFundRaisingDetail.PledgePeriods = PledgePeriods;
                    OrderFundRaisingDetail.PledgeStartDate = PledgeStartDate;
                    OrderFundRaisingDetail.PledgeEndDate = PledgeEndDate;
                    // The installment amount is the line total divided by the number of periods.
                    // With no counted periods it stays at the whole line total.
                    OrderFundRaisingDetail.InstallmentAmount = PledgePeriods > 0
                        ? TIMSS.Common.Currency.Round(this.BaseTotalAmount / PledgePeriods, BaseCurrency)
                        : this.BaseTotalAmount;
                }
            }
        }

        /// <summary>
        /// Checks for validations which is no more required and clear those validations
        /// </summary>
        public virtual void ClearResponseNotRequiredValidationIssues()
        {
            // Each issue is removed by the key built from its code and this line, and removing an
            // absent key is harmless. An issue that still applies must be raised again after this
            // call; Validate itself re-checks only the digital-subscription email issue.
            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_EXISTING_ASSOCIATE_MEMBER_ISSUE", this));
            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_MAX_PERMISSIBLE_ASSOCIATES_LIMIT_REACHED", this));
            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_ORDERLINE_NOT_RENEWABLE_ISSUE", this));
            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_EMAIL_NOT_FOUND_FOR_DIGITAL_SUBSCRIPTION", this));
        }

        /// <summary>
        /// Validates line amount to ensure it is positive for the order line.
        /// In case of negative detail amount, clear modified field of any
        /// amount and adjust detail line concerned fields.
        /// Typically called during ValidateLine / FinalizeUpdate during order
        /// service call.
        /// </summary>
        /// <returns>Boolean indicating whether line total is valid</returns>
        public override bool ValidateLineTotal()
        {
            // A non-negative total clears any earlier negative-amount issue and returns true.
            // Otherwise the message names every amount field changed on this line, so the user
            // knows which edits to check.
            String amountFields = "";
            int lastposition = 0;

            if(BaseTotalAmount >= 0)
            {
                ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_NEGATIVE_LINE_AMOUNT_ISSUE", this));
                return true;
            }

            // Each check appends a readable label when its property reports a changed value. The
            // labels are joined by AppendString in the fixed order below.
            if(get_IsPropertyValueChanged("BaseUnitDiscount"))
                {
                    amountFields = AppendString(amountFields, "unit discount");
                }
            if(get_IsPropertyValueChanged("AgencyUnitDiscount"))
                {
                    amountFields = AppendString(amountFields, "agency discount");
                }
            if(get_IsPropertyValueChanged("BaseCouponAmount"))
                {
                    amountFields = AppendString(amountFields, "coupon");
                }
            if(get_IsPropertyValueChanged("BaseAdjustment"))
                {
                    amountFields = AppendString(amountFields, "adjustment");
                }
            if(get_IsPropertyValueChanged("BaseSpaceCreditAmount"))
                {
                    amountFields = AppendString(amountFields, "space credit");
                }
            if(get_IsPropertyValueChanged("BaseTradeForServiceAmount"))
                {
                    amountFields = AppendString(amountFields, "trade for service");
                }
            if(get_IsPropertyValueChanged("BaseTaxAmount"))
                {
                    amountFields = AppendString(amountFields, "tax");
                }
            if(get_IsPropertyValueChanged("BaseShipAmount"))
                {
                    amountFields = AppendString(amountFields, "ship");
                }
            if(get_IsPropertyValueChanged("BaseCancellationAmount"))
                {
                    amountFields = AppendString(amountFields, "cancellation");
                }

            // The last comma is replaced by " and". For example, "unit discount, coupon, tax"
            // becomes "unit discount, coupon and tax" and the message ends "Please verify unit
            // discount, coupon and tax amounts.". No label starts with a comma, so a found comma
            // is always at a position above 0.
            lastposition = amountFields.LastIndexOf(",");

            if (lastposition > 0)
            {
                amountFields = amountFields.Substring(0, lastposition) + " and" +
                                amountFields.Substring(lastposition+1);
                amountFields = "Please verify " + amountFields + " amounts.";
            }
            else if(!string.IsNullOrEmpty(amountFields))
                {
                    // A single label uses the singular wording, such as "Please verify coupon
                    // amount.".
                    amountFields = "Please verify " + amountFields + " amount.";
                }

            // If no field changed, the message is only "Line amount cannot be negative. ", with a
            // trailing space.
            amountFields = "Line amount cannot be negative. " + amountFields;

            // The issue is raised on every negative total, and the method returns false so the
            // caller can stop or adjust the line.
            ValidationIssues.Assert(true, new IssueBase("ORD_NEGATIVE_LINE_AMOUNT_ISSUE", this, null,
                                                        new string[] {amountFields}));
            return false;
        }

        /// <summary>
        /// Appends String2 to String1 and returns the concatenated string
        /// </summary>
        /// <param name="String1">String 1</param>
        /// <param name="String2">String 2</param>
        /// <returns></returns>
        protected virtual String AppendString(String String1, String String2)
         {
             // An empty side returns the other side unchanged, so a list can be built up from an
             // empty string. For example, AppendString("", "tax") gives "tax", and
             // AppendString("tax", "ship") gives "tax, ship".
             if(string.IsNullOrEmpty(String1))
                return String2;

             if(string.IsNullOrEmpty(String2))
                return String1;

             return String1 + ", " + String2;
         }

        ///<inheritdoc/>
        public override bool IsCouponValid(string couponToApply)
        {
            //Note: if you modify this function also modify the Description field accordingly for InvalidCouponIssueType

            string couponCode = couponToApply;
            // success carries the result through the stages below. Each stage runs only while
            // success is still true, so a rejected coupon raises exactly one invalid-coupon issue
            // per call, or none when messages are suppressed. Suppression hides the message but
            // still returns false.
            bool success = true;

            //Starting that as checking coupon validation as true by default
            bool checkCouponValidtyMsg = (!this.OrderMaster.SupressCouponValidationMsg);

            //Remove any pre-existing invalid-coupon issues
            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_COUPON_ISSUE", this));

            //You cannot validate an empty coupon
            if (couponToApply.Length == 0)
            {
                // An empty code counts as valid. This lets a caller clear the coupon after the old
                // invalid-coupon issue has been removed above.
                return true;
            }

            // The coupon is read from the cache by code together with the business context's
            // organisation and organisation unit.
            CachedOrderCoupon oCachedOrderCoupon = CachedOrderCoupon.GetCachedData(this.BusinessContext, couponCode, this.BusinessContext.OrgId, this.BusinessContext.OrgUnitId);

            if (oCachedOrderCoupon == null)
            {
                if(checkCouponValidtyMsg)
                {
                    // An unknown code gets an empty coupon object, because the message for this
                    // issue type uses no coupon fields.
                    AddInvalidCouponIssue(InvalidCouponIssueType.CouponCodeInvalid, new CachedOrderCoupon());
                }
                
                return false;
            }

            // Expired status is checked before the date window, so an expired coupon reports
            // "expired" rather than a date-range message.
            if (success && Utilities.StringsEqual(oCachedOrderCoupon.StatusCode, "E"))
            {
                if (checkCouponValidtyMsg)
                {
                    AddInvalidCouponIssue(InvalidCouponIssueType.CouponExpired, oCachedOrderCoupon);
                }

                success = false;
            }

            // Only the date parts are compared, and an end date of MinValue means no end. Example:
            // begin on day 1 and end on day 10 accepts an order dated day 10 and rejects day 11 or
            // anything before day 1.
            if (success && ( OrderDate.Date < oCachedOrderCoupon.EffectiveBeginDate.Date || 
                              (oCachedOrderCoupon.EffectiveEndDate.Date != DateTime.MinValue && oCachedOrderCoupon.EffectiveEndDate.Date < OrderDate.Date) ) )  
            {
                if (checkCouponValidtyMsg)
                {
                    AddInvalidCouponIssue(InvalidCouponIssueType.CouponDateRangeInvalid, oCachedOrderCoupon);
                }

                success = false;
            }

            // Any status other than "A" is rejected at this point. "E" has already been handled
            // above with its own message.
            if (success && !TIMSS.Common.Utilities.StringsEqual(oCachedOrderCoupon.StatusCode, "A"))
            {
                if (checkCouponValidtyMsg)
                {
                    AddInvalidCouponIssue(InvalidCouponIssueType.NotActive, oCachedOrderCoupon);
                }

                success = false;
            }

            if (success)
            {
                switch (oCachedOrderCoupon.CouponTypeCode)
                {
                    case "GENERAL":
                        // A general coupon can carry a customer expiration. This test compares
                        // full date-time values against OrderDate, not only the dates.
                        if ((oCachedOrderCoupon.CustomerExpirationDate != DateTime.MinValue) && (oCachedOrderCoupon.CustomerExpirationDate < this.OrderDate))
                        {
                            if (checkCouponValidtyMsg)
                            {
                                AddInvalidCouponIssue(InvalidCouponIssueType.CouponExpired, oCachedOrderCoupon);
                            }

                            success = false;
                        }
                        break;
                    case "CUSTOMER_SPECIFIC":
                        // For customer-specific coupons, the ownership test passes when the ship
                        // customer has one or more coupon rows loaded. The customer expiration is
                        // then checked in the same way as for general coupons.
                        if ( null == ShipCustomer.Coupons || ShipCustomer.Coupons.Expand().Count == 0)
                        {
                            if (checkCouponValidtyMsg)
                            {
                                AddInvalidCouponIssue(InvalidCouponIssueType.CouponDoesNotBelongToCustomer, oCachedOrderCoupon);
                            }

                            success = false;
                        }
                        else if ((oCachedOrderCoupon.CustomerExpirationDate != DateTime.MinValue) && (oCachedOrderCoupon.CustomerExpirationDate < this.OrderDate))
                        {
                                if (checkCouponValidtyMsg)
                                {
                                    AddInvalidCouponIssue(InvalidCouponIssueType.CouponExpired, oCachedOrderCoupon);
                                }

                                success = false;
                        }
                        break;
                    default:
                        // Any coupon type other than GENERAL or CUSTOMER_SPECIFIC is rejected as
                        // an incorrect type.
                        if (checkCouponValidtyMsg)
                        {
                            AddInvalidCouponIssue(InvalidCouponIssueType.IncorrectCouponType, oCachedOrderCoupon);
                        }

                        success = false;
                        break;
                }
            }

            if (success)
            {
                // The scope rule limits which lines a valid coupon may apply to. OPEN and any
                // unlisted rule code accept the line.
                switch (oCachedOrderCoupon.CouponScopeRuleCode)
                {
                    case "OPEN":
                        success = true;
                        break;
                    case "SUBSYSTEM":
                        // Under SUBSYSTEM scope, the coupon's subsystem must match the line's
                        // subsystem.
                        if (!Utilities.StringsEqual(oCachedOrderCoupon.Subsystem, this.Subsystem))
                        {                           
                            if (checkCouponValidtyMsg)
                            {
                                AddInvalidCouponIssue(InvalidCouponIssueType.RuleSubsystemViolation, oCachedOrderCoupon);
                            }
                            
                            success = false;
                        }

                        // The members-only check runs only when the subsystem matched. This keeps
                        // the two SUBSYSTEM failures exclusive, so only one issue can be raised.
                        if (oCachedOrderCoupon.MembersOnlyFlag
                            && !ShipCustomer.IsMemberFlag
                            && Utilities.StringsEqual(oCachedOrderCoupon.Subsystem, Subsystem))
                        {
                            if (checkCouponValidtyMsg)
                                AddInvalidCouponIssue(InvalidCouponIssueType.CouponNotValidForNonMember, oCachedOrderCoupon);

                            success = false;
                        }
                        break;
                    case "PRODUCT_TYPE":
                        // PRODUCT_TYPE scope needs both the subsystem and the product type code to
                        // match. A mismatch reuses the incorrect-type message.
                        if (!Utilities.StringsEqual(oCachedOrderCoupon.Subsystem, Subsystem)
                            || !Utilities.StringsEqual(oCachedOrderCoupon.ProductType, ProductTypeCode))
                        {
                            if (checkCouponValidtyMsg)
                            {
                                AddInvalidCouponIssue(InvalidCouponIssueType.IncorrectCouponType, oCachedOrderCoupon);
                            }
                            
                            success = false;
                        }
                        break;
                    case "PARENT_PRODUCT":                        
                        // PARENT_PRODUCT scope compares only the parent product.
                        if (!Utilities.StringsEqual(oCachedOrderCoupon.ParentProduct, this.ParentProduct))
                        {
                            if (checkCouponValidtyMsg)
                            {
                                AddInvalidCouponIssue(InvalidCouponIssueType.RuleParentProductViolation, oCachedOrderCoupon);
                            }

                            success = false;
                        }
                        break;

                    case "PRODUCT":
                        // PRODUCT scope needs both the parent product and the product code to
                        // match. For example, a coupon for parent P with code A rejects a line for
                        // parent P with code B.
                        if (!Utilities.StringsEqual(oCachedOrderCoupon.ParentProduct, this.ParentProduct)
                            || !Utilities.StringsEqual(oCachedOrderCoupon.ProductCode, this.ProductCode))
                        {
                            if (checkCouponValidtyMsg)
                            {
                                AddInvalidCouponIssue(InvalidCouponIssueType.RuleProductViolation, oCachedOrderCoupon);
                            }

                            success = false;
                        }
                        break;
                        //To make CouponScopeRuleCode recognised as per date
                        default:
                        success = true;
                        break;
                    }
                }
            return success;
        }

        /// <summary>
        /// helper function for sending different issues when coupon is not applicable
        /// </summary>
        /// <param name="issueType"></param>
        /// <param name="coupon"></param>
        /// <returns></returns>
        protected virtual void AddInvalidCouponIssue(InvalidCouponIssueType issueType, CachedOrderCoupon coupon)
        {
            // The message text is built from the issue type and passed as the issue's single
            // argument. An issue type with no case here produces an empty string.
            String s = "";
            string productShortName = Product.ShortName;
            switch (issueType)
            {
                case InvalidCouponIssueType.CouponCodeInvalid:
                    s += "Coupon code entered is invalid";
                    break;
                case InvalidCouponIssueType.AlreadyUtilized:
                    // These messages use the ship customer's label name or the line's own
                    // ParentProduct, ProductCode or Subsystem, not values from the coupon.
                    s += "Coupon has already been utilized by " + this.ShipCustomer.LabelName;
                    break;
                case InvalidCouponIssueType.CouponExpired:
                    s += "This coupon has expired.";
                    break;
                case InvalidCouponIssueType.CouponDoesNotBelongToCustomer:
                    s += this.ShipCustomer.LabelName + " does not own this coupon";
                    break;
            case InvalidCouponIssueType.RuleParentProductViolation:
                s +="Coupon not valid for parent product " + ParentProduct + ".";
                    break;
            case InvalidCouponIssueType.RuleProductViolation:
                s = s + "Coupon not valid for  product code " + ProductCode + ".";
                break;
            case InvalidCouponIssueType.RuleSubsystemViolation:
                    s = s + "Coupon not valid for  " + Subsystem + " subsystem .";
                    break;
                case InvalidCouponIssueType.IncorrectCouponRuleType:
                    s += "Invalid coupon rule type defined. Rule type can be either  'Amount'   or  'Percentage' or 'None'. ";
                    break;
                case InvalidCouponIssueType.IncorrectCouponType:
                    s += "Invalid coupon  type defined. Coupon type can either be  'General'  or   'Customer Specific'.";
                    break;
                case InvalidCouponIssueType.AccrualCouponQualifyingOrder:
                    s += "Earned customer specific coupon cannot be applied to the qualifying order. Apply this coupon can be used only to new order.";
                    break;
                case InvalidCouponIssueType.MaxApplicableQuatity:
                    s += "The Quanity entered for the line exceeds available coupon limit for the customer.";
                    break;
                case InvalidCouponIssueType.NotActive:
                    s += "This coupon is not Active.";
                    break;
                case InvalidCouponIssueType.CouponNotValidForNonMember:
                    s = s + "This coupon is not valid for non member  " + this.ShipCustomer.LabelName;
                    break;
                case InvalidCouponIssueType.CouponDateRangeInvalid:
                    // For date-range problems only a fragment is built. An open or one-day window
                    // gives "from <begin>", and any other window gives "between <begin> and
                    // <end>". ToShortDateString formats the dates in the current culture.
                    if (coupon.EffectiveEndDate == DateTime.MinValue || coupon.EffectiveEndDate == coupon.EffectiveBeginDate)
                    {
                        s = "from " + coupon.EffectiveBeginDate.ToShortDateString();
                    }
                    else
                    {
                        s = "between " + coupon.EffectiveBeginDate.ToShortDateString() + " and " + coupon.EffectiveEndDate.ToShortDateString(); 
                    }
                    break;

            }
            // The issue key is the same one that IsCouponValid and ApplyCouponCode remove, so a
            // later successful check clears this message.
            ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_COUPON_ISSUE", this, null, new string[] { s }));
        }

        /// <summary>
        /// Calculate coupon amount based on coupon and
        /// product price
        /// </summary>
        public override void ApplyCouponAmount()
        {
            decimal orderTotal;

            // With no code, or with a code whose coupon did not load, both coupon amounts are
            // zeroed and nothing else changes.
            if (CouponCode.Length == 0 || Coupon == null)
            {
                BaseCouponAmount = 0M;
                ActualCouponAmount = 0M;
                return;
            }

            //We might have discount id for customer coupon
            if(IsSkipDiscountWhenCouponApplied)
            {
                // A coupon that cannot combine with discounts removes every unit discount and the
                // discount id first. The amount math below then works on the undiscounted price.
                AgencyUnitDiscount = 0.0M;
                BaseUnitDiscount = 0.0M;
                ActualAgencyUnitDiscount = 0.0M;
                ActualUnitDiscount = 0.0M;
                ProductDiscountId = "";
            }

            switch (Coupon.ValueRuleCode)
            {
                case "AMOUNT":
                    // The AMOUNT rule runs only when the base unit price is above zero; otherwise
                    // the existing amounts are left as they are. The coupon is capped at the
                    // line's net value. Example: price 20, no discounts, quantity 2, no
                    // adjustments and a coupon of 50 gives 40 - 50 < 0, so the coupon is 40. A
                    // coupon of 15 stays 15.
                    if (BaseUnitPrice > 0)
                    {
                        if ( ( ((BaseUnitPrice - BaseUnitDiscount - AgencyUnitDiscount)
                            * OrderQuantity)
                            + (BaseAdjustment + BaseTradeForServiceAmount) - Coupon.ValueAmount) < 0)
                        {
                            BaseCouponAmount = ((BaseUnitPrice - (BaseUnitDiscount + AgencyUnitDiscount))
                                            * (decimal)OrderQuantity)
                                            + (BaseAdjustment + BaseTradeForServiceAmount);
                        }
                        else 
                            BaseCouponAmount = Coupon.ValueAmount;

                        // The actual amount is the base amount converted with Xrate and rounded in
                        // the line currency.
                        ActualCouponAmount = TIMSS.Common.Currency.Round(BaseCouponAmount * Xrate, CurrencyCode);
                    }
                break;
                case "PERCENTAGE":
                    // PERCENTAGE works the other way round. It computes the actual amount first
                    // and converts it back to base by dividing by Xrate. Example: actual price
                    // 100, discount 10, quantity 3 and no adjustments give 270; a 10% coupon gives
                    // 27.00, and with Xrate 1.5 the base amount is 18.00.
                    if (ActualUnitPrice > 0)
                    {
                            decimal dCouponPercentage = default(decimal);
                            dCouponPercentage = Convert.ToDecimal(Coupon.ValuePercent);
                            orderTotal = ((ActualUnitPrice - ActualUnitDiscount - ActualAgencyUnitDiscount)
                                            * (decimal)OrderQuantity)
                                            + (ActualAdjustment + ActualTradeForServiceAmount);

                            ActualCouponAmount = TIMSS.Common.Currency.Round(((orderTotal * dCouponPercentage) / 100)
                                                                            , CurrencyCode);
                            BaseCouponAmount = TIMSS.Common.Currency.Round((ActualCouponAmount/Xrate)
                                                                            , BaseCurrency);
                    }
                break;
                // Set the coupon amounts to zero when the coupon code
                // differs from the one originally saved on the order line
                case "NONE":
                    // The NONE rule zeroes the amounts only when an originally saved code exists
                    // and differs from the current code. Only positive amounts are reset.
                    bool blnCouponPreviouslyApplied =
                        base.get_GetOriginalPropertyValue("CouponCode") != null && 
                        !TIMSS.Common.Utilities.StringsEqual(Convert.ToString(base.get_GetOriginalPropertyValue("CouponCode")), CouponCode);

                    if (blnCouponPreviouslyApplied)
                    {
                        if (BaseCouponAmount > 0)
                        {
                            BaseCouponAmount = 0;
                        }

                        if (ActualCouponAmount > 0)
                        {
                            ActualCouponAmount = 0;
                        }
                    }
                    break;
        }
            
        }

        /// <summary>
        /// Attempts to apply the coupon given. 
        /// </summary>
        ///<inheritdoc/>
        public override bool ApplyCouponCode(string couponToApply)
        {
            // Reapplying the code that is already on the line returns true without revalidating
            // it.
            string currentCouponCode = CouponCode;
            bool valid = (Utilities.StringsEqual(couponToApply, currentCouponCode));
            
            if (valid)
                return true;

            if (couponToApply.Length > 0) //Apply coupon to line
            {
                // The code is stored before validation, so the free-shipping helpers called below
                // see the new code.
                CouponCode = couponToApply;
                valid = IsCouponValid(couponToApply);

                if (valid)
                {
                    SetCouponQaulificationForFreeShipping();
                    LineQualifiedForFreeShipping = IsFreeShipViaCode();
                }
                else
                {
                    // When validation messages are suppressed, the previous code is restored.
                    // Otherwise the invalid code stays on the line next to its issue. In both
                    // cases the method returns false.
                    if(this.OrderMaster.SupressCouponValidationMsg)
                    {
                        CouponCode = currentCouponCode;
                    }
                    
                    return false;
                }
            }
            else if(couponToApply.Length == 0) //Clear value of coupon from line
            {
                // Clearing works only if a code was set. The issue is removed, the code is set to
                // null, and ApplyCouponAmount then zeroes the coupon amounts.
                if (currentCouponCode.Length > 0)
                {
                    ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_COUPON_ISSUE", this));
                    SetNull("CouponCode");
                    ApplyCouponAmount();
                }
            }

            return true;
        }

        /// <summary>
        /// Removes customer specific coupon from this orderdetail if any. It also removes the 
        /// DO If the line has any children as it will nulify their coupon code too
        /// </summary>
        /// <param name="oOrderDetail"></param>
        protected virtual void RemoveCustomerSpecificCoupon(Milerel.API.Generated.OrderInfo.OrderDetail oOrderDetail)
        {
            // Lines whose RelatedLineNumber points at this line are cleared first, recursively, so
            // children lose the coupon along with their parent. A line related to itself is
            // skipped, which keeps the recursion from revisiting the same line.
            foreach (Milerel.API.Generated.OrderInfo.OrderDetail child in OrderMaster.Details.Expand().FindAll(delegate(Milerel.API.Generated.OrderInfo.OrderDetail od) { return od.RelatedLineNumber == oOrderDetail.OrderLineNumber; }))
            {
                if (child.OrderLineNumber != child.RelatedLineNumber)
                    RemoveCustomerSpecificCoupon(child);
            }

            // After the code is blanked, the coupon is revalidated and the amounts are recomputed.
            // This clears the coupon's effect from the totals.
            oOrderDetail.CouponCode = "";
            oOrderDetail.ValidateCouponCode();
            oOrderDetail.ApplyCouponAmount();            
        }

        /// <summary>
        /// Reports whether any customer coupon row names this order number and line number as its
        /// original order and line. The values are passed as query parameters. A failed query
        /// returns false.
        /// </summary>
        protected virtual bool CustomerCouponExistsForOrder()
        {
            bool bCustomerCouponExists = false;
            TIMSS.SqlObjects.ExistsRequest DataBaseRequest = null;
            DataSet returnData;
            TIMSS.SqlObjects.IQueryResult queryResult = null;

            DataBaseRequest = new TIMSS.SqlObjects.ExistsRequest("CUS_COUPON");
            DataBaseRequest.Tables.Add("CUS_COUPON");
            DataBaseRequest.QueryParameters.Add("CUS_COUPON", "ORIGINAL_ORDER_NO", "P_ORIGINAL_ORDER_NO", OrderNumber, System.Data.ParameterDirection.Input, TIMSS.SqlObjects.QueryOperatorType.Equal);
            DataBaseRequest.QueryParameters.Add("CUS_COUPON", "ORIGINAL_ORDER_LINE_NO", "P_ORIGINAL_ORDER_LINE_NO", OrderLineNumber, System.Data.ParameterDirection.Input, TIMSS.SqlObjects.QueryOperatorType.Equal);

            if ((queryResult = Global.App.Execute(BusinessContext, DataBaseRequest)).Success)
            {
                returnData = queryResult.DataSet;
                bCustomerCouponExists = returnData.Tables[0].Rows.Count > 0;
            }

            return bCustomerCouponExists;
        }

        /// <summary>
        /// Helper function to derive If there is some available quanitty available for earned customer specific coupon
        /// </summary>
        protected virtual int GetAvailableCouponQuatity()
        {
            // Counts customer coupon rows earned by this order line that have no target order yet.
            // The result is the remaining quantity, and it is 0 when the line has no ship master
            // customer.
            StringBuilder strSQL = null;
            Milerel.DataAccess.SimpleRequest osqlQuery = null;
            DataSet odataSet = null;

            int AvlQty = 0;
            
            if (this.ShipMasterCustomerId.Length > 0)
            {

                strSQL = new StringBuilder();
                // The order number is quoted with QuoteString before it goes into the SQL text.
                // The line number is inserted as a number.
                strSQL.AppendFormat("SELECT COUNT(1) As AVL_QTY" + 
                                    " FROM CUS_COUPON" +
                                    " WHERE ORIGINAL_ORDER_NO={0}" +
                                    " AND ORIGINAL_ORDER_LINE_NO ={1} " +
                                    " AND TARGET_ORDER_NO IS NULL ",
                                    TIMSS.Common.Functions.QuoteString(OrderNumber), OrderLineNumber);

                osqlQuery = new Milerel.DataAccess.SimpleRequest("qty", strSQL.ToString(), null);
                odataSet = OrderCommon.ReturnDataTableQuery(this.BusinessContext, osqlQuery);

                if (odataSet != null && odataSet.Tables.Count > 0 && odataSet.Tables[0].Rows.Count > 0)
                {
                    if (odataSet.Tables[0].Rows[0]["AVL_QTY"] != System.DBNull.Value)
                    {
                        // COUNT always returns one row. The DBNull check leaves the quantity at 0
                        // if the value comes back empty.
                        AvlQty = System.Convert.ToInt32(odataSet.Tables[0].Rows[0]["AVL_QTY"]);
                    }
                }
            }

            return AvlQty;
        }

        /// <summary>
        /// This should return the available package discount percentage.
        /// 1. If the product is PACK, then use the Packagediscountpct of Pack product.
        /// 2. If the product is not PACK then check if the line is a child line.
        ///    2.1 If it is a child line then get the Packagediscountpct from the parent's product - ParentDetail.Product.Packagediscountpct
        ///    2.2 Else set packagediscount pct as 0
        /// </summary>
        public override decimal PackageDiscount
        {
            // The value is recomputed on every read and overwrites whatever the setter stored.
            // Package products use their own percentage, and "PC" lines use the parent line's
            // product percentage. Every other line gets 0.
            get
            {
#pragma warning disable 612, 618
                if (Product.IsPackageProduct)
                {
                    _PackageDiscount = Product.PackageDiscountPct; // % of the packageprice
                }
                else if (TIMSS.Common.Utilities.StringsEqual(LineTypeCode, "PC"))
                {
                    _PackageDiscount = ParentDetail.Product.PackageDiscountPct;
                }
                else
                {
                    _PackageDiscount = 0;
                }
#pragma warning restore 612, 618

                return this._PackageDiscount;
            }
            set{_PackageDiscount = value;}
        }

        /// <summary>
        /// Indicate if we will skip discount when coupon applied for extra qty item
        /// This function is only applicast when we are calculate discount for PRICE_SET
        /// </summary>
        public override bool IsSkipDiscountWhenCouponApplied
        {
            // This is recomputed on every read. It is true only when a code is set, its coupon
            // loads, the coupon does not combine with discounts and the base unit price is above
            // zero. A line priced at zero therefore never skips its discounts.
            get
            {
                // At the first time, you don't have coupon so this function will return false
                _IsSkipDiscountWhenCouponApplied = false;
                if (this.CouponCode.Length > 0) // If you have coupon
                {
                    if (this.Coupon != null) // Load coupon from cached
                    {
                        // The coupon can not combine will discount and price of product is not equal 0
                        if (!this.Coupon.CombineWithDiscountsFlag &&
                            this.BaseUnitPrice > 0) // Bug fix productbundle product had base unit price 0
                        {
                            _IsSkipDiscountWhenCouponApplied = true;
                        }
                    }
                }
                return this._IsSkipDiscountWhenCouponApplied;
            }
        }

        /// <summary>
        /// Indicate if calculate discount for subsystem is needed
        /// </summary>
        /// <param name="Subsystem"></param>
        /// <returns></returns>
        public override bool IsDiscountForSubsystemRequired(string Subsystem)
        {
            // Subsystems not listed default to true. Listed codes read their flag from the cached
            // organisation-unit settings. The switch is case-sensitive, and this parameter hides
            // the line's own Subsystem property.
            bool bIsDiscountForSubsystemRequired = true;
            switch (Subsystem)
            {
                case "ADV":
                    bIsDiscountForSubsystemRequired = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId).CalculateDiscountForADV;
                    break;
                case "MTG":
                    bIsDiscountForSubsystemRequired = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId).CalculateDiscountForMTG;
                    break;
                case "MBR":
                    bIsDiscountForSubsystemRequired = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId).CalculateDiscountForMBR;
                    break;
                case "SUB":
                    bIsDiscountForSubsystemRequired = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId).CalculateDiscountForSUB;
                    break;
                case "FAC":
                    bIsDiscountForSubsystemRequired = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId).CalculateDiscountForFAC;
                    break;
                case "ECD":
                    bIsDiscountForSubsystemRequired = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId).CalculateDiscountForECD;
                    break;
                case "XBT":
                    bIsDiscountForSubsystemRequired = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId).CalculateDiscountForXBT;
                    break;
                case "CRT":
                    bIsDiscountForSubsystemRequired = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId).CalculateDiscountForCRT;
                    break;
                case "INV":
                    bIsDiscountForSubsystemRequired = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId).CalculateDiscountForINV;
                    break;
                case "MISC":
                    bIsDiscountForSubsystemRequired = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId).CalculateDiscountForMISC;
                    break;
                case "TRN":
                    bIsDiscountForSubsystemRequired = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId).CalculateDiscountForTRN;
                    break;
                case "PCK":
                    bIsDiscountForSubsystemRequired = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId).CalculateDiscountForPCK;
                    break;
            }

            // Tax calculation is combine discount cannot add to when this object is load
            if (IsNewObjectFlag)
            {
                // Only new lines copy the result into RequiresDiscountCalculation. For lines that
                // are not new, the method only returns the value.
                RequiresDiscountCalculation = bIsDiscountForSubsystemRequired;
            }
            return bIsDiscountForSubsystemRequired;
        }
    }
}
