/*
 * Keeps an order line's cycle dates, rate structure and rate code consistent with each other and
 * with the pricing, payment schedule, badge, transcript and related sub-line data that depend on
 * them. Setters such as SetCycleBeginDate, SetRateStructure and SetRateCode store the new value,
 * validate it, then cascade. A rate structure change ends in SetRateCode, which reprices this line
 * and pushes the structure, code and cycle to related membership sub-lines. Qualified rate
 * structures are cached per line in DetailQualifiedRateStructures and per order on the
 * OrderMaster, and IsBetterRateStructureAvailable merges both into one priority-sorted list.
 * IsRateCodeAutoChanged is shared state: SetRateStructure(string, bool) raises it for a system
 * change, and SetRateCode clears it after deciding whether the change counts as a manual override.
 */
using System;
using System.Collections;
using System.Globalization;
using System.Linq;
using TIMSS.Common;
using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Core.Validation;

namespace Milerel.API.Base.OrderInfo
{
    public partial class OrderDetail : Milerel.API.Generated.OrderInfo.OrderDetail
    {
        #region Public Methods

        /// <summary>
        /// Validation reads the stored property, so the new date is assigned before
        /// ValidateCycleBeginDate runs; a validation failure returns false before any dependent
        /// value is recomputed.
        /// </summary>
        public override bool SetCycleBeginDate(DateTime pCycleBeginDate)
        {
            DateTime dOldValue = CycleBeginDate;            

            CycleBeginDate = pCycleBeginDate;
            if (!ValidateCycleBeginDate())
            {
                return false;
            }

            // Subscription lines carrying a TransferFromOrder keep their transferred dates; every
            // other line re-derives begin and end dates from the changed begin date, and a failure
            // there stops the setter with false.
            if (!Utilities.StringsEqual(Subsystem, "SUB") || TransferFromOrder.Length <= 0)
            {
                if (!ResetBeginEndDatesOnChange("CycleBeginDate", CycleBeginDate))
                {
                    return false;
                }
            }

            bool bRet = true;

            // This branch tests the product's subsystem while the surrounding checks test the
            // line's own Subsystem. Membership and subscription products recompute their product
            // account values; all other products only recompute the revenue distribution date.
            if (Utilities.StringInArr(Product.Subsystem, new string[] { "MBR", "SUB" }))
            {
                bRet = SetProductAccountValues();
            }
            else
            {
                bRet = GetRevenueDistributionDate();
            }
            
            // Advertising lines are never repriced here. For other lines, a pricing requirement
            // also flags proration so that RecalculatePricing prorates over the new cycle.
            if(bRet && !Utilities.StringsEqual(Subsystem, "ADV"))
            {
                if (bRet && IsPricingRequired)
                {
                    IsProrationRequired = true;
                }

                if (bRet)
                {
                    bRet = RecalculatePricing();
                }
            }

            // Runs even when an earlier step returned false, so child lines still receive the
            // changed begin date.
            UpdateChangesToChildren("CycleBeginDate");

            return bRet;
        }

        /// <summary>
        /// Follows SetCycleBeginDate but has no account-value or revenue-date step; since
        /// ValidateCycleEndDate has no rule, only ResetBeginEndDatesOnChange or RecalculatePricing
        /// can make this return false.
        /// </summary>
        public override bool SetCycleEndDate(DateTime pCycleEndDate)
        {
            DateTime dOldValue = CycleEndDate;           

            CycleEndDate = pCycleEndDate;
            if (!ValidateCycleEndDate())
            {
                return false;
            }

            bool bRet = true;

            // Same transfer exemption as the begin-date setter: transferred subscription lines
            // keep their dates.
            if (!Utilities.StringsEqual(Subsystem, "SUB") || TransferFromOrder.Length <= 0)
            {
                if (!ResetBeginEndDatesOnChange("CycleEndDate", CycleEndDate))
                {
                    return false;
                }
            }

            if (!Utilities.StringsEqual(Subsystem, "ADV"))
            {
               
                if (bRet && IsPricingRequired)
                {
                    IsProrationRequired = true;

                }

                if (bRet)
                {
                    bRet = RecalculatePricing();
                }
            }


            // Children are told of the change whatever bRet holds.
            UpdateChangesToChildren("CycleEndDate");

            return bRet;
        }

        /// <summary>
        /// Only membership lines are checked: once IsRevenueRecognized reports true, a cycle begin
        /// date change is rejected with an issue raised on this line.
        /// </summary>
        public override bool ValidateCycleBeginDate()
        {
            bool bRet = true;

            //Date changes are blocked once revenue is recognized, for membership products only.

            if (Utilities.StringsEqual(Subsystem, "MBR"))
            {
                // The issue is removed first so that a rejection from an earlier attempt does not
                // linger once revenue recognition no longer blocks the change.
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_REVENUE_RECOGNIZED_DATE_CHANGE", this, null));

                if (IsRevenueRecognized())
                {
                    this.ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_REVENUE_RECOGNIZED_DATE_CHANGE", this, null));
                    bRet = false;
                }
            }

            return bRet;
        }

        /// <summary>
        /// Accepts every end date.
        /// </summary>
        public override bool ValidateCycleEndDate()
        {
            return true;

        }

        /// <summary>
        /// Returns true only when the product is members-only and the cached rate structure exists
        /// and allows neither member pricing nor purchasing member products; a cache miss returns
        /// false.
        /// </summary>
        public virtual bool IsStructureForMembersOnly(string strRateStructure)
        {
            bool bRet = false;

            if ((Product.MembersOnlyFlag))
            {
                Milerel.API.Generated.GlobalDataCacheInfo.CachedRateStructure oCachedRate = Milerel.API.Generated.GlobalDataCacheInfo.CachedRateStructure.GetCachedData(base.BusinessContext, OrganizationId, OrganizationUnitId, strRateStructure);

                if (oCachedRate != null)
                {
                    if (!oCachedRate.MemberPriceFlag && !oCachedRate.CanPurchaseMemberProductsFlag)
                    {
                        bRet = true;
                    }
                }

            }

            return bRet;
          
        }

        /// <summary>
        /// Appends a new badge to Badges with the given values and always returns true; no
        /// allowance check happens here, that comparison is done by IsBadgeAddAllowed.
        /// </summary>
        public virtual bool AddBadge(string BadgeType, string FirstName, string MiddleName, string LastName, string Nickname, string CompanyName, string City, string State, string PostalCode, string CountryCode, string JobTitle, DateTime PrintDate)
        {
            Milerel.API.Generated.OrderInfo.OrderDetailBadge oDetailBadge = Badges.Add();
            oDetailBadge.BadgeTypeCode = BadgeType;
            oDetailBadge.FirstName = FirstName;
            oDetailBadge.MiddleName = MiddleName;
            oDetailBadge.LastName = LastName;
            oDetailBadge.Nickname = Nickname;
            oDetailBadge.CompanyName = CompanyName;
            oDetailBadge.City = City;
            oDetailBadge.State = State;
            oDetailBadge.PostalCode = PostalCode;
            oDetailBadge.CountryCode = CountryCode;
            oDetailBadge.PrimaryJobTitle = JobTitle;
            oDetailBadge.PrintDate = PrintDate;

            return (true);
        }

        /// <summary>
        /// Counts the line's allowances down once for each new badge, paid badges against the paid
        /// counter and the rest against the free counter, and fails on the first badge that takes a
        /// counter below zero. Example: TotalFreeBadges of 2 and three new free badges give 1, 0,
        /// then -1, so the third badge gets ORD_CANNOT_ADD_FREE_BADGE_ISSUE and the method returns
        /// false.
        /// </summary>
        public virtual bool IsBadgeAddAllowed()
        {

            long lNumberOfFreeBadges = 0;
            long lNumberOfPaidBadges = 0;
            

            lNumberOfFreeBadges = TotalFreeBadges;
            lNumberOfPaidBadges = TotalFreeBadges;

            foreach (Milerel.API.Generated.OrderInfo.OrderDetailBadge oBadge in Badges)
            {
                // Only badges flagged as new use up allowance; badges already saved are not
                // counted.
                if (oBadge.IsNewObjectFlag)
                {
                    // Both issues for this badge are cleared before it is rechecked, so an earlier
                    // failure is not left behind. Badges after the first failure keep whatever
                    // issues they had, because the loop returns at once.
                    this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_CANNOT_ADD_FREE_BADGE_ISSUE", oBadge, null));
                    this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_CANNOT_ADD_PAID_BADGE_ISSUE", oBadge, null));

                    if (oBadge.PaidFlag)
                    {
                        lNumberOfPaidBadges--;
                    }
                    else
                    {
                        lNumberOfFreeBadges--;
                    }

                    if (lNumberOfFreeBadges < 0)
                    {
                        this.ValidationIssues.Assert(true, new IssueBase("ORD_CANNOT_ADD_FREE_BADGE_ISSUE", oBadge, null));

                        return false;
                    }

                    if (lNumberOfPaidBadges < 0)
                    {
                        this.ValidationIssues.Assert(true, new IssueBase("ORD_CANNOT_ADD_PAID_BADGE_ISSUE", oBadge, null));
                        return false;
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// Only invoiced lines whose product type is PRINTED_TRANSCRIPT or SUBSCRIPTION update
        /// transcript customer controls. A single existing control is updated in place; with zero
        /// or several controls, a new control is added instead.
        /// </summary>
        public override void CreateTranscriptRelatedTransactions()
        {
            bool IsAddRequired = false;

            if (this.InvoiceNumber.Length > 0 && (Utilities.StringsEqual(this.ProductTypeCode, "PRINTED_TRANSCRIPT") || Utilities.StringsEqual(this.ProductTypeCode, "SUBSCRIPTION")))
            {
                switch (Subsystem)
                {
                    case "SUB":
                        // Subscription lines act only when the subscription product asks for the
                        // transcript service date to be updated.
                        if (Product.SubscriptionProduct.UpdateTranscriptServiceDateFlag)
                        {
                            Milerel.API.Generated.TranscriptInfo.TranscriptCustomerControls oTransCustControls = TranscriptCustomerControls;

                            if (oTransCustControls.Count == 1)
                            {
                                // Service runs TimeLimitOnService months from the order date;
                                // purchased transcripts are the product's per-order limit times
                                // the quantity, e.g. a limit of 2 and quantity 3 give 6.
                                oTransCustControls[0].SubscriptionServiceUntilDate = OrderMaster.OrderDate.AddMonths(Product.TranscriptProduct.TimeLimitOnService);
                                oTransCustControls[0].OfficialTranscriptsPurchased = Convert.ToInt32(Product.TranscriptProduct.OfficialTranscriptLimit * OrderQuantity);
                            }
                            else
                            {
                                IsAddRequired = true;
                            }
                        }
                        break;
                    case "TRN":
                        Milerel.API.Generated.TranscriptInfo.TranscriptCustomerControls oTransCustControls2 = TranscriptCustomerControls;
                        if (oTransCustControls2.Count == 1)
                        {
                            // Transcript lines multiply the control's existing purchased count by
                            // the order quantity, e.g. 4 with quantity 2 becomes 8.
                            oTransCustControls2[0].OfficialTranscriptsPurchased = Convert.ToInt32(oTransCustControls2[0].OfficialTranscriptsPurchased * OrderQuantity);
                        }
                        else
                        {
                            IsAddRequired = true;
                        }
                        break;
                }

                if (IsAddRequired)
                {

                    // The new control starts with no transcripts printed; its purchase count and
                    // service date are set only for the subscription and printed transcript cases
                    // tested below.
                    Milerel.API.Generated.TranscriptInfo.TranscriptCustomerControl transcriptCustControl = TranscriptCustomerControls.Add();

                    transcriptCustControl.OfficialTranscriptsPrinted = 0;
                    transcriptCustControl.TotalTranscriptsPrinted = 0;

                    if (Subsystem == "SUB" && Product.SubscriptionProduct.UpdateTranscriptServiceDateFlag)
                    {
                        transcriptCustControl.SubscriptionServiceUntilDate = OrderMaster.OrderDate.AddMonths(Product.TranscriptProduct.TimeLimitOnService);
                        transcriptCustControl.OfficialTranscriptsPurchased = Convert.ToInt32(Product.TranscriptProduct.OfficialTranscriptLimit * OrderQuantity);
                    }

                    if (Subsystem == "TRN" && Product.ProductTypeCode == "PRINTED TRANSCRIPT")
                    {
                        transcriptCustControl.OfficialTranscriptsPurchased = Convert.ToInt32(Product.TranscriptProduct.OfficialTranscriptLimit * OrderQuantity);
                    }

                }

            }

        }

        #region rateStructure /RateCode
        /// <summary>
        /// Loads lazily: a null field triggers SetQualifiedRateStructuresForCustomer, and whatever
        /// that leaves in the field is returned, which may still be null. Assigning null makes the
        /// next read reload.
        /// </summary>
        public virtual ArrayList DetailQualifiedRateStructures
        {
            get
            {
                if (_DetailQualifiedRateStructures == null)
                {
                    SetQualifiedRateStructuresForCustomer();
                }
                return _DetailQualifiedRateStructures;
            }
            set
            {
                _DetailQualifiedRateStructures = value;
            }
        }

        protected override void AddTransientPropertiesForSerialization()
        {
            base.AddTransientPropertiesForSerialization();
            // The entry is overwritten when present so that serializing the same object more than
            // once does not try to add a duplicate key. Reading DetailQualifiedRateStructures here
            // can trigger the lazy load.
            if (TransientPropertyList.ContainsKey("JsonDetailQualifiedRateStructures"))
            {
                TransientPropertyList["JsonDetailQualifiedRateStructures"] = JsonHelper.JsonSerialize(DetailQualifiedRateStructures);
            }
            else
            {
                TransientPropertyList.Add("JsonDetailQualifiedRateStructures", JsonHelper.JsonSerialize(DetailQualifiedRateStructures));
            }
        }

        protected override void DeserializeTransientProperties()
        {
            base.DeserializeTransientProperties();

            // Restores the field directly rather than through the property, so deserializing does
            // not start a new qualification lookup.
            _DetailQualifiedRateStructures = JsonHelper.JsonDeserialize<ArrayList>(Convert.ToString(TransientPropertyList["JsonDetailQualifiedRateStructures"]));
        }

        /// <summary>
        /// Searches the product's expanded rate codes and returns the first match, or an empty
        /// string when none matches. For non-web orders a match needs the given structure and
        /// DefaultRateFlag; for web orders any code with DefaultRateWebFlag matches, whatever its
        /// structure.
        /// </summary>
        public virtual string DefaultRateCode(string rateStructure, bool defaultForWeb)
        {
            Milerel.API.Generated.ProductInfo.ProductRateCode  productRateCode = Product.RateCodes.Expand().Find(
                x => (x.RateStructure == rateStructure && x.DefaultRateFlag == true && defaultForWeb == false) || (x.DefaultRateWebFlag && defaultForWeb == true));
            if (productRateCode == null)
            {
                return string.Empty;
            }
            return productRateCode.RateCode;

        }

        /// <summary>
        /// return current line Rate code
        /// </summary>
        public virtual Milerel.API.Generated.ProductInfo.ProductRateCode RateCodeItem
        {

            // Reading this property has side effects: an empty RateStructure is filled with the
            // helper's default structure, and an empty RateCode with that structure's default code
            // (the web default when the order method is WEB), before the pair is looked up.
            get
            {
                if (String.IsNullOrEmpty(RateStructure))
                {
                    RateStructure = OrderRateStructure.HelperObject.DefaultRateStructure(base.BusinessContext);                    
                }


                if (String.IsNullOrEmpty(RateCode))
                {
                    RateCode = DefaultRateCode(RateStructure, Utilities.StringsEqual(this.OrderMaster.OrderMethodCode, "WEB"));
                }
                                

                // Returns null when either value is still empty, the product is missing or has no
                // rate codes, or no code matches both the rate code and the structure.
                if (!String.IsNullOrEmpty(RateCode) && !String.IsNullOrEmpty(RateStructure) && Product != null && Product.RateCodes.Expand().Count > 0)
                {
                    return Product.RateCodes.Expand().Find(x => x.RateCode == this.RateCode && x.RateStructure == this.RateStructure);
                }
                return null;

            }

        }
        

        /// <summary>
        /// Asks the rate structure helper for the structures this line qualifies for, returns the
        /// helper's chosen structure and copies the helper's qualification mode onto the line.
        /// </summary>
        public virtual String GetBestQualifiedStructureForLine()
        {
            // Without both a ship-to and a bill-to customer, the lookup runs with empty customer
            // identifiers and its result is stored on the order, leaving
            // DetailQualifiedRateStructures as it was.
            if (ShipCustomer == null || this.OrderMaster.BillToCustomer == null)
            {
                ((OrderMaster)this.OrderMaster).QualifiedRateStructures = OrderRateStructure.HelperObject.GetRateStructuresForCustomer(base.BusinessContext, string.Empty, 0, string.Empty, 0, this.OrderDate);
            }
            else if (this.ProductCode.Length == 0 || ParentProduct.Length == 0)
            {
                // Lines without a product code or parent product are qualified on customers and
                // order date only; component lines also pass their current structure, parent
                // product and product code.
                DetailQualifiedRateStructures = OrderRateStructure.HelperObject.GetRateStructuresForCustomer(base.BusinessContext, ShipCustomer.MasterCustomerId, ShipCustomer.SubCustomerId, this.OrderMaster.BillToCustomer.MasterCustomerId, this.OrderMaster.BillToCustomer.SubCustomerId, this.OrderDate);
            }
            else
            {
                DetailQualifiedRateStructures = OrderRateStructure.HelperObject.GetRateStructuresForCustomer(base.BusinessContext, ShipCustomer.MasterCustomerId, ShipCustomer.SubCustomerId, this.OrderMaster.BillToCustomer.MasterCustomerId, this.OrderMaster.BillToCustomer.SubCustomerId, this.OrderDate, RateStructure, ParentProduct, ProductCode);
            }

            // A manually overridden structure that matches the helper's pick is put at the front
            // of the line's list so that it stays first.
            if (this.ManualRateOverrideFlag && Utilities.StringsEqual(OrderRateStructure.HelperObject.RateStructure, RateStructure))
            {
                DetailQualifiedRateStructures.Insert(0,RateStructure);
            }

            RateStructureQualificationMode = OrderRateStructure.HelperObject.CustomerQualificationMode;
            return OrderRateStructure.HelperObject.RateStructure;
        }

        /// <summary>
        /// Reports whether the line's best qualified structure should reshape the order's structure
        /// list; if so, stores the merged, priority-ordered list on the order and its first entry
        /// in _QualifiedRateStructure.
        /// </summary>
        public virtual bool IsBetterRateStructureAvailable()
        {
            String BestRateStructure = null;

            // The order-level list is filled once, from the ship-to and bill-to customers when
            // both exist, otherwise with empty customer identifiers.
            if (((OrderMaster)this.OrderMaster).QualifiedRateStructures == null)
            {
                if (this.OrderMaster.ShipToCustomer != null && this.OrderMaster.BillToCustomer != null)
                {
                    ((OrderMaster)this.OrderMaster).QualifiedRateStructures = OrderRateStructure.HelperObject.GetRateStructuresForCustomer(base.BusinessContext, this.OrderMaster.ShipToCustomer.MasterCustomerId, this.OrderMaster.ShipToCustomer.SubCustomerId, this.OrderMaster.BillToCustomer.MasterCustomerId, this.OrderMaster.BillToCustomer.SubCustomerId, this.OrderDate);
                }
                else
                {
                    ((OrderMaster)this.OrderMaster).QualifiedRateStructures = OrderRateStructure.HelperObject.GetRateStructuresForCustomer(base.BusinessContext, string.Empty, 0, string.Empty, 0, this.OrderDate);
                }
            }

            

            BestRateStructure = GetBestQualifiedStructureForLine();
            if ((BestRateStructure).Length == 0)
            {
                // An empty best structure means the line qualifies for nothing, so the order list
                // is left untouched.
                return false; //No eligible rate structures, quit.
            }

            // With no line-specific list, the order list stands in, so the count test below is met
            // and a merge follows.
            if (DetailQualifiedRateStructures == null || DetailQualifiedRateStructures.Count == 0)
            {
                DetailQualifiedRateStructures = ((OrderMaster)this.OrderMaster).QualifiedRateStructures;
            }
                                 

            // A merge happens in SHIP qualification mode, when the line qualifies for at least as
            // many structures as the order, or when the best structure sorts ahead of the order's
            // structure by a smaller SortPriority. Example: the order's structure at priority 5
            // and the best structure at 3 trigger the merge.
            if (this.RateStructureQualificationMode == "SHIP"
                    || ((DetailQualifiedRateStructures.Count >= ((OrderMaster)this.OrderMaster).QualifiedRateStructures.Count
                            || this.SortPriority(BestRateStructure) < this.SortPriority(this.OrderMaster.RateStructure))))
            {

                // SortedList keeps its keys in ascending SortPriority, and Add throws on a
                // repeated key, so distinct structures are expected to have distinct priorities.
                SortedList orderRateStructures = new SortedList();

                foreach (String rateStructure in ((OrderMaster)this.OrderMaster).QualifiedRateStructures)
                {
                    orderRateStructures.Add(this.SortPriority(rateStructure), rateStructure);
                }

                // Line-only structures are added after the order's; ones already present by value
                // are skipped so that each appears once.
                foreach (String rateStructure in this.DetailQualifiedRateStructures)
                {
                    if (orderRateStructures.IndexOfValue(rateStructure) == -1)
                    {
                        orderRateStructures.Add(this.SortPriority(rateStructure), rateStructure);
                    }
                }

                ArrayList selectedRateStructure = new ArrayList();

                foreach (int iPriority in orderRateStructures.Keys)
                {
                    selectedRateStructure.Add(orderRateStructures[iPriority].ToString());
                }

                // Example: order structures at priorities 5 and 9 plus a line-only structure at 3
                // give the list [3, 5, 9], and the priority-3 structure becomes the qualified
                // structure.
                _QualifiedRateStructure = selectedRateStructure[0].ToString();
                ((OrderMaster)this.OrderMaster).QualifiedRateStructures = selectedRateStructure;
                return true;
            }

            else
            {
                return false;
            }

        }


        /// <summary>
        /// Set rate info, rateStructure, rateCode and flag information base on product and orderline
        /// </summary>
        public virtual bool SetRateCodeValues()
        {


            // Sets line status for new lines, then agency discount, pay frequency, commission and
            // the subsystem-specific dates and flags from the line's rate code. RateCodeItem is
            // read many times and can fill in an empty structure or code on its first read.
            string ppf = string.Empty;
            if (IsNewObjectFlag)
            {

                // Top-level lines, IC and PK line types and transferred lines get the forced
                // status override; other new lines start from the subsystem default.
                if (LineLevel == 1 || 
                    Utilities.StringsEqual(LineTypeCode, "IC") || Utilities.StringsEqual(LineTypeCode, "PK") ||
                    TransferFromOrder.Length > 0)
                {
                    OverrideLineStatus(true);
                }
                else
                {
                    LineStatusCode = GetDefaultLineStatus(Subsystem);

                    // A sub-line under a parent in status P also takes P; otherwise the override
                    // applies unless the default is already P with a non-zero price.
                    if (Utilities.StringsEqual(ParentDetail.LineStatusCode, "P"))
                    {
                        LineStatusCode = "P";
                    }
                    else if (!Utilities.StringsEqual(LineStatusCode, "P") || PriceItem.Price == 0)
                    {
                        OverrideLineStatus();
                    }
                }
            }



            // Lines with no matching rate code get a zero agency discount.
            if (RateCodeItem != null)
            {

                AgencyDiscountPercent = RateCodeItem.AgencyDiscountPct;

            }
            else
            {
                AgencyDiscountPercent = 0;
            }

            // The pay frequency branches share one rule: when the line's pay frequency differs
            // from the expected one, the default is reapplied, and a payment schedule is created
            // only if that makes the two agree. FND pledges use the pledge frequency; new MBR and
            // SUB lines use GetPayFrequencyCode.
            if(IsNewObjectFlag && string.Equals(Subsystem, "FND") && Utilities.StringsEqual(ProductTypeCode, "PLEDGE"))
            {
                ppf = GetPayFrequencyforPledge();

                if (!Utilities.StringsEqual(PayFrequencyCode, ppf))
                {
                    SetDefaultPayFrequencyCode();

                    if (Utilities.StringsEqual(PayFrequencyCode, ppf))
                    {
                        CreatePaymentSchedule(ppf, ScheduleStartDate, 0);
                    }
                }
            }
            else if(IsNewObjectFlag && Utilities.StringInArr(Subsystem, new string[] { "MBR", "SUB" }))
            {
                ppf = GetPayFrequencyCode(); 

                if (!Utilities.StringsEqual(PayFrequencyCode, ppf))
                {
                    SetDefaultPayFrequencyCode();

                    if (Utilities.StringsEqual(PayFrequencyCode, ppf))
                    {
                        CreatePaymentSchedule(ppf, ScheduleStartDate, 0);
                    }
                }
            }
            else if (ObjectState == BusinessObjectState.Modified && !IsPayFrequencyChanged && Utilities.StringInArr(Subsystem, new string[] { "MBR", "SUB" }))
            {
                // Existing MBR or SUB lines re-derive pay frequency only when the user has not
                // changed it and the rate structure or rate code differs from the value originally
                // loaded.
                if (Utilities.StringsEqual(RateStructure, Convert.ToString(GetOriginalValue("RateStructure"))) == false
                    || Utilities.StringsEqual(RateCode, Convert.ToString(GetOriginalValue("RateCode"))) == false)
                {
                    ppf = GetPayFrequencyCode();

                    if (!Utilities.StringsEqual(PayFrequencyCode, ppf))
                    {
                        SetDefaultPayFrequencyCode();

                        if (Utilities.StringsEqual(PayFrequencyCode, ppf))
                        {
                            CreatePaymentSchedule(ppf, ScheduleStartDate, 0);
                        }
                    }
                }
            }


            bool bRet = true;

            // Commission percent is replaced only by a positive rate code value on
            // commission-eligible products; otherwise the existing value stays.
            if (Product.EligibleForCommissionFlag && RateCodeItem != null && RateCodeItem.SalesCommissionPercent > 0)
            {
                SalesCommissionPercent = RateCodeItem.SalesCommissionPercent;
            }
                        

            switch (Product.Subsystem)
            {

                case "MBR":
                    // A related sub-line (its line number differs from its related line and its
                    // type is not PC) under a membership parent with the same transfer source
                    // copies the parent's cycle; the break skips the standalone setup below.
                    if (this.OrderLineNumber != this.RelatedLineNumber && (this.LineTypeCode != "PC"))
                    {

                        //Now the user has entered the related line parent.  Populate
                        //  the member specific info from the parent.
                        if (ParentDetail.Subsystem == "MBR")
                        {
                            if (string.IsNullOrEmpty(TransferFromOrder) || ParentDetail.TransferFromOrder.Equals(TransferFromOrder, StringComparison.InvariantCultureIgnoreCase))
                            {

                                this.CycleBeginDate = ParentDetail.CycleBeginDate;
                                this.CycleEndDate = ParentDetail.CycleEndDate;
                                
                                // The parent's grace date is kept only if it falls within
                                // GraceUnits months after the copied cycle end; otherwise the line
                                // computes its own.
                                if (RateCodeItem != null && ParentDetail.GraceDate <= this.CycleEndDate.AddMonths(RateCodeItem.GraceUnits))
                                {
                                    this.GraceDate = ParentDetail.GraceDate;
                                }
                                else
                                {
                                    SetGraceDateForMBR();
                                }

                                this.InitialBeginDate = ParentDetail.InitialBeginDate;
                                this.ProrateFlag = RateCodeItem != null && RateCodeItem.ProrateAmountFlag;

                                // Proration is needed whenever the actual membership end date
                                // differs from the copied cycle end.
                                IsProrationRequired = ActualMembershipEndDate != this.CycleEndDate;

                                break;
                            }
                        }
                    }

                    // used to fall thru to this section if no parent to clone from (required for the pt clones)
                    SetGraceDateForMBR();

                    // An empty OriginalOrderNumber makes the cycle begin date the line's initial
                    // begin date; otherwise the initial begin date is left alone.
                    if (this.OriginalOrderNumber.Length == 0)
                    {
                        this.InitialBeginDate = CycleBeginDate;
                    }

                    this.ProrateFlag = RateCodeItem.ProrateAmountFlag;

                    break;
                case "SUB":
                    // When proration is already required, the subscription end date and issue are
                    // not recomputed; a failed recomputation aborts the whole method with false.
                    if (!IsProrationRequired && !SetSubscriptionEndDateAndIssue())
                    {
                        return false;
                    }

                    this.BackIssuesFlag = RateCodeItem.BackIssuesFlag;
                    if (RateCodeItem.GraceUnits > 0)
                    {
                        GraceDate = CalculateGraceDateForSubscriptionLine();
                    }
                    else
                    {

                        // With no grace units the grace period ends with the cycle.
                        GraceDate = CycleEndDate;
                    }



                    if (this.OriginalOrderNumber.Length == 0)
                    {
                        InitialBeginDate = CycleBeginDate;
                    }

                    ProrateFlag = RateCodeItem.ProrateAmountFlag;

                    SetSubscriptionValues();

                    break;
                case "ADV":
                    // Agency commission comes from the rate code when positive, else from the
                    // organization unit's ADV default when that is positive; with neither, the
                    // previous value is kept.
                    if (Product.EligibleForAgencyCommissionFlag)
                    {
                        if (RateCodeItem.AgencyCommissionPercent > 0)
                        {

                            AgencyCommissionPercent = RateCodeItem.AgencyCommissionPercent;

                        }
                        else
                        {
                            decimal ADVAgencyCommission = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganizationUnitSalesCommission.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId, "ADV").DefaultAgencyCommissionPercent;

                            if (ADVAgencyCommission > 0)
                            {
                                AgencyCommissionPercent = ADVAgencyCommission;
                            }
                        }
                    }
                    if (OrderAdvertisingDetail != null)
                    {
                        OrderAdvertisingDetail.CreditsFulfillFreqFlag = RateCodeItem.AdvertisingFulfillsFrequencyFlag;
                    }

                    // Replaces the general agency discount set earlier, for advertising lines.
                    if (RateCodeItem.AgencyDiscountPct > 0)
                    {
                        AgencyDiscountPercent = CalculateADVAgencyDiscountPercent();
                    }
                    else
                    {
                        AgencyDiscountPercent = Convert.ToDecimal(0.0);
                    }

                    if (OrderAdvertisingDetail != null)
                    {
                        // Earned page percent and frequency credits are copied from the ad size
                        // only when the rate code credits them and an ad size is set, with
                        // frequency credits also needing an advertising contract; otherwise each
                        // resets to zero.
                        if ((RateCodeItem.CreditsAdvertisingEarnedPageFlag && OrderAdvertisingDetail.AdvertisingAdSize != null))
                        {

                            OrderAdvertisingDetail.EarnedPagePercent = OrderAdvertisingDetail.AdvertisingAdSize.AdSizePercent;
                        }
                        else
                        {
                            OrderAdvertisingDetail.EarnedPagePercent = 0;
                        }
                        if ((RateCodeItem.AdvertisingFulfillsFrequencyFlag && OrderMaster.AdvertisingContractId > 0 && OrderAdvertisingDetail.AdvertisingAdSize != null))
                        {
                            OrderAdvertisingDetail.FrequencyCreditQuantity = OrderAdvertisingDetail.AdvertisingAdSize.FrequencyCreditQuantity;
                        }
                        else
                        {
                            OrderAdvertisingDetail.FrequencyCreditQuantity = 0;
                        }

                    }
                    break;
            }

            return bRet;
        }




        /// <summary>
        /// Holds the helper's qualification mode as copied by GetBestQualifiedStructureForLine;
        /// IsBetterRateStructureAvailable tests it for SHIP.
        /// </summary>
        public override String RateStructureQualificationMode
        {
            get
            { return _QualificationMode; }
            set
            { _QualificationMode = value; }
        }



        /// <summary>
        /// Stores the code, reprices this line and then its related sub-lines, and marks the order
        /// for recalculation even when a step fails.
        /// </summary>
        public override bool SetRateCode(string pRateCode)
        {

            string sOldRateCode = RateCode;
            bool pSuccess = true;

            RateCode = pRateCode;

            // Any change not raised by the system counts as a manual override.
            if (IsRateCodeAutoChanged == false)
            {
                ManualRateOverrideFlag = true;
            }

            pSuccess = SetPricing();


            if (pSuccess)
            {
                pSuccess = ApplyChangesToSubLines();
            }

            // Cleared whatever the outcome, so the auto-change flag lasts for a single rate code
            // change.
            IsRateCodeAutoChanged = false;

            this.OrderMaster.OrderCalculationsRequired = true;

            return pSuccess;

        }

        /// <summary>
        /// Passes this line's rate structure and code to the related lines listed by
        /// GetRelatedLineNos and, for membership sub-lines, reprices them and copies the cycle.
        /// </summary>
        protected virtual bool ApplyChangesToSubLines()
        {
            bool RetStatus = true;
            String sMonthCodesList = "";
            String[] sMonthCodes = null;
            Milerel.API.Generated.ProductInfo.ProductPricing oProductPricing = null;

            // The list holds comma-separated line numbers, e.g. "3,4"; an empty list means no
            // related lines and returns success.
            sMonthCodesList = ((OrderMaster)this.OrderMaster).GetRelatedLineNos(OrderLineNumber);

            if (sMonthCodesList.Length == 0)
            {
                return RetStatus;
            }
            sMonthCodes = sMonthCodesList.Split(',');

            foreach (OrderDetail detail in OrderMaster.Details)
            {
                // Only valid lines other than this one are touched; line numbers are compared as
                // strings against the split list.
                if (sMonthCodes.Contains(Convert.ToString(detail.OrderLineNumber)) && detail.IsLineValid && this.OrderLineNumber != detail.OrderLineNumber)
                {
                    // Pricing is tried with this line's structure when the sub-line's product has
                    // it, otherwise with the sub-line's own structure, both times with this line's
                    // rate code; failing that, the sub-line's own structure and code are used.
                    if (detail.IsRateStructureForProductExist(RateStructure))
                    {
                        oProductPricing = detail.GetPrice(RateStructure, RateCode, CurrentOrderDate(), CurrencyCode, Utilities.StringsEqual(this.OrderMaster.OrderMethodCode, "WEB"));
                    }
                    else
                    {
                        oProductPricing = detail.GetPrice(detail.RateStructure, RateCode, CurrentOrderDate(), CurrencyCode, Utilities.StringsEqual(this.OrderMaster.OrderMethodCode, "WEB"));
                    }

                    if (oProductPricing == null)
                    {
                        oProductPricing = detail.GetPrice(detail.RateStructure, detail.RateCode, CurrentOrderDate(), CurrencyCode, Utilities.StringsEqual(this.OrderMaster.OrderMethodCode, "WEB"));
                    }
                    // Found valid product pricing
                    if (oProductPricing != null)
                    {
                        detail.RateStructure = oProductPricing.RateStructure;
                        detail.RateCode = oProductPricing.RateCode;

                        // Only MBR sub-lines under an MBR parent, and not PC lines, are repriced
                        // and aligned; a pricing failure stops the loop and is returned.
                        if (Utilities.StringInArr(detail.ParentDetail.Subsystem, new string[] { "MBR" }) && Utilities.StringInArr(detail.Subsystem, new string[] { "MBR" }) && detail.LineTypeCode != "PC")
                        {
                            RetStatus = detail.SetPricing();
                            if (!RetStatus)
                            {
                                break; //EXIT FROM FOR
                            }
                            detail.CycleBeginDate = this.CycleBeginDate;
                            detail.CycleEndDate = this.CycleEndDate;
                            // The description becomes the parent product, a dash, the short name
                            // and the two cycle dates in dd-MMM-yyyy form with invariant culture,
                            // joined by "to".
                            detail.Description = detail.ParentProduct + " - " + detail.Product.ShortName + " " + detail.CycleBeginDate.ToString("dd-MMM-yyyy", CultureInfo.InvariantCulture) + " to " + detail.CycleEndDate.ToString("dd-MMM-yyyy", CultureInfo.InvariantCulture);
                            detail.InitialBeginDate = this.InitialBeginDate;
                            detail.SetActualMemberShipEndDate(this.CycleEndDate);
                            detail.ProrateFlag = detail.RateCodeItem.ProrateAmountFlag;

                            detail.IsProrationRequired = detail.ActualMembershipEndDate != detail.CycleEndDate;
                            
                            SetGraceDateForSubLines(detail);
                            
                        }
                    }
                }
                    
            }
            return RetStatus;
        }

        /// <summary>
        /// This function called when change sub lines.
        /// </summary>
        /// <param name="oDetail"></param>
        protected virtual void SetGraceDateForSubLines(OrderDetail oDetail)
        {
            // Keeps this line's grace date for the sub-line when it is no later than GraceUnits
            // months past the sub-line's cycle end; otherwise the grace date is derived from the
            // sub-line's own cycle end.
            if (this.GraceDate <= oDetail.CycleEndDate.AddMonths(oDetail.RateCodeItem.GraceUnits))
            {
                oDetail.GraceDate = this.GraceDate;
            }
            else
            {
                if (oDetail.RateCodeItem.GraceUnits == 0)
                {
                    oDetail.GraceDate = oDetail.CycleEndDate;
                }
                else
                {
                    // True when stepping a month ahead and back by the day number lands on the
                    // same date, which holds for a month-end date when the next month is no
                    // shorter. Example: the 29th of a 29-day February goes to the 29th of March
                    // and back 29 days to itself, so with GraceUnits 1 the grace date is the last
                    // day of March rather than the 29th.
                    if (oDetail.CycleEndDate.AddMonths(1).AddDays(oDetail.CycleEndDate.Day * -1) == oDetail.CycleEndDate)
                    {
                        oDetail.GraceDate = oDetail.CycleEndDate.AddDays(1).AddMonths(oDetail.RateCodeItem.GraceUnits).AddDays(-1);
                    }
                    else
                    {
                        oDetail.GraceDate = oDetail.CycleEndDate.AddMonths(oDetail.RateCodeItem.GraceUnits);
                    }
                }
            }
            
        }


        /// <summary>
        /// Raises IsRateCodeAutoChanged for the duration of the call so that a system-driven change
        /// is not recorded as a manual rate override, and clears it afterwards.
        /// </summary>
        public virtual bool SetRateStructure(string pRateStructure, Boolean isSystemChange)
        {
            bool bRet = true;

            IsRateCodeAutoChanged = isSystemChange;
            bRet = SetRateStructure(pRateStructure);
            IsRateCodeAutoChanged = false;
            return bRet;
        }






        public override bool SetRateStructure(string pRateStructure)
        {
            // Kept so that the structure can be restored when validation fails or when a better
            // structure was already assigned.
            string sOldRateStructure = RateStructure;

            RateStructure = pRateStructure;

            //Set/Validate rate structure
            if (!ValidateRateStructure())
            {
                RateStructure = sOldRateStructure;
                return false;
            }

            bool pSuccess = true;

            bool zeroPriceProduct = false;

            // Zero-price products whose rate codes do not include the requested structure switch
            // to the first expanded rate code's structure and code and return success without
            // repricing.
            if (Product.ZeroPriceFlag)
            {                
                if (Product.RateCodes.Expand().FindAll(o => o.RateStructure == RateStructure).Count == 0)
                {
                    RateStructure = Product.RateCodes.Expand()[0].RateStructure;
                    RateCode = Product.RateCodes.Expand()[0].RateCode;
                    return pSuccess;
                }

                zeroPriceProduct = true;
            }


            if (zeroPriceProduct == false)
            {
                // A manual change to a structure the product does not price, or any system change,
                // has SetAvailableRateStructureForLine choose the structure.
                if ((IsRateCodeAutoChanged == false && !IsRateStructureForProductExist(RateStructure)) || IsRateCodeAutoChanged == true)
                {

                    SetAvailableRateStructureForLine();
                }

                // For a system change, the old structure is restored when both old and new are
                // qualified and IsBetterStructureAlreadyAssignedToLine reports the old one as
                // already better.
                if (DetailQualifiedRateStructures != null && DetailQualifiedRateStructures.Contains(RateStructure) && Product != null)
                {
                    if (DetailQualifiedRateStructures.Contains(sOldRateStructure))
                    {
                        // Check for a better structure, when RateStructure is overridden
                        if (IsBetterStructureAlreadyAssignedToLine(OrderLineNumber, sOldRateStructure))
                        {
                            if (IsRateCodeAutoChanged)
                            {
                                RateStructure = sOldRateStructure;
                            }
                        }
                    }
                }
            }



            if (pSuccess)
            {
                // The rate code is kept when it prices under the final structure; otherwise the
                // default code for that structure and order method replaces it. Both paths go
                // through SetRateCode, which reprices.
                if (IsRateCodeValidForChangedRateStructure() == false)
                {
                    pSuccess = SetRateCode(OrderRateStructure.HelperObject.GetDefaultRateCode(base.BusinessContext, ProductId, RateStructure, this.OrderMaster.OrderMethodCode == "WEB"));

                }
                else
                {
                    pSuccess = SetRateCode(RateCode);
                }
            }



            return pSuccess;

        }

        /// <summary>
        /// Makes the rate structure and code valid for a component line without repricing; child
        /// collections are prefetched first.
        /// </summary>
        public virtual void ApplyValidRateCodeToComponent()
        {
            bool bFoundValidRateCode = false;

            PrefetchChildCollections();

            if (IsRateStructureForProductExist(RateStructure))
            {
                bFoundValidRateCode = true;
            }


                // When the product prices the current structure, only the code is reset if needed;
                // otherwise the structure comes from the price found for the current code alone,
                // and if there is none, both come from the price found with neither.
                if (bFoundValidRateCode)
                {
                    //Verify that the  rate Structure/RateCode are valid for this component,
                    //  if not then reset the rate code.
                    if (!IsRateCodeValidForChangedRateStructure())
                        RateCode = OrderRateStructure.HelperObject.GetDefaultRateCode(base.BusinessContext, ProductId, RateStructure, this.OrderMaster.OrderMethodCode == "WEB");
                }
                else
                {
                    Milerel.API.Generated.ProductInfo.ProductPricing oProductPricing = GetPrice(string.Empty, RateCode, CurrentOrderDate(), this.OrderMaster.CurrencyCode, this.OrderMaster.OrderMethodCode == "WEB");

                    if (oProductPricing == null)
                    {
                        oProductPricing = GetPrice(string.Empty, string.Empty, CurrentOrderDate(), this.OrderMaster.CurrencyCode, this.OrderMaster.OrderMethodCode == "WEB");
                        RateStructure = oProductPricing.RateStructure;
                        RateCode = oProductPricing.RateCode;
                    }
                    else
                    {
                        RateStructure = oProductPricing.RateStructure;
                    }

               }
        }

        public virtual Boolean IsRateCodeValidForChangedRateStructure()
        {

            // True when the product has a price for the current structure and code at the current
            // order date, in the order currency, and for web when the order method is WEB.
            Milerel.API.Generated.ProductInfo.ProductPricing price = GetPrice(RateStructure, RateCode, CurrentOrderDate(), this.OrderMaster.CurrencyCode, Utilities.StringsEqual(this.OrderMaster.OrderMethodCode, "WEB"));
            return price != null;
        }

        public virtual Boolean IsRateStructureForProductExist(String strRateStructure)
        {

            // Same lookup as IsRateCodeValidForChangedRateStructure, but for any rate code under
            // the given structure.
            Milerel.API.Generated.ProductInfo.ProductPricing price = GetPrice(strRateStructure, CurrentOrderDate(), this.OrderMaster.CurrencyCode, Utilities.StringsEqual(this.OrderMaster.OrderMethodCode, "WEB"));
            return price != null;
        }

        #endregion 

        #endregion
    }
}
