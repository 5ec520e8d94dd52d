using System;
using System.Collections.Generic;
using System.Data;

using TIMSS.Common;
using TIMSS.Enumerations;
using TIMSS.Enumerations.OrderInfo;
using TIMSS.Enumerations.ProductInfo;

using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated.MembershipInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;

namespace Milerel.API.Base.OrderInfo
{
    public partial class OrderDetail : Milerel.API.Generated.OrderInfo.OrderDetail
    {
        public override ProductPricing GetPrice(string rateStructure, string rateCode, DateTime priceDate, string currencyCode, bool defaultForWeb)
        {
            DateTime subProductAvailableDate = Global.App.ServerDateTime.Date;

            // Pricing records are loaded lazily. A product that still has none after expanding has
            // no price.
            if (Product.PricingList.Count == 0)
            {
                Product.PricingList.Expand();
                if (Product.PricingList.Count == 0)
                    return null;
            }

            string newRateStructure = rateStructure;
            // The product's available date overrides the server date set above, and every
            // candidate record must satisfy it.
            subProductAvailableDate = Product.AvailableDate;

            if (string.IsNullOrEmpty(rateStructure))
            {
                rateStructure = OrderRateStructure.HelperObject.DefaultRateStructure(BusinessContext);                
            }

            if (string.IsNullOrEmpty(rateCode))
            {
                rateCode = DefaultRateCode(rateStructure, defaultForWeb);
            }

            if (priceDate == DateTime.MinValue)
            {
                priceDate = Global.App.ServerDateTime.Date;
            }

            if (currencyCode == null)
            {
                currencyCode = BaseCurrency;
                // Without a caller currency or a base currency, no record can match, so the lookup
                // gives up at once.
                if (currencyCode.Length == 0)
                    return null;
            }

            foreach (ProductPricing op in Product.PricingList)
            {
                // A price record matches on rate code, rate structure (compared with the extra
                // StringsEqual flag), currency, and date. The date must not be before the
                // product's available date, must be inside the record's begin date, and must be
                // inside its end date, where an end date of MinValue means open-ended.
                if (TIMSS.Common.Utilities.StringsEqual(rateCode, op.RateCode) && TIMSS.Common.Utilities.StringsEqual(rateStructure, op.RateStructure, true) && TIMSS.Common.Utilities.StringsEqual(currencyCode, op.CurrencyCode) &&
                    priceDate >= subProductAvailableDate && priceDate >= op.PriceBeginDate && (priceDate <= op.PriceEndDate || op.PriceEndDate == DateTime.MinValue))
                {
                    return op;
                }
            }

            // When the caller gave no rate structure but did give a rate code, that rate code may
            // not belong to the default structure. The lookup is retried with the default rate
            // code for that structure.
            if (string.IsNullOrEmpty(newRateStructure) && !string.IsNullOrEmpty(rateCode))
            {
                rateCode = DefaultRateCode(rateStructure, defaultForWeb);
                foreach (ProductPricing op in Product.PricingList)
                {
                    if (TIMSS.Common.Utilities.StringsEqual(rateCode, op.RateCode) && TIMSS.Common.Utilities.StringsEqual(rateStructure, op.RateStructure, true) && TIMSS.Common.Utilities.StringsEqual(currencyCode, op.CurrencyCode) &&
                        priceDate >= subProductAvailableDate && priceDate >= op.PriceBeginDate && (priceDate <= op.PriceEndDate || op.PriceEndDate == DateTime.MinValue))
                    {
                        return op;
                    }
                }
            }

            // The last fallback re-runs the whole lookup in the base currency, so a
            // foreign-currency order can still price from base-currency records. This recursion
            // ends because the inner call's currency equals BaseCurrency.
            if (!TIMSS.Common.Utilities.StringsEqual(currencyCode, BaseCurrency))
            {
                ProductPricing op = GetPrice(rateStructure, rateCode, priceDate, BaseCurrency, defaultForWeb);
                if (op != null)
                    return op;
            }

            return null;
        }

        public override bool SetPricing()
        {
            if (!ComputePricing())
            {
                return false;
            }

            // Zero-price products, packages, and subscription-type component-priced inventory
            // lines keep whatever ComputePricing set and skip subsystem pricing and agency
            // discount.
            if (Product != null && (Product.ZeroPriceFlag || Product.IsPackageProduct || 
                (TIMSS.Common.Utilities.StringsEqual(Product.PricingMethodCode, "COMP") && TIMSS.Common.Utilities.StringsEqual(Product.ProductTypeCode, "S")
                && TIMSS.Common.Utilities.StringsEqual(Subsystem, "INV"))))
                return true;

            // Included-component (IC) lines only record which price record and currency applied.
            // They are not priced themselves.
            if (TIMSS.Common.Utilities.StringsEqual(LineTypeCode, "IC"))
            {
                this.PriceBeginDate = this.PriceItem.PriceBeginDate;
                this.PricingCurrencyCode = this.PriceItem.CurrencyCode;
                return true;
            }

            switch (Product.Subsystem)
            {
                case "MBR":
                    // The membership dates are reset and the description is refreshed before
                    // pricing, since the membership price can depend on the cycle.
                    ResetMembershipDate();
                    SetDescription();

                    if (!SetMembershipPrice())
                    {
                        return false;
                    }
                    break;

                case "SUB":
                    if (!SetSubscriptionPrice())
                    {
                        return false;
                    }
                    break;

                case "XBT":
                    if (!SetExhibitionPrice())
                    {
                        return false;
                    }
                    break;

                default:
                    if (!SetCurrencyUnitPrice(PriceItem.Price, PriceItem.FairMarketValue))
                    {
                        return false;
                    }
                    break;
            }

            // Agency discount runs last because it is based on the final base and actual unit
            // prices and discounts.
            SetAgencyDiscount();

            return true;
        }

        /// <summary>
        /// Refactored code for Agency Discount caluclation
        /// added new mthod for SetPricing and CopyRelatedChanges (AddToCart)
        /// </summary>
        protected virtual void SetAgencyDiscount()
        {
            
            if (AgencyDiscountPercent > 0m)
            {
                // The agency discount applies to the net unit amount: the price less the unit
                // discount plus the per-unit share of the adjustment net of trade-for-service. For
                // example, price 100, discount 10 and adjustment 20 over 2 units at 15% gives (90
                // + 10) * 0.15 = 15. OrderQuantity must be non-zero.
                AgencyUnitDiscount = (BaseUnitPrice - BaseUnitDiscount + (BaseAdjustment - BaseTradeForServiceAmount) / OrderQuantity) * AgencyDiscountPercent / 100m;
                AgencyUnitDiscount = TIMSS.Common.Currency.Round(AgencyUnitDiscount, CurrencyCode);

                ActualAgencyUnitDiscount = (ActualUnitPrice - ActualUnitDiscount + (ActualAdjustment - ActualTradeForServiceAmount) / OrderQuantity) * AgencyDiscountPercent / 100m;
                ActualAgencyUnitDiscount = TIMSS.Common.Currency.Round(ActualAgencyUnitDiscount, CurrencyCode);
            }
            else
            {
                AgencyUnitDiscount = 0m;
                ActualAgencyUnitDiscount = 0m;
            }
        }

        public virtual ProductPricing GetPricingRecord()
        {
            bool isWeb = this.OrderMaster.OrderMethodCode == "WEB" ? true : false;

            //cases are ordered in order of priority (high to low)
            if (ManualRateOverrideFlag || IsProrationRequired)
            {

                _PriceItem = GetPrice(RateStructure, RateCode, CurrentOrderDate(), this.OrderMaster.CurrencyCode, isWeb);
            }
            else if (!(IsRateCodeAutoChanged || DetailQualifiedRateStructures == null || DetailQualifiedRateStructures.Count == 0)
                || TIMSS.Common.Utilities.StringsEqual(LineTypeCode, "IC"))
            {
                _PriceItem = GetPrice(RateStructure, RateCode, CurrentOrderDate(), this.OrderMaster.CurrencyCode, isWeb);

                if (_PriceItem == null)
                {
                    //When subproduct rate is not available, price the component with master product rate
                    if (ShipMasterCustomerId.Length > 0)
                    {
                        // When the line's rate has no price and the line ships to a customer, the
                        // qualified rate structures are tried instead.
                        _PriceItem = GetPrice(DetailQualifiedRateStructures, CurrentOrderDate(), this.OrderMaster.CurrencyCode, isWeb);
                    }
                }
            }
            else
            {
                // With no ship-to customer, empty structure and code make GetPrice fall back to
                // the default rate structure and code.
                if (ShipMasterCustomerId.Length == 0)
                {
                    //priority highest -1 [ManualRateOverride true]
                    //set highest rate
                    _PriceItem = GetPrice(string.Empty, string.Empty, CurrentOrderDate(), this.OrderMaster.CurrencyCode, isWeb);
                }
                
                if (ShipMasterCustomerId.Length > 0)
                {
                    //next priority [subproduct lineitem] --- will need for T6 & lower versions
                    if ( IsSubProductLinePricing())
                    {
                        _PriceItem = GetPrice(RateStructure, RateCode, CurrentOrderDate(), this.OrderMaster.CurrencyCode, isWeb);
                        
                        if (_PriceItem == null)
                        {
                            _PriceItem = GetPrice(DetailQualifiedRateStructures, CurrentOrderDate(), this.OrderMaster.CurrencyCode, isWeb);
                        }
                    }
                    //highest priority for customer specific [ManualRateOverride false]
                    else
                    {
                        _PriceItem = GetPrice(DetailQualifiedRateStructures, CurrentOrderDate(), this.OrderMaster.CurrencyCode, isWeb);

                        //reset to the history rateStructure if lesser priority & manualrate
                        if (ManualRateOverrideFlag)
                        {
                            // This runs under a manual override only. When the qualified structure
                            // does not sort ahead of the line's current structure, the line's own
                            // rate wins. _PriceItem must be non-null here.
                            if (!(SortPriority(_PriceItem.RateStructure) < SortPriority(RateStructure)))
                            {
                                //next priority sold to / lowest priority
                                _PriceItem = GetPrice(RateStructure, RateCode, CurrentOrderDate(), this.OrderMaster.CurrencyCode, false);
                            }
                        }
                    }
                }

                // The final fallback is the line's own rate, looked up with the web-default flag
                // off.
                if (_PriceItem == null)
                {
                    //next priority sold to / lowest priority
                    _PriceItem = GetPrice(RateStructure, RateCode, CurrentOrderDate(), this.OrderMaster.CurrencyCode, false);
                }
            }


            //clear the pricing not found issue if it already exists with seeming
            //false positive.
            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_PRICING_NOT_FOUND_ISSUE", this));

            if (_PriceItem == null)
            {
                if (!TIMSS.Common.Utilities.StringsEqual(this.OrderMaster.BaseCurrency, this.OrderMaster.CurrencyCode))
                {
                    //try again in base currency
                    _PriceItem = GetPrice(RateStructure, CurrentOrderDate(), this.OrderMaster.BaseCurrency, isWeb);
                }

                if (TIMSS.Common.Utilities.StringInArr(Subsystem, new string[] { "MBR", "SUB" }))
                {
                    // Membership and subscription lines get a message saying that pricing must
                    // exist as of the cycle begin date.
                    ValidationIssues.Assert(_PriceItem == null, new IssueBase("ORD_PRICING_NOT_FOUND_ISSUE", this, null,
                        string.Format("Pricing not available for {0} as of {1}. Membership and Subscription products expects product pricing to be available as of Membership/Subscription begin date.",
                        Product.ShortName, CurrentOrderDate().ToShortDateString())));
                }
                else
                {
                    ValidationIssues.Assert(_PriceItem == null, new IssueBase("ORD_PRICING_NOT_FOUND_ISSUE", this, null,
                        string.Format("Pricing not available for {0} as of {1}.", Product.ShortName, CurrentOrderDate().ToShortDateString())));
                }

            }

            return _PriceItem;
        }

        public virtual bool ComputePricing()
        {
            string pricingIssueKey = null;
            string currencyLockCode = null;

            DateTime oldCycleBeginDate = CycleBeginDate;

            currencyLockCode = Product.CurrencyLockCode;

            //check the currency lock override before calling get pricing record
            if (currencyLockCode.Length > 0 && currencyLockCode != OrderMaster.CurrencyCode &&
                !OrderMaster.IsOrderCurrencyLocked)
            {
                this.OrderMaster.CurrencyCode = currencyLockCode;
            }

            // Packages, manually priced lines, standing orders with component pricing, and
            // zero-price products are not looked up. They keep or zero the unit price and return
            // early.
            if (PackageFlag || IsUnitPriceManuallyChanged || IsStandingOrderProductWithComponentPricing() || Product.ZeroPriceFlag)
            {
                if (Product.ZeroPriceFlag)
                {
                    if (Subsystem == "MBR")
                    {
                        ResetMembershipDate();
                        // Zero-price memberships still need their cycle end date, grace date,
                        // back-issue flag and proration flag, since those do not come from a
                        // price.
                        CycleEndDate = ComputeMembershipEndDate();

                        if (RateCodeItem != null)
                        {

                            BackIssuesFlag = RateCodeItem.BackIssuesFlag;

                            SetGraceDateForMBR();

                            ProrateFlag = RateCodeItem.ProrateAmountFlag;
                        }

                        // The initial begin date is set only for lines that are not renewals of an
                        // earlier order.
                        if (OriginalOrderNumber.Length == 0)
                        {
                            InitialBeginDate = CycleBeginDate;
                        }
                    }

                    else if (Subsystem == "SUB")
                    {
                        if (CycleBeginDate == DateTime.MinValue && !IsProrationRequired)
                        {
                            if (!SetSubscriptionStartDateAndIssue())
                            {
                                return false;
                            }

                            if (OriginalOrderNumber.Length == 0)
                            {
                                InitialBeginDate = CycleBeginDate;
                            }

                            SetSubscriptionValues();
                        }
                    }
                    if (string.IsNullOrEmpty(RateCode))
                    {
                        RateCode = OrderRateStructure.HelperObject.GetDefaultRateCode(BusinessContext, ProductId, RateStructure, OrderMaster.OrderMethodCode == "WEB");
                    }
                }

                if (IsUnitPriceManuallyChanged)
                {
                    // A manual price on an invoiced line is left untouched. Otherwise the base
                    // price is re-converted to the order currency.
                    if (InvoiceNumber.Length == 0)
                    {
                        if (OrderMaster.CurrencyCode != OrderMaster.BaseCurrency)
                        {
                            CachedApplicationExchangeRate exchRate = null;

                            exchRate = GetExchangeRate(OrderMaster.CurrencyCode);

                            if (exchRate != null)
                            {
                                // SetCurrencyUnitPrice converts the base price to the order
                                // currency itself.
                                SetCurrencyUnitPrice(BaseUnitPrice, BaseTaxAmount);
                            }
                        }
                        else
                        {
                            //if the line is manually priced then set it to the same price
                            SetCurrencyUnitPrice(BaseUnitPrice, BaseTaxAmount);
                        }
                    }
                }
                else
                {
                    //set the unit price to 0 or release the manual pricing flag
                    SetCurrencyUnitPrice(0m, 0m);
                    OverrideLineStatus();
                }

                return true;
            }
            if(Subsystem == "SUB")
            {
                // A subscription without a start date gets its start date and issue before the
                // lookup, so the lookup and the later account values see the cycle.
                if (CycleBeginDate == DateTime.MinValue && !IsProrationRequired)
                {
                    if (!SetSubscriptionStartDateAndIssue())
                    {
                        return false;
                    }
                }
            }
            if (GetPricingRecord() == null)
            {
                return false;
            }

            
                // The line adopts the structure, code, begin date and currency of the record
                // actually found. These can differ from what was requested because of the
                // fallbacks.
                this.RateStructure = this.PriceItem.RateStructure;
                this.RateCode = this.PriceItem.RateCode;
                this.PriceBeginDate = this.PriceItem.PriceBeginDate;
                this.PricingCurrencyCode = this.PriceItem.CurrencyCode;

                if (!SetRateCodeValues())
                    return false;

                // Account values for memberships and subscriptions are refreshed only for new
                // lines or when the cycle begin date moved.
                if (TIMSS.Common.Utilities.StringInArr(Product.Subsystem, new string[] { "MBR", "SUB" })
                    && (this.IsNewObjectFlag || oldCycleBeginDate != CycleBeginDate))
                {
                    if (
                        !SetProductAccountValues())
                        return false;
                }

                if (TIMSS.Common.Utilities.StringsEqual(LineTypeCode, "IC"))
                {
                    this.PriceBeginDate = this.PriceItem.PriceBeginDate;
                    this.PricingCurrencyCode = this.PriceItem.CurrencyCode;
                    return true;
                }

                if (TIMSS.Common.Utilities.StringsEqual(Product.PricingMethodCode, "COMP") && TIMSS.Common.Utilities.StringsEqual(Product.ProductTypeCode, "S")
                && TIMSS.Common.Utilities.StringsEqual(Subsystem, "INV"))
                {
                    return true;
                }

                // pricingIssueKey is never assigned in this method, so this check works with a
                // null key.
                if (ValidationIssues.Contains(pricingIssueKey))
                {
                    ValidationIssues.Remove(pricingIssueKey);
                }

                return true;
        }


        /// <summary>
        /// This method gets call to set the unit price .  It also checks to see if
        /// the pricing of the products need to be multiplied by an exchange rate to
        /// come up with the currency correspoding to the order (order.CurrencyCode)
        /// </summary>
        /// <param name="price"></param>
        /// <param name="taxablePrice"></param>
        /// <returns></returns>
        public virtual bool SetCurrencyUnitPrice(decimal price, decimal taxablePrice)
        {
            PriceCalculationRule calculationRule;
            bool hasErrors = false;
            calculationRule = GetPricingCalculationRule();

            // The incoming price is rounded to the order currency before it is stored as the base
            // unit price.
            price = Currency.Round(price, this.OrderMaster.CurrencyCode);

            switch (calculationRule)
            {
                case PriceCalculationRule.Invoice:
                    BaseUnitPrice = price;
                    BaseUnitPriceTaxable = taxablePrice;

                    // The condition holds when SetInvoiceUnitPrice returns true, which that method
                    // returns on success. So hasErrors ends up true when conversion succeeds and
                    // false when the exchange rate is missing.
                    if (SetInvoiceUnitPrice(BaseUnitPrice, BaseUnitPriceTaxable, GetCurrencyToConvert()))
                        hasErrors = true;

                    break;

                case PriceCalculationRule.Order:
                    break;
            }

            return hasErrors;
        }

        public virtual string GetCurrencyToConvert()
        {
            string currencyToConvert = null;
            //Retrieve the Master product to check currency overrides, this logic has been moved to overriden method in OrderDetailProduct object.
            currencyToConvert = OrderMaster.CurrencyCode;

            return currencyToConvert;
        }

        protected virtual PriceCalculationRule GetPricingCalculationRule()
        {
            PriceCalculationRule calculationRule = PriceCalculationRule.Invoice;

            return calculationRule;
        }


        /// <summary>
        /// Similar to SetUnitPrice(pPrice) but takes the CURRENCY (ie. order currency) IN WHICH
        /// THE PRICE WAS COMPUTED AS WELL.
        /// </summary>
        /// <param name="price"></param>
        /// <param name="taxablePrice"></param>
        /// <param name="currency"></param>
        /// <returns></returns>
        public virtual bool SetInvoiceUnitPrice(decimal price, decimal taxablePrice, string currency)
        {
            CachedApplicationExchangeRate exchRate = GetExchangeRate(currency);
            bool hasErrors = false;

            if (exchRate != null)
            {
                this.Xrate = exchRate.Xrate;
                this.XrateDate = exchRate.XrateDate;
                // For the base currency with a rate of exactly 1, the order date is recorded as
                // the rate date instead of the cached rate's date.
                if (this.Xrate == 1.00M && currency == this.BaseCurrency)
                {
                    this.XrateDate = this.OrderDate;
                }
                // The actual (order-currency) prices are the base prices times the rate, rounded
                // to the target currency. For example, 10.00 at a rate of 1.3333 gives 13.33.
                ActualUnitPrice = Currency.Round(decimal.Multiply(price, Xrate), currency);
                ActualUnitPriceTaxable = Currency.Round(decimal.Multiply(taxablePrice, Xrate), currency);

                hasErrors = false;
            }
            else
            {
                hasErrors = true;
            }

            // The exchange-rate issue is raised or cleared according to whether a rate was found.
            // The method returns true on success.
            ValidationIssues.Assert(hasErrors, new IssueBase("ORD_EXCHANGE_RATE_NOT_AVAILABLE_ISSUE", this, null, currency));

            return hasErrors ? false : true;
        }

        /// <summary>
        /// Calculate the schdule pricing on base currency
        /// </summary>
        /// <returns></returns>
        public virtual bool ComputeSchedulePricing()
        {
            bool hasErrors = false;
            CustomerBasisHistory obh = null;
            decimal basisValue = 0m, unitPrice = 0m;
            MembershipDuesSchedule sched = null;
            MembershipDuesScheduleDetail schedDetail = null;

            //First, make sure schedule is defined for this product
            if (!IsSchedulesDefined())
                return false;

            // Only the first schedule on the price record is used. IsSchedulesDefined has already
            // confirmed that it exists, is active and has details.
            sched = PriceItem.Schedules[0];

            //get basis history qualifying for the cycle begin date
            //Removed check for enddate is today's date
            //Check values active at the Cycle Begin Date.
            obh = GetCustomerBasisHistory();

            // A null here means no basis history covered the cycle, and the issue has already been
            // asserted by GetCustomerBasisHistory.
            if (obh == null)
                return false;

            //acquire basis value. This amount will be used to look up commission schedules
            //basis value is either the basis amount specific to a customer basis history OR
            //how long someone has been a member (e.g. retention) with each order (count of months).
            //The last approach may seem like pluming for something like Retention, but is inherited from a different engine.

            if (obh.BasisTypeCode == "VALUE")
            {
                basisValue = obh.BasisValue;
            }
            else
            {
                // For non-VALUE basis types the basis is a month count between the basis date and
                // the cycle begin date. For example, a basis date of January 2022 and a cycle begin
                // of March 2023 give 2 + 12 = 14 months. A basis date after the cycle start
                // comes out negative and is clamped to zero below.
                basisValue =
                    ((CycleBeginDate.Month - obh.BasisDate.Month) + 12 * (CycleBeginDate.Year - obh.BasisDate.Year));
            }

            if (basisValue < 0)
            {
                basisValue = 0;
            }

            //Then, based on the schedule approach type, carry out the specific calculation

            switch (sched.ScheduleApproachCode)
            {

                //Straight up, unit price is based on category amouunt
                case "SCHEDULE":

                    schedDetail = GetScheduleDetailForBasisValue(basisValue);

                    if (schedDetail != null)
                    {
                        //set currrency for the qualified schedule amount
                        //this is done to multply the qualified amount by exch rate when necessary
                        hasErrors = SetCurrencyUnitPrice(schedDetail.DuesAmount, schedDetail.DuesAmount);
                    }
                    break;

                case "COMMISSION":

                    schedDetail = GetScheduleDetailForBasisValue(basisValue);

                    if (schedDetail != null)
                    {
                        if (!schedDetail.CumulativeFlag)
                        {
                            // Non-cumulative commission pricing uses a single tier: its flat dues
                            // amount plus its percentage of the whole basis value. A 50 flat fee
                            // with 2% on a basis of 1000 gives 70.
                            unitPrice = schedDetail.DuesAmount + (basisValue * (schedDetail.Percentage / 100));
                            //set currrency for the qualified schedule amount
                            //this is done to multply the qualified amount by exch rate when necessary
                            hasErrors = SetCurrencyUnitPrice(unitPrice, unitPrice);
                        }
                        else
                        {
                            unitPrice = GetCumalativePriceForBasisValue(basisValue);
                            //set currrency for the qualified schedule amount
                            //this is done to multply the qualified amount by exch rate when necessary
                            hasErrors = SetCurrencyUnitPrice(unitPrice, unitPrice);
                        }

                    }
                    break;

                //The amount is based on calculated months (i.e. retention), not on schedule defined amounts/category lookups.
                case "FIXED":

                    // FIXED uses the basis value itself, for example a month count, as the unit
                    // price without any schedule lookup.
                    hasErrors = SetCurrencyUnitPrice(basisValue, basisValue);
                    break;
            }

            // This returns the result of SetCurrencyUnitPrice, which is false when pricing fails.
            // When a schedule row is not found, the value stays false.
            return hasErrors;
        }

        /// <summary>
        /// Can't update the quantity on the shopping cart without having to re-price the membership.
        /// </summary>
        public override bool CanRecalculatePrice
        {
            get
            {
                // A false value is recomputed on every read, while a true value is kept. Setting
                // false therefore does not stick if the line still qualifies.
                if (!_CanRecalculatePrice)
                {
                    _CanRecalculatePrice = IsLineValidForRecalculation();
                }

                return _CanRecalculatePrice;
            }
            set
            {
                _CanRecalculatePrice = value;
            }
        }

        /// <summary>
        /// Moved to a separate function for reusability.
        /// </summary>
        /// <returns></returns>
        protected virtual bool IsLineValidForRecalculation()
        {
            // Lines on an order being transferred are never recalculated.
            if (!((OrderMaster)this.OrderMaster).IsTransferringOrder)
            {
                if (IsNewObjectFlag)
                    return true;

                //Allow cart recompute from return for all cancel/return lines
                if (OrderMaster.IsRecomputeFromReturn && !TIMSS.Common.Utilities.StringInArr(LineStatusCode, new string[] { "C", "R" }))
                {
                    return true;
                }
                //Allow cart recompute for standing order lines with foul fulfillment status
                if (TIMSS.Common.Utilities.StringsEqual(Subsystem, "INV") && !TIMSS.Common.Utilities.StringInArr(Convert.ToString(get_GetOriginalPropertyValue("FulfillStatusCode")),
                                new string[] { "S", "P" }))
                {
                    return true;
                }
                //Don't allow recompute when the line is invoiced
                if (!TIMSS.Common.Utilities.StringsEqual(Subsystem, "INV") && string.IsNullOrEmpty(InvoiceNumber))
                {
                    return true;
                }
                //Here we are allowing the recalcualtion of Invoiced lines
                //because some functionality exists in DetailPriceNodes.cs file (recompute method) where lines 
                //are getting transferred to another shipp master forcing system to recompute the pricing from un-invoiced detail line.
                //We can't suppress this recompute method as well since this method is also caping various other apsects of order reacalculation.
                //Putting this code out to capture scenario planned for line transfer for Invoiced lines.
                if (!TIMSS.Common.Utilities.StringsEqual(Subsystem, "INV") && !string.IsNullOrEmpty(InvoiceNumber))
                {
                    // Invoiced non-inventory lines are recalculated only when the ship address is
                    // unchanged, or when both the address and the ship-to customer changed. A new
                    // address for the same customer blocks recalculation.
                    if (Convert.ToInt64(get_GetOriginalPropertyValue("ShipAddressId")) == ShipAddressId ||
                        ((Convert.ToInt64(get_GetOriginalPropertyValue("ShipAddressId")) != ShipAddressId) &&
                            !TIMSS.Common.Utilities.StringsEqual(Convert.ToString(get_GetOriginalPropertyValue("ShipMasterCustomerId")), ShipMasterCustomerId)))
                    {
                        return true;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Indicates if this product is qualifed for a better price at an initial pricing run.
        /// Typically it is used to indicate a product with a price matrix and is qualified for a better price as compared
        /// to its original price. Used to indicate and audit trail for reports.
        /// </summary>
        public override bool IsProductQualifiedForBetterPrice
        {
            get
            {
                return _IsProductQualifiedForBetterPrice;
            }
            set
            {
                _IsProductQualifiedForBetterPrice = value;
            }
        }

        /// <summary>
        /// Need to move this logic to the price engine.
        /// This method is skipped when the detail line is still unpaied __AND__ direct price update flag is false
        /// and the price is not zero      
        /// </summary>
        protected virtual bool RecalculatePricing()
        {
            // An unpriced, uninvoiced direct-update product whose price record is zero is repriced
            // even when IsPricingRequired is false. A missing price record does not qualify.
            if (IsPricingRequired || (InvoiceNumber.Length == 0 && Product.DirectPriceUpdateFlag && PriceItem != null && PriceItem.Price == 0M))
            {
                if (!SetPricing())
                {
                    return false;
                }
            }

            return true; 
        }

        /// <summary>
        /// Indicates if the recalculation is required
        /// This method determines if pricing can be reconputed based on current status of the line.
        /// </summary>
        protected virtual bool IsPricingRequired
        {
            get
            {
                // Cancelled or returned lines, included or package lines, and manually priced
                // lines keep their current price.
                if (TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "C") || TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "R"))
                {
                    return false;
                }

                if (TIMSS.Common.Utilities.StringsEqual(LineTypeCode, "IC") || TIMSS.Common.Utilities.StringsEqual(LineTypeCode, "PK"))
                {
                    return false;
                }

                if (IsUnitPriceManuallyChanged)
                {
                    return false;
                }

                if (TIMSS.Common.Utilities.StringsEqual(LineTypeCode, "PC"))
                {
                    //To make sure the package component is formed when may override flag for package is enabled and 
                    //also the master prodduct (KIT) also has master component flag set to True for the corresponding package component.
                    if (OrderMaster.Details.Find(delegate(Milerel.API.Generated.OrderInfo.OrderDetail o) { return o.PackageProductId == PackageProductId; }) != null)
                    {
                         ProductComponent pc = OrderMaster.Details.Find(delegate(Milerel.API.Generated.OrderInfo.OrderDetail o) { return o.PackageProductId == PackageProductId; })
                            .Product.Components.Find(delegate(ProductComponent o) { return o.ComponentProductId == ProductId; });
                          if (pc !=null)
                          {
                              if (TIMSS.Common.Utilities.StringsEqual(pc.RateMethodCode, "NONE"))
                              {
                                  return false;
                              }
                          }
                    }
                }

                return true;
            }
        }

        public override bool SetActualUnitPrice(decimal pActualUnitPrice)
        {
            // Setting the same price is a no-op, so reassigning the price does not mark it manual.
            // Zero-price products ignore manual prices altogether.
            if (pActualUnitPrice == ActualUnitPrice)
            {
                return true;
            }

            if (Product.ZeroPriceFlag)
            {
                return true;
            }

            ActualUnitPrice = pActualUnitPrice;
            // The base price is derived from the new actual price before the zero check below,
            // which tests the base value.
            SetBaseAmount("BaseUnitPrice", ActualUnitPrice);

            if (BaseUnitPrice == 0)
            {
                BaseUnitPriceTaxable = 0;

                //If it's not the cash collections process then make the line accounted for
                if (Subsystem != "FND" && ProductTypeCode != "CASH")
                {
                    LineStatusCode = "A";
                }
            }
            else
            {
                //if this is a new line being transferred from another order where we intentionally
                //cleared the paid amount, set the line status to UNPAID instead of ACCOUNTED FOR, so that
                //the unit price can be changed and will then not be overriden by the price engine. There
                //is special processing in the price engine to ignore some of the logic we would obviously
                //want to apply for non-zero pricing lines - such as the short pay check, etc.
                if (LineStatusCode == "A" && IsShortPayReject && (SourceRow.RowState != DataRowState.Added || TransferFromOrder.Length == 0))
                {
                        LineStatusCode = "P";
                }

                //if were're messing with the unit price and the product is a direct update product and
                //the payment has already been processed then mark the line as "A"ccounted for
                if (Product != null && Product.DirectPriceUpdateFlag && TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "P") &&
                     TIMSS.Common.Utilities.StringsEqual(GetDefaultLineStatus(Subsystem), "A") && PriceItem != null && PaidAmount >= PriceItem.MinPrice &&
                    RateCodeItem != null && !TIMSS.Common.Utilities.StringsEqual(RateCodeItem.ShortPayProcCode, "REJECT"))
                {
                    LineStatusCode = "A";
                }
            }

            //Since, we are allowing the Zero price items in shopping cart it is required to re-calculate agency discount
            //if it is not manually modified.
            if (AgencyDiscountPercent > 0m && !ManualAgencyDiscountFlag)
            {
                AgencyUnitDiscount = (BaseUnitPrice - BaseUnitDiscount + (BaseAdjustment - BaseTradeForServiceAmount) / OrderQuantity) * AgencyDiscountPercent / 100m;
                AgencyUnitDiscount = TIMSS.Common.Currency.Round(AgencyUnitDiscount, OrderMaster.CurrencyCode);

                ActualAgencyUnitDiscount = (ActualUnitPrice - ActualUnitDiscount + (ActualAdjustment - ActualTradeForServiceAmount) / OrderQuantity) * AgencyDiscountPercent / 100m;
                ActualAgencyUnitDiscount = TIMSS.Common.Currency.Round(ActualAgencyUnitDiscount, OrderMaster.CurrencyCode);
            }
            // The line is flagged as manually priced, which stops later automatic repricing and
            // makes the order recalculate its totals.
            IsUnitPriceManuallyChanged = true;
            OrderMaster.OrderCalculationsRequired = true;

            return true;
        }

        /// <summary>
        /// Indicates if the manual override of unit price is allowed
        /// </summary>
        public override bool IsUnitPriceReadOnly
        {
            get
            {
                // Editing is allowed for uninvoiced direct-update or fund lines. The line status
                // must also be A or P, or W for meetings, or B for inventory.
                bool status = !(Product != null && (Product.DirectPriceUpdateFlag || Subsystem == "FND") && InvoiceNumber.Length == 0) ||
                    !TIMSS.Common.Utilities.StringInArr(LineStatusCode, new string[] { "A", "P" }) && 
                    !(Subsystem == "MTG" && TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "W")) &&
                    !(Subsystem == "INV" && TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "B"));
                
                return status;
            }
        }

        /// <summary>
        /// Indicates if the manual override of unit discount is allowed for the product category
        /// </summary>
        public override bool IsUnitDiscountReadOnly
        {
            get
            {
                CachedProductDiscount obtainedBasedRate;
                obtainedBasedRate = CachedProductDiscount.GetCachedData(BusinessContext,
                            BusinessContext.OrgId,
                            BusinessContext.OrgUnitId,
                            ProductDiscountId);

                // A discount is editable only when the discount record allows manual override and
                // the line status is A, P or B.
                bool pRetVal = obtainedBasedRate == null || !obtainedBasedRate.ManualOverrideFlag ||
                    !TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "A") && !TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "P") &&
                    !TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "B");

                return pRetVal;
            }
        }

        /// <summary>
        /// Unable to edit manually entered agency discount after reset from a cancelled product line
        ///</summary>
        public override bool IsAgencyUnitDiscountReadOnly
        {
            get
            {
                // An agency discount is editable only when it was entered manually and the line
                // status is A, P or B.
                bool pRetVal = !ManualAgencyDiscountFlag || !TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "A") && !TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "P") &&
                    !TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "B");

                return pRetVal;
            }
        }

        //Web:The subscription no longer works when adding to cart
        protected virtual bool IsSchedulesDefined()
        {
            MembershipDuesSchedules schedules = null;
            MembershipDuesSchedule sched = null;
            MembershipDuesScheduleDetails schedDetailsList = null;
            bool hasDetail = false;

            schedules = PriceItem.Schedules.Expand();

            // Schedule pricing needs at least one schedule, with the first one active and holding
            // at least one detail row. Otherwise the line is flagged and not priced.
            hasDetail = (schedules != null && schedules.Count > 0 && schedules[0].ActiveFlag);
            if (hasDetail)
            {
                sched = schedules[0];
                schedDetailsList = sched.Details.Expand();
                //When there is no Schedule Defined.
                hasDetail = (schedDetailsList != null && schedDetailsList.Count > 0);
            }

            ValidationIssues.Assert(!hasDetail, new IssueBase("ORD_SCHEDULE_PRICING_NOT_FOUND", this, null, "Shchedule details not defined for " + Product.ShortName));

            return hasDetail;
        }

        public virtual CustomerBasisHistory GetCustomerBasisHistory()
        {
            CustomerBasisHistory obh = null;
            bool found = false;
            MembershipDuesSchedule sched = null;

            //When there is no Schedule Defined.
            if (PriceItem == null || PriceItem.ScheduleId.Length == 0)
                return null;

            // A missing or empty schedule id means there is no schedule, so no basis history is
            // searched.
            sched = PriceItem.Schedules[0];

            foreach (CustomerBasisHistory h in ShipCustomer.BasisHistories.Expand())
            {
                // The history qualifies when its category and type match the schedule and its span
                // overlaps the cycle. It may start before the cycle begins, or inside the cycle,
                // and must end on or after the cycle begin or be open-ended (MinValue). The first
                // match wins.
                if (h.BasisCategoryCode == sched.BasisCategoryCode && h.BasisTypeCode == sched.BasisTypeCode //Make sure category matches
                    //basis begin date is good for cycle dates
                    && ((h.StartDate <= CycleBeginDate)
                        || (h.StartDate > CycleBeginDate && h.StartDate <= CycleEndDate))
                    && (h.EndDate >= CycleBeginDate || h.EndDate == DateTime.MinValue))
                {
                    found = true;
                    obh = h;
                    break;
                }
            }


            //give the validation framework an opportunity to do his magic
            ValidationIssues.Assert(!found, new IssueBase("ORD_BASIS_HISTORY_NOT_FOUND",
                this, null, ShipCustomer.LabelName));

            return obh;
        }

        public virtual decimal GetCumalativePriceForBasisValue(decimal BasisValue)
        {
            decimal prevFromValue = 0m;
            decimal tResultAmount = 0m;
            decimal prevAmount = BasisValue;
            MembershipDuesScheduleDetails schedDetailsList = null;

            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_SCHEDULE_PRICING_NOT_FOUND", this));

            schedDetailsList = PriceItem.Schedules[0].Details.Expand();

            foreach (BusinessObject o in schedDetailsList)
            {
                MembershipDuesScheduleDetail schedDetail = (MembershipDuesScheduleDetail)o;
                if (schedDetail.BasisFrom < BasisValue)
                {
                    // When the basis value falls inside this tier, only the remainder above the
                    // previous tier's upper bound is charged at this tier's percentage, and the
                    // loop stops. The remainder is the basis value itself until a tier has been
                    // passed.
                    if (prevAmount > 0 && schedDetail.BasisTo >= BasisValue)
                    {
                        tResultAmount += schedDetail.DuesAmount + (prevAmount * (schedDetail.Percentage / 100));
                        break;
                    }

                    // Each fully passed tier adds its flat amount plus its percentage on the slice
                    // from the previous tier's upper bound to its own upper bound. With tiers
                    // 0–100 at 10% and 100–500 at 5%, a basis of 300 gives 10 for the first tier,
                    // then 10 for the 200 that lands in the second.
                    tResultAmount = tResultAmount + schedDetail.DuesAmount + ((schedDetail.BasisTo - prevFromValue) * (schedDetail.Percentage / 100));
                    
                }
                // These two values carry the running lower bound and remainder into the next tier.
                // They are updated even for tiers whose BasisFrom is not below the basis value.
                prevFromValue = schedDetail.BasisTo;
                prevAmount = BasisValue - schedDetail.BasisTo;
            }

            // A negative total is clamped to zero and reported as a missing schedule, so the line
            // is never priced below zero.
            if (tResultAmount < 0)
            {
                tResultAmount = 0;
                ValidationIssues.Assert(true, new IssueBase("ORD_SCHEDULE_PRICING_NOT_FOUND", this, null, "Shchedule details not defined for " + Product.ShortName));  
            }

            return tResultAmount;
        }

        public virtual MembershipDuesScheduleDetail GetScheduleDetailForBasisValue(decimal BasisValue)
        {
            MembershipDuesScheduleDetail detail = null;
            MembershipDuesScheduleDetails schedDetailsList = null;
            bool found = false;

            // A stale "schedule not found" issue is cleared first, so the assert below reflects
            // only this lookup.
            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_SCHEDULE_PRICING_NOT_FOUND", this));

            schedDetailsList = PriceItem.Schedules[0].Details.Expand();

            foreach (BusinessObject o in schedDetailsList)
            {
                MembershipDuesScheduleDetail schedDetail = (MembershipDuesScheduleDetail)o;
                // Tier bounds are inclusive at both ends. When tiers share a boundary value, the
                // earlier tier in the list takes it.
                if (schedDetail.BasisFrom <= BasisValue && schedDetail.BasisTo >= BasisValue)
                {
                    found = true;
                    detail = schedDetail;
                    break;
                }
            }

            if (!found)
            {
                //give the validation framework an opportunity to do his magic
                ValidationIssues.Assert(true, new IssueBase("ORD_SCHEDULE_PRICING_NOT_FOUND", this, null,
                    "Pricing is based on schedule, but schedule is not available for " + Product.ShortName + "."));
            }
            else
            {
                //Structure zizes and multiple adding the same Non-Publication product causes error message.
                //Refreshes the Dues Schedule Details for this newly added Dues Schedule.
                DuesScheduleBasisFrom = detail.BasisFrom;
                // The matched tier is recorded on the line so that the chosen schedule row can be
                // referenced later.
                DuesScheduleId = detail.ScheduleId;
            }

            return detail;
        }
    }
}
