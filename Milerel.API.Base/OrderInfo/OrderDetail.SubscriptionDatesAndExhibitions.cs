/*
 * Works out subscription start and end issues and cycle dates for an order line from the product's
 * issue list, and handles the exhibition side of a line: booth pricing, booth child rows, free
 * badge counts, payment schedules, booth requests and space reduction fees. The start step records
 * StartIssue and CycleBeginDate. The end step reads StartIssue and checks for the start step's
 * validation key, so it must run after the start step. Each failure is raised as a validation
 * issue keyed to this line, and that key is removed before the check runs again, so a rerun clears
 * an issue that no longer applies. The smaller helpers serve these two steps: finding a volume's
 * last issue, choosing the start volume against a cutoff window, and computing a single-copy end
 * date.
 */
using System;
using System.Collections.Generic;
using TIMSS.Common;
using TIMSS.Enumerations;
using TIMSS.Interfaces;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.ExhibitionInfo;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated.SubscriptionInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.CustomerInfo;
using static TIMSS.Common.Utilities;
namespace Milerel.API.Base.OrderInfo
{
    public partial class OrderDetail : Milerel.API.Generated.OrderInfo.OrderDetail
    {
        /// <summary>
        /// Custom Services Level Functions
        /// </summary>
        public virtual bool SetSubscriptionStartDateAndIssue()
        {
            // Holds the issue seen on the previous loop pass, so the "CURRENT" rule can step back
            // one issue from the first unfulfilled one.
            SubscriptionIssue oPreviousIssue = null;
            SubscriptionIssue oSubIssue = null;
            SubscriptionIssues  oSubIssues;
            // Counts the issues passed over before the first unfulfilled one; zero means the first
            // issue in the list is the match.
            int intCount = 0;

            // Removing the key before checking means a rerun drops an issue raised by an earlier
            // call when issues now exist.
            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_SUB_ISSUES_NOT_DEFINED_ISSUE", this, null));

            if (Product.SubscriptionProduct.Issues.Count == 0)
            {
                ValidationIssues.Assert(true, new IssueBase("ORD_SUB_ISSUES_NOT_DEFINED_ISSUE", this, null, new string[] { Product.ShortName }));
                return false;
            }
            else
            {
                oSubIssues = Product.SubscriptionProduct.Issues;
                // This key is cleared before the scan because SetSubscriptionEndDateAndIssue
                // checks for it to decide whether an end can be worked out at all.
                ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_SUB_START_ISSUES_CANNOT_BE_DETERMINED_ISSUE", this, null));
                foreach (SubscriptionIssue oIssue in oSubIssues)
                {

                    // The first issue with no fulfill date and supplement sequence 0 is the next
                    // regular issue not yet sent. Fulfilled issues and supplements only advance
                    // intCount and oPreviousIssue. If no issue matches, the loop ends without
                    // setting StartIssue and the method still returns true.
                    if (oIssue.FulfillDate == DateTime.MinValue && oIssue.SupplementSeq == 0)
                    {
                        // Issue-based fulfillment with no start issue code gives no rule for
                        // choosing the start, so the line fails here.
                        if (StringsEqual(Product.SubscriptionProduct.FulfillmentTypeCode, "ISSUE") && Product.SubscriptionProduct.StartIssueCode.Length == 0)
                        {
                            ValidationIssues.Assert(true, new IssueBase("ORD_SUB_START_ISSUES_CANNOT_BE_DETERMINED_ISSUE", this, null, new string[] { Product.ShortName }));
                            return false;
                        }
                        else if (IsSingleCopySaleIssue(Product.SubscriptionProduct.FulfillmentTypeCode))
                        {
                            this.StartIssue = oIssue.IssueSeq;
                            this.CycleBeginDate = oIssue.IssueDate;
                            break;
                        }
                        else if (StringsEqual(Product.SubscriptionProduct.FulfillmentTypeCode, "ISSUE") && !this.RateCodeItem.BackIssuesFlag)
                        {
                            this.StartIssue = oIssue.IssueSeq;
                            this.CycleBeginDate = oIssue.IssueDate;
                            break;
                        }
                        else if (StringsEqual(Product.SubscriptionProduct.FulfillmentTypeCode, "ISSUE"))
                        {
                            // Each break inside this switch only leaves the switch; the break
                            // after it leaves the foreach.
                            switch (Product.SubscriptionProduct.StartIssueCode)
                            {
                                case "NEXT":
                                    this.StartIssue = oIssue.IssueSeq;
                                    this.CycleBeginDate = oIssue.IssueDate;
                                    break;
                                // "CURRENT" starts one issue back from the first unfulfilled
                                // issue. For example, with issues 1 to 3 fulfilled and issue 4
                                // unfulfilled, intCount is 3, StartIssue becomes 3 and the begin
                                // date comes from oPreviousIssue. When the very first issue is
                                // unfulfilled there is no previous issue, so that issue itself is
                                // used.
                                case "CURRENT":
                                    if (Product.SubscriptionProduct.FulfillmentTypeCode == "ISSUE")
                                    {
                                        if (intCount == 0)
                                        {
                                            this.StartIssue = oIssue.IssueSeq;
                                            this.CycleBeginDate = oIssue.IssueDate;
                                        }
                                        else
                                        {
                                            this.StartIssue = oIssue.IssueSeq - 1;
                                            this.CycleBeginDate = oPreviousIssue.IssueDate;
                                        }
                                    }
                                    break;
                                // Any other code leaves StartIssue and CycleBeginDate as they
                                // were, but the method still returns true.
                                default:
                                    break;
                            }
                            break;
                        }
                        else
                        {
                            // Volume fulfillment: when earlier issues were already fulfilled,
                            // GetVolumeIssueForCutoffDate decides whether the order joins the
                            // current volume or starts the next one. When the first issue is still
                            // unfulfilled, the order starts with it.
                            if (intCount > 0)
                            {
                                oSubIssue = GetVolumeIssueForCutoffDate(oIssue);
                            }
                            else
                            {
                                oSubIssue = oIssue;
                            }
                            this.StartIssue = oSubIssue.IssueSeq;
                            this.CycleBeginDate = oSubIssue.IssueDate;
                            break;
                        }
                    }
                    intCount += 1;
                    oPreviousIssue = oIssue;
                }
                return true;
            }
        }

        /// <summary>
        /// Custom Services Level Functions
        /// </summary>
        public virtual bool SetSubscriptionEndDateAndIssue()
        {
            // Holds an issue sequence on the ISSUE path and a volume number on the volume path.
            long intEndIssue = 0;
            SubscriptionIssue oSubIssue;
            SubscriptionIssues  oSubIssues;
            string strValidationKey = string.Empty;
            // Starts at DateTime.MinValue, so any issue with a set fulfill date beats it in the
            // first comparison.
            DateTime dtEndDate = new DateTime();
            // Marks the single-copy path so that the null check after the branches does not apply
            // to it.
            bool blnIsEndIssueSet = false;

            // An invalid issue definition returns false without raising or clearing the end-issue
            // issue.
            if (!this.IsIssueDefinitionValid)
                return false;

            strValidationKey = IssueBase.GetIssueKey("ORD_SUB_START_ISSUES_CANNOT_BE_DETERMINED_ISSUE", this, null);
            oSubIssues = Product.SubscriptionProduct.Issues;
            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_SUB_END_ISSUES_CANNOT_BE_DETERMINED_ISSUE", this, null));

            // When the start could not be determined, the end cannot be determined either. The
            // issue is raised, but the method falls through, resets supplements and returns true.
            if (ValidationIssues.Contains(strValidationKey))
            {
                ValidationIssues.Assert(true, new IssueBase("ORD_SUB_END_ISSUES_CANNOT_BE_DETERMINED_ISSUE", this, null, new string[] { Product.ShortName }));
            }
            else
            {
                // Single-copy sale: among issues whose available quantity exceeds the order
                // quantity, the one with the latest fulfill date becomes both start and end. For
                // example, with fulfill dates d1 < d2 < d3, available quantities 10, 0 and 5, and
                // order quantity 2, d1 is taken first, d2 is skipped, and d3 replaces d1.
                if (IsSingleCopySaleIssue(Product.SubscriptionProduct.FulfillmentTypeCode))
                {
                    // Defaults to the first issue. If no issue qualifies, dtEndDate stays MinValue
                    // and the start is left unchanged.
                    oSubIssue = oSubIssues[0];
                    foreach (SubscriptionIssue oSubItem in oSubIssues)
                    {
                        if (dtEndDate < oSubItem.FulfillDate && oSubItem.AvailableQuantity > OrderQuantity)
                        {
                            dtEndDate = oSubItem.FulfillDate;
                            oSubIssue = oSubItem;
                        }
                    }
                    if (dtEndDate != DateTime.MinValue)
                    {
                        this.StartIssue = oSubIssue.IssueSeq;
                        this.CycleBeginDate = oSubIssue.IssueDate;
                    }
                    if (oSubIssue == null)
                    {
                        oSubIssue = oSubIssues.Find(x => x.IssueSeq.Equals(StartIssue));
                    }
                    this.EndIssue = oSubIssue.IssueSeq;
                    // The cycle ends the day before the next issue by sequence, or on this issue's
                    // own date when there is no next issue.
                    this.CycleEndDate = GetSingleCopySaleEndIssueDate(oSubIssue);
                    this.GraceDate = oSubIssue.IssueEndDate;
                    blnIsEndIssueSet = true;
                }
                else if (Product.SubscriptionProduct.FulfillmentTypeCode == "ISSUE")
                {
                    // ISSUE fulfillment counts units in issues. For example, StartIssue 5 and 12
                    // units give EndIssue 16, and the cycle ends the day before issue 17. If issue
                    // 17 is not in the list, the end cannot be determined, so the list must reach
                    // one issue past the term.
                    intEndIssue = this.StartIssue + RateCodeItem.NumberOfUnits - 1;
                    oSubIssue = oSubIssues.Find(x => x.IssueSeq.Equals(intEndIssue + 1));
                    if (oSubIssue != null)
                    {
                        this.CycleEndDate = oSubIssue.IssueDate.AddDays(-1);
                        this.EndIssue = intEndIssue;
                    }
                    else
                    {
                        ValidationIssues.Assert(true, new IssueBase("ORD_SUB_END_ISSUES_CANNOT_BE_DETERMINED_ISSUE", this, null, new string[] { Product.ShortName }));
                        return false;
                    }
                }
                else
                {
                    // Volume fulfillment counts units in volumes. For example, a start issue in
                    // volume 3 with 2 units gives volume 4. The end is that volume's issue found
                    // by GetEndIssueForVolume, and its IssueEndDate closes the cycle.
                    oSubIssue = oSubIssues.Find(x => x.IssueSeq.Equals(this.StartIssue));
                    if (oSubIssue != null)
                    {
                        intEndIssue = oSubIssue.Volume + this.RateCodeItem.NumberOfUnits - 1;
                        oSubIssue = GetEndIssueForVolume((int)intEndIssue);
                        if (oSubIssue != null)
                        {
                            this.EndIssue = oSubIssue.IssueSeq;
                            this.CycleEndDate = oSubIssue.IssueEndDate;
                        }
                    }
                }

                // Catches the volume path when the start issue or the end volume is not found. The
                // ISSUE path has already returned on failure, and the flag excludes the
                // single-copy path.
                if (!blnIsEndIssueSet && oSubIssue == null)
                {
                    ValidationIssues.Assert(true, new IssueBase("ORD_SUB_END_ISSUES_CANNOT_BE_DETERMINED_ISSUE", this, null, new string[] { Product.ShortName }));
                    return false;
                }
            }

            // Supplements are reset on every path that does not return early, including the one
            // that raised the end-issue issue above.
            this.StartSupplement = 0;
            this.EndSupplement = 0;
            return true;
        }

        /// <summary>
        /// Custom Services Level Functions
        /// </summary>
        public virtual SubscriptionIssue GetEndIssueForVolume(int VolNumber)
        {
            // Scans every issue without stopping, so the last issue in collection order with the
            // volume wins; returns null when no issue has that volume.
            SubscriptionIssue oReturnIssue = null;

            foreach (SubscriptionIssue oIssue in Product.SubscriptionProduct.Issues)
            {
                if (oIssue.Volume == VolNumber)
                {
                    oReturnIssue = oIssue;
                }
            }

            return oReturnIssue;
        }

        /// <summary>
        /// Custom Services Level Functions
        /// </summary>
        public virtual DateTime GetSingleCopySaleEndIssueDate(SubscriptionIssue oSubIssue)
        {
            // Starts from default(DateTime), which is returned unchanged when no issue is passed.
            DateTime strDate = new DateTime();
            long IssueNo = 0;
            SubscriptionIssue oNextIssue = null;
            if (oSubIssue != null)
            {
                strDate = oSubIssue.IssueDate;
                IssueNo = oSubIssue.IssueSeq + 1;
                // Looks for the issue whose sequence is one higher. If it exists, the result is
                // the day before its IssueDate; otherwise it is the given issue's own date.
                oNextIssue = Product.SubscriptionProduct.Issues.Find(x => x.IssueSeq.Equals(IssueNo));
                if (oNextIssue != null)
                {
                    strDate = oNextIssue.IssueDate.AddDays(-1);
                }
            }
            return strDate;

        }

        /// <summary>
        /// Custom Services Level Functions
        /// </summary>

        public virtual SubscriptionIssue GetVolumeIssueForCutoffDate(SubscriptionIssue oIssue)
        {
            SubscriptionIssue oFirstIssue = null;
            string strCutOffCode;
            SubscriptionIssues oIssues;
            List<SubscriptionIssue> oVloumeIssues;
            bool blnIsCutOffMet = false;

            strCutOffCode = Product.SubscriptionProduct.CutoffWindowCode;
            oIssues = Product.SubscriptionProduct.Issues;

            // Leaves oFirstIssue at the first issue in collection order with the same volume as
            // oIssue. With no match it ends at the last issue; with an empty list it stays null.
            foreach (SubscriptionIssue oIss in oIssues)
            {
                oFirstIssue = oIss;
                if (oFirstIssue.Volume == oIssue.Volume)
                {
                    break;
                }
            }

            // If the volume's first issue has not been fulfilled, no cutoff applies and the order
            // starts with that issue.
            if ((oFirstIssue.FulfillDate) != DateTime.MinValue)
            {
                // "ISSUES": the cutoff is met once at least CutoffWindowNumber issues of the
                // volume have a fulfill date. For example, with a window of 3, three fulfilled
                // issues move the order to the next volume, and two keep it in this one.
                if (StringsEqual(strCutOffCode, "ISSUES"))
                {
                    oVloumeIssues = oIssues.FindAll(x => x.FulfillDate != DateTime.MinValue && x.Volume == oFirstIssue.Volume);
                    blnIsCutOffMet = oVloumeIssues != null && oVloumeIssues.Count >= Product.SubscriptionProduct.CutoffWindowNumber;
                }
                else if (
                    ((StringsEqual(strCutOffCode, "DAY")) && (oFirstIssue.FulfillDate.AddDays(Product.SubscriptionProduct.CutoffWindowNumber).Date <= OrderDate.Date)) ||
                    ((StringsEqual(strCutOffCode, "MONTH")) && (oFirstIssue.FulfillDate.AddMonths(Product.SubscriptionProduct.CutoffWindowNumber).Date <= OrderDate.Date)) ||
                    ((StringsEqual(strCutOffCode, "YEAR")) && (oFirstIssue.FulfillDate.AddYears(Product.SubscriptionProduct.CutoffWindowNumber).Date <= OrderDate.Date)))
                {
                    blnIsCutOffMet = true;
                }
            }

            if (blnIsCutOffMet)
            {
                // Takes the first issue in collection order with a higher volume. The result is
                // null when no later volume exists.
                oFirstIssue = oIssues.Find(x => x.Volume >= oIssue.Volume + 1);
            }
            return oFirstIssue;
        }

        /// <summary>
        /// Custom Services Level Functions
        /// </summary>
        public virtual bool IsSingleCopySaleIssue(string FulfillmentTypeCode)
        {
            // The rate code's cached "SUB"/"RATE" application code is looked up before any other
            // test, so the lookup happens on every call, even for lines outside the "SUB"
            // subsystem.
            CachedApplicationCode oCachedApplicationCode = CachedApplicationCode.GetCachedData(base.BusinessContext, "SUB", "RATE", this.RateCode);

            // A sale counts as single-copy only when all four hold: subsystem "SUB", fulfillment
            // type "VOLUME", a cached code found for the rate, and that code's Option1 equal to
            // "SC".
            return StringsEqual(this.Subsystem, "SUB") && StringsEqual(FulfillmentTypeCode, "VOLUME")
                   && (oCachedApplicationCode != null) && StringsEqual(oCachedApplicationCode.Option1, "SC");
        }

        /// <summary>
        /// Custom Services Level Functions
        /// </summary>
        protected virtual void SetEmailAddressForDigitalSubscription(OrderDetail oDetail)
        {
            if (StringsEqual(oDetail.Subsystem, "SUB")
                && oDetail.Product.SubscriptionProduct.DigitalEditionFlag)
            {
                // The notification flag is only ever switched on here. That happens when this
                // object is new and the product offers no email alert opt-out; otherwise the
                // existing value stays.
                if (this.IsNewObjectFlag && !oDetail.Product.SubscriptionProduct.ProvideEmailAlertOptOut)
                {
                    oDetail.EmailNotificationForDigitalSubscriptionFlag = true;
                }
                // The address is overwritten on every call and becomes empty when no suitable
                // email is found.
                oDetail.DigitalSubscriptionEmailAddress = GetEmailAddress(oDetail);
            }
        }

        /// <summary>
        /// Custom Services Level Functions
        /// </summary>
        protected virtual string GetEmailAddress(OrderDetail oDetail)
        {
            string strPrimaryEmailAddress = string.Empty;
            string strOptedEmailAddress = string.Empty;

            if (StringsEqual(oDetail.Subsystem, "SUB")
                && oDetail.Product.SubscriptionProduct.DigitalEditionFlag
                && oDetail.ShipCustomer != null)
            {
                // Among "EMAIL" communications, the first one flagged for digital subscriptions
                // wins and ends the scan. Otherwise the last primary email seen is used. A null
                // ship customer or a non-digital line gives an empty string.
                foreach (CustomerCommunication oComm in oDetail.ShipCustomer.Communications.Expand())
                {
                    if (oComm.CommTypeCode == "EMAIL")
                    {
                        if (oComm.UseForDigitalSubscriptionFlag)
                        {
                            strOptedEmailAddress = oComm.FormattedPhoneAddress;
                            break;
                        }
                        if (oComm.PrimaryFlag)
                        {
                            strPrimaryEmailAddress = oComm.FormattedPhoneAddress;
                        }
                    }
                }

                if (strOptedEmailAddress.Length > 0)
                {
                    strPrimaryEmailAddress = strOptedEmailAddress;
                }
            }

            return strPrimaryEmailAddress;
        }

        /// <summary>
        /// Custom Services Level Functions
        /// </summary>
        public virtual bool SetExhibitionPrice()
        {
            bool retVal = true;
            decimal ExhibitionSquareUnitsPrice;
            // Square-unit booth pricing: the unit price is the price item's price times the
            // booth's square units, rounded for the line currency. For example, 25 per unit over
            // 100 units gives 2500. The same amount is passed as the fair market value.
            if (this.ProductTypeCode == "BOOTH" && this.Product != null && this.Product.ExhibitionProduct != null && string.Equals(this.Product.ExhibitionProduct.BoothPricingCode, "SQUNIT"))
            {
                // When the booth is missing, or has zero square units, length or width, no price
                // is set and the method still returns true.
                if (this.ProductBooth != null && this.ProductBooth.SquareUnits > 0 && this.ProductBooth.Length != 0 && this.ProductBooth.Width != 0)
                {
                    if (this.PriceItem != null)
                    {
                        ExhibitionSquareUnitsPrice = Currency.Round(this.PriceItem.Price * this.ProductBooth.SquareUnits, this.CurrencyCode);
                        if (!this.SetCurrencyUnitPrice(ExhibitionSquareUnitsPrice, ExhibitionSquareUnitsPrice))
                            retVal = false;
                    }
                }
            }
            else
            {
                // Every other line takes the price item's price and fair market value directly;
                // with no price item nothing is set.
                if (this.PriceItem != null && !this.SetCurrencyUnitPrice(this.PriceItem.Price, this.PriceItem.FairMarketValue))
                    retVal = false;
            }
            // The agency discount is applied after pricing on every path, whether or not setting
            // the price succeeded.
            this.SetAgencyDiscount();
            return retVal;
        }

        /// <summary>
        /// Custom Services Level Functions
        /// </summary>
        public override bool CreateExhibitionBoothProduct()
        {
            // Only booth and share lines without a booth row get one; a line that already has one
            // returns true untouched.
            if (!StringInArr(ProductTypeCode, new string[] { "BOOTH", "SHARE" }) || ProductBooth != null)
            {
                return true;
            }

            ExhibitionProductBooth oBooth = null;

            // this is create, so just create the exhibitionBooth for the child.
            oBooth = ProductBooth;
            if (oBooth == null)
            {
                // The guard above returns when ProductBooth exists, so a new row is always added
                // to the "ProductBooth" child collection here.
                oBooth = ((ExhibitionProductBooths)Children["ProductBooth"]).Add();
            }

            // The booth is tied to the parent product's exhibition and to this line's own product,
            // order, line and ship-to customer, so ParentProductInfo and its ExhibitionProduct
            // must be set.
            oBooth.ProductId = Product.ParentProductInfo.ExhibitionProduct.ProductId;
            oBooth.BoothProductId = this.Product.ProductId;
            oBooth.OrderNumber = this.OrderNumber;
            oBooth.OrderLineNumber = this.OrderLineNumber;
            oBooth.MasterCustomerId = this.ShipMasterCustomerId;
            oBooth.SubCustomerId = this.ShipSubCustomerId;

            // The free badge count is computed once when the booth row is created.
            oBooth.FreeBadges = this.CalculateTotalFreeBadges();
            return true;
        }

        /// <summary>
        /// Recomputed on each read, so it follows current product and booth data and is never
        /// stored.
        /// </summary>
        public override long TotalFreeBadges => CalculateTotalFreeBadges();

        /// <summary>
        /// Custom Services Level Functions
        /// </summary>
        public virtual int CalculateTotalFreeBadges()
        {
            int new_calc_free_badges = 0;
            int intSquareUnits = 0;

            // A null product, a subsystem other than "XBT" or "MTG", or an unknown rule code
            // leaves the result at 0.
            if (Product != null)
            {
                if (string.Equals(Subsystem, "XBT"))
                {
                    if (!string.Equals(Product.ProductTypeCode, "BOOTH") && !string.Equals(Product.ProductTypeCode, "SHARE") && ProductBooth != null && Product.ExhibitionProduct != null)
                    {
                        return 0;
                    }
                    else if (string.Equals(Product.ProductTypeCode, "SHARE"))
                    {
                        // A share line gets the product's fixed minimum for shares, whatever the
                        // booth size.
                        new_calc_free_badges = Product.ExhibitionProduct.MinFreeBadgesShare;
                    }
                    else
                    {
                        switch (Product.ExhibitionProduct.FreeBadgeRuleCode)
                        {
                            // "BOOTH" rule: FreeBadgesPer badges per booth, falling back to the
                            // primary minimum when that is zero.
                            case "BOOTH":
                                {
                                    new_calc_free_badges = Product.ExhibitionProduct.FreeBadgesPer;

                                    if (new_calc_free_badges == 0)
                                    {
                                        new_calc_free_badges = Product.ExhibitionProduct.MinFreeBadgesPrimary;
                                    }

                                    break;
                                }
                            // "SQFT" rule: FreeBadgesPer badges for each block of
                            // FreeBadgePerSquareUnit square units, with the block size taken from
                            // the parent product. For example, a 400-unit booth with blocks of 100
                            // and 2 badges per block gives 8. Without a positive block size, the
                            // primary minimum is used.
                            case "SQFT":
                                {
                                    if (Product != null && Product.ParentProductInfo != null && Product.ParentProductInfo.ExhibitionProduct != null)
                                    {
                                        intSquareUnits = Product.ParentProductInfo.ExhibitionProduct.FreeBadgePerSquareUnit;
                                    }
                                    if (intSquareUnits > 0)
                                    {
                                        new_calc_free_badges = Convert.ToInt32(ProductBooth.SquareUnits / intSquareUnits * Product.ExhibitionProduct.FreeBadgesPer);
                                    }

                                    else
                                    {
                                        new_calc_free_badges = Product.ExhibitionProduct.MinFreeBadgesPrimary;
                                    }

                                    break;
                                }
                        }
                    }
                }
                else if (string.Equals(Subsystem, "MTG"))
                {
                    // Meeting lines other than "EXAMPROD" get MaxBadges from the product rate
                    // matching both rate code and rate structure, times the order quantity. For
                    // example, 2 badges with quantity 3 gives 6.
                    if (!string.Equals(Product.ProductTypeCode, "EXAMPROD"))
                    {
                        foreach (ProductRateCode oRateCode in Product.RateCodes.Expand())
                        {
                            if (string.Equals(oRateCode.RateCode, RateCode) && string.Equals(oRateCode.RateStructure, RateStructure))
                            {
                                new_calc_free_badges = Convert.ToInt32(oRateCode.MaxBadges * this.OrderQuantity);
                                break;
                            }
                        }
                    }
                }
            }

            return new_calc_free_badges;
        }

        /// <summary>
        /// Custom Services Level Functions
        /// </summary>
        public override void CreateExhibitionPaymentSchedule()
        {
            ProductPaymentSchedules oProductPayments = null;
            OrderPaymentSchedule oOrderPayment = null;
            int intPSCount;
            decimal decTotalPSAmount;

            decTotalPSAmount = new decimal();

            decTotalPSAmount = new decimal();

            // Only exhibition ("XBT") lines get a schedule built here.
            if (this.Subsystem != "XBT")
                return;
            // The product's schedule is used for new lines, or for existing lines already on
            // "SCHEDULE", when the product defines one; the pay frequency is then forced to
            // "SCHEDULE".
            if ((this.IsNewObjectFlag || (!this.IsNewObjectFlag && string.Equals(this.PayFrequencyCode, "SCHEDULE")))
                && Product.PaymentSchedules.Expand().Count > 0)
            {
                this.PayFrequencyCode = "SCHEDULE";
                oProductPayments = Product.PaymentSchedules.Expand();
            }


            // Without a product schedule, "IMMEDIATE" needs no schedule. Any other frequency has
            // its schedule removed and rebuilt from CycleBeginDate, with the automatic-update flag
            // set only while the removal runs.
            if (oProductPayments == null)
            {
                if (PayFrequencyCode == "IMMEDIATE")
                {
                    return;
                }
                IsUpdatingPaymentScheduleAutomatically = true;
                this.RemovePaymentSchedule();
                IsUpdatingPaymentScheduleAutomatically = false;
                this.CreatePaymentSchedule(PayFrequencyCode, this.CycleBeginDate, 0);
            }
            else
            {
                // Existing schedule rows are discarded and fully replaced by the product's rows.
                if (PaymentSchedules.Expand().Count > 0)
                {
                    PaymentSchedules.RemoveAll();
                }

                // One order row per product row, each with a new number from the
                // "ORDER_PAYMENT_SCHEDULE" counter. The due amount is the total times the
                // percentage over 100, rounded in the line currency. The base amount divides that
                // by Xrate and rounds in the order's base currency.
                for (intPSCount = 0; intPSCount <= oProductPayments.Count - 1; intPSCount++)
                {
                    oOrderPayment = (Milerel.API.Base.OrderInfo.OrderPaymentSchedule)PaymentSchedules.Add();
                    oOrderPayment.OrderPaymentScheduleNumber = Global.NextNumber(BusinessContext, "ORDER_PAYMENT_SCHEDULE", "ORDER_PAYMENT_SCHEDULE_NO");
                    oOrderPayment.OrderPaymentScheduleSequence = 0;
                    oOrderPayment.OrderNumber = OrderNumber;
                    oOrderPayment.OrderLineNumber = OrderLineNumber;
                    oOrderPayment.DueDate = oProductPayments[intPSCount].DueDate;
                    oOrderPayment.PercentageDue = oProductPayments[intPSCount].PercentageDue;
                    oOrderPayment.ActualDueAmount = Currency.Round(this.ActualTotalAmount * (oOrderPayment.PercentageDue / 100), this.CurrencyCode);
                    oOrderPayment.DueAmount = Currency.Round(oOrderPayment.ActualDueAmount / this.Xrate, this.OrderMaster.BaseCurrency);
                    oOrderPayment.CurrencyCode = this.CurrencyCode;
                    oOrderPayment.PaymentStatusCode = "PENDING";
                    decTotalPSAmount += oOrderPayment.ActualDueAmount;
                }

                // The last row absorbs rounding so the rows add up to ActualTotalAmount. For
                // example, a total of 1000 at 33.33% three times gives 333.30 each, summing to
                // 999.90, so the last row becomes 333.40; its base amount is then recomputed.
                if (PaymentSchedules.Count > 0)
                {
                    oOrderPayment = (Milerel.API.Base.OrderInfo.OrderPaymentSchedule)PaymentSchedules[PaymentSchedules.Count - 1];
                    oOrderPayment.ActualDueAmount = Currency.Round(oOrderPayment.ActualDueAmount + (this.ActualTotalAmount - decTotalPSAmount), this.CurrencyCode);
                    oOrderPayment.DueAmount = Currency.Round(oOrderPayment.ActualDueAmount / this.Xrate, this.OrderMaster.BaseCurrency);
                }
            }
            return;
        }

        public virtual bool SetExhibitionValues()
        {
            // Raises an issue when a badge line's parent is neither a booth nor a share.
            // ParentDetail must be set.
            this.ValidationIssues.Assert(string.Equals(this.ProductTypeCode, "BADGES") && !StringInArr(this.ParentDetail.ProductTypeCode, new string[] { "BOOTH", "SHARE" }), new IssueBase("XBT_BADGE_NOT_LINKED_TO_BOOTH", this));
            // Exhibition lines take their cycle dates straight from the exhibition's start and end
            // dates.
            this.CycleBeginDate = Product.ExhibitionProduct.StartDate;
            this.CycleEndDate = Product.ExhibitionProduct.EndDate;
            // A pending zero-priced line of type "IP" that is not related to itself is activated
            // along with its active parent, unless the product allows direct price updates.
            if (this.ParentDetail.LineStatusCode == "A" && !Product.DirectPriceUpdateFlag &&
                    RelatedLineNumber != OrderLineNumber && LineStatusCode == "P" && LineTypeCode == "IP" && BaseTotalAmount == 0)
                this.LineStatusCode = "A";
            // An active booth or share line drops back to pending when it has no booth row, or
            // when the booth number is empty and the "XBT" default line status is not "A".
            if ((this.ProductTypeCode == "BOOTH" || this.ProductTypeCode == "SHARE") && LineStatusCode == "A")
            {
                if (this.ProductBooth == null || (this.ProductBooth.BoothNumber.Length == 0 && !string.Equals(GetDefaultLineStatus("XBT"), "A")))
                {
                    LineStatusCode = "P";
                }
            }

            // A share line must hang under a booth line; any other line asserts false for this
            // issue.
            if (ProductTypeCode == "SHARE" && !string.Equals(ParentDetail.ProductTypeCode, "BOOTH"))
                ValidationIssues.Assert(true, new IssueBase("XBT_INVALID_SHARE_BOOTH", this));
            else
                ValidationIssues.Assert(false, new IssueBase("XBT_INVALID_SHARE_BOOTH", this));

            // Always returns true; problems are reported only through ValidationIssues.
            return true;
        }

        public override bool AssignBoothRequestToOrder(long ExhibitionBoothRequestId)
        {
            bool blnAssigned = false;
            ExhibitionProductBooth oBooth = null;
            ExhibitionBoothRequest tempProductBoothRequest = null;
            ExhibitionBoothRequests oBoothRequest = null;

            // Loads just the requested booth request by filtering the collection on its id before
            // filling it.
            oBoothRequest = ((ExhibitionBoothRequests)this.GetCollection(NamespaceEnum.ExhibitionInfo, "ExhibitionBoothRequests"));
            oBoothRequest.Filter.Add("ExhibitionBoothRequestId", ExhibitionBoothRequestId.ToString());
            oBoothRequest.Fill();
            if (this.ParentDetail != null)
            {
                // With inventory enforcement, the request must match a booth in the parent
                // exhibition's inventory by number and type, and that booth must not already carry
                // an order number.
                if (this.ParentDetail.Product != null && this.ParentDetail.Product.ExhibitionProduct != null && this.ParentDetail.Product.ExhibitionProduct.EnforceInventoryFlag)
                {
                    if (oBoothRequest != null && oBoothRequest.Count > 0)
                    {
                        tempProductBoothRequest = oBoothRequest[0];
                        // The inventory is refilled before the search so the order-number check
                        // sees the current assignments.
                        this.ParentDetail.Product.ExhibitionProduct.ExhibitionBooths.Fill(false, true, false);
                        oBooth = this.ParentDetail.Product.ExhibitionProduct.ExhibitionBooths.Find(x => x.BoothNumber == tempProductBoothRequest.BoothNumber && x.BoothTypeCode == tempProductBoothRequest.BoothTypeCode);
                        if (oBooth != null && (oBooth.OrderNumber == null || String.IsNullOrEmpty(oBooth.OrderNumber)))
                        {
                            oBooth.Location = tempProductBoothRequest.Location;
                            oBooth.MasterCustomerId = tempProductBoothRequest.MasterCustomerId;
                            oBooth.SubCustomerId = tempProductBoothRequest.SubCustomerId;
                            oBooth.OrderNumber = this.OrderNumber;
                            oBooth.OrderLineNumber = this.OrderLineNumber;
                            if (oBooth.BoothNumber != tempProductBoothRequest.BoothNumber)
                            {
                                oBooth.BoothNumber = tempProductBoothRequest.BoothNumber;
                            }
                            else
                            {
                                // Same booth number: the booth info is reset, the line's
                                // "ProductBooth" child is marked unfilled so it reloads, and order
                                // calculations are flagged to run again.
                                oBooth.SetBoothInfo(oBooth.BoothNumber, "");
                                this.Children["ProductBooth"].IsFilled = false;
                                OrderMaster.OrderCalculationsRequired = true;
                            }
                            blnAssigned = true;
                        }
                        else
                        {
                            blnAssigned = false;
                        }
                    }
                    else
                    {
                        blnAssigned = false;
                    }
                }
                else
                {
                    // Without inventory enforcement the request's details are copied onto the
                    // line's own booth, if both exist.
                    if (oBoothRequest != null && oBoothRequest.Count > 0)
                    {
                        tempProductBoothRequest = oBoothRequest[0];
                    }
                    oBooth = ProductBooth;
                    if (tempProductBoothRequest != null && oBooth != null)
                    {
                        oBooth.Location = tempProductBoothRequest.Location;
                        oBooth.BoothNumber = tempProductBoothRequest.BoothNumber;
                        oBooth.BoothTypeCode = tempProductBoothRequest.BoothTypeCode;
                        oBooth.Length = tempProductBoothRequest.Length;
                        oBooth.Width = tempProductBoothRequest.Width;
                        blnAssigned = true;
                    }
                }
                // On success, the request is removed from the loaded collection. A pending line
                // under an active parent is activated, unless it is an "XBT" booth line whose
                // booth still has no number.
                if (blnAssigned)
                {
                    oBoothRequest.Remove(tempProductBoothRequest);
                    if (this.ParentDetail != null && this.ParentDetail.LineStatusCode != null && ParentDetail.LineStatusCode == "A" && this.LineStatusCode == "P")
                    {
                        if (!(string.Equals(Subsystem, "XBT") && string.Equals(ProductTypeCode, "BOOTH")
                            && oBooth.BoothNumber.Length == 0))
                        {
                            this.LineStatusCode = "A";
                        }
                    }
                }
            }
            // False when there is no parent detail, no request was found, or no free matching
            // booth exists.
            return blnAssigned;
        }

        public override void CalculateSpaceReductionFee(bool AssessSpaceReductionFee)
        {
            decimal decPenaltyPercentage = 0;
            decimal decSpaceReductionFee = 0;
            decimal decTotalCancelAmount = 0;
            decimal decFeeToBeApplied = 0;

            // Applies only to lines that already exist and whose parent exhibition defines space
            // reduction fees.
            if (!this.IsNewObjectFlag && this.Product != null && this.Product.ParentProductInfo != null &&
                this.Product.ParentProductInfo.ExhibitionProduct != null && this.Product.ParentProductInfo.ExhibitionProduct.SpaceReductionFees.Expand().Count > 0)
            {
                // The fee base is how far the line's total has dropped since it was loaded. For
                // example, an original 5000 now at 3000 gives 2000. An increase or no change does
                // nothing, and the stored fee is kept.
                decTotalCancelAmount = (decimal)get_GetOriginalPropertyValue("ActualTotalAmount") - ActualTotalAmount;

                if (decTotalCancelAmount > 0)
                {
                    if (AssessSpaceReductionFee)
                    {
                        // When assessing, the fee stored by an earlier call is added back onto the
                        // base.
                        decTotalCancelAmount = decTotalCancelAmount + _SpaceReductionFee;
                    }

                    // Fee rows are checked in order of begin date. The first whose window contains
                    // the server time wins, and an end date of MinValue means the window never
                    // closes.
                    foreach (ExhibitionSpaceReductionFee oReductionFee in Product.ParentProductInfo.ExhibitionProduct.SpaceReductionFees.GetSortedList(new SortPropertyInfo("EffectiveBeginDate", TIMSS.Enumerations.SortDirection.Ascending)))
                    {
                        if (Global.App.ServerDateTime >= oReductionFee.EffectiveBeginDate && (oReductionFee.EffectiveEndDate == DateTime.MinValue || Global.App.ServerDateTime <= oReductionFee.EffectiveEndDate))
                        {
                            decPenaltyPercentage = oReductionFee.PenaltyPercentage;
                            break;
                        }
                    }

                    if (decPenaltyPercentage > 0)
                    {
                        // For example, a base of 2000 at 10% gives a fee of 200.00, rounded to two
                        // decimals.
                        decSpaceReductionFee = decimal.Round(decTotalCancelAmount * decPenaltyPercentage / 100, 2);
                    }
                    // The stored fee is replaced, and becomes zero when no row matches or the
                    // percentage is zero, before being passed on for assessment.
                    _SpaceReductionFee = decSpaceReductionFee;
                    AssessSpaceReductionFeeForTheLine(decSpaceReductionFee, AssessSpaceReductionFee);
                }
            }
        }
    }
}
