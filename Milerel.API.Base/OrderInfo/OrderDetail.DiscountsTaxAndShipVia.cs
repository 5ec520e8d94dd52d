using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ProductInfo;
using System;
using System.Collections.Generic;
using System.Linq;
using TIMSS.Common;

namespace Milerel.API.Base.OrderInfo
{
    /// <summary>
    ///<br></br><br>The OrderDetail Object represents one item for an OrderMaster Object. A Detail can have multiple subdetails that further describe the product instance. </br><br></br><br>A unique Order Number will apply to this object. </br><br></br><br>This object is used when a order/product is captured for a member. Order Detail object built on multitiered orders. Each Order can have multiple
    ///Order Details. Properties on Order Detail are used to build total for the order. Valid product object is the one 
    ///we have created order detail for. </br>
    /// </summary>
    public partial class OrderDetail : Milerel.API.Generated.OrderInfo.OrderDetail
    {

        // It calls UpdateChangesToChildren for CouponCode.
        // When user selects coupon code then it updates only selected line. If line is a package then it updates child line also.
        public override bool SetCouponCode(string pCouponCode)
        {
            // A non-empty code is looked up in the coupon cache. A LINE-scoped coupon is applied
            // to this line only, and to its child lines when it is a package. Any other scope is
            // passed to the order master. A code that is not found in the cache changes nothing
            // here.
            if (!string.IsNullOrEmpty(pCouponCode))
            {
                CachedOrderCoupon oCouponCodeItem = CachedOrderCoupon.GetCachedData(this.BusinessContext, pCouponCode, this.BusinessContext.OrgId, this.BusinessContext.OrgUnitId);

                if (oCouponCodeItem != null)
                {
                    if (oCouponCodeItem.OrderScopeRuleCode == "LINE")
                    {
                        if (ApplyCouponCode(pCouponCode))
                        {
                            // Children are updated before ApplyCouponAmount, so package components
                            // already carry the code when the amount is worked out.
                            UpdateChangesToChildren("CouponCode");
                            ApplyCouponAmount();
                        }
                    }
                    else
                    {
                        //Implicit sets the flag to not display/show coupon validation msgs.
                        this.OrderMaster.SupressCouponValidationMsg = true;

                        // The order-level coupon is applied with coupon validation messages
                        // suppressed, because this call comes from a line and not from the user
                        // setting the order coupon.
                        this.OrderMaster.SetCouponCode(pCouponCode);

                        // The flag is cleared again so that later order-level coupon validation
                        // shows its messages as usual.
                        this.OrderMaster.SupressCouponValidationMsg = false;

                    }
                }
            }
            else
            {
                // An empty or null code goes straight to ApplyCouponCode, which is how the line's
                // coupon is cleared.
                ApplyCouponCode(pCouponCode);
            }

            // Recalculation is flagged in every branch, even when the code was not found or not
            // applied, and the method always returns true.
            this.OrderMaster.OrderCalculationsRequired = true;


            return true;
        }

        //In this method,, the ValidationIssues are adding just to display the errors at the edit issue view and on modify summary view/create order view.
        //If customer wants to pay online, then even if these validations fail there is no impact to online payment.
        //Hence these validations are very genric

        public override bool ValidateCouponCode()
        {
            // if the coupon code is not changed  from the original value then remove the invalid or used issues. 
            if (CouponCode == Convert.ToString(GetOriginalValue("CouponCode")))
            {
                // The code is unchanged from what was loaded, so earlier "used" or "invalid"
                // issues no longer apply and are dropped.
                ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_EARNED_COUPON_IS_ALREADY_USED_ISSUE", this));
                ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_COUPON_ISSUE", this));
                return true;
            }

            // IsCouponValid is expected to raise its own issue. The "already used" issue is kept
            // until that check passes.
            if (!IsCouponValid(CouponCode))
            {
                return false;
            }

            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_EARNED_COUPON_IS_ALREADY_USED_ISSUE", this));

            // The used-coupon check only runs for an invoiced, already saved line whose quantity
            // has gone down or that has been cancelled (status "C").
            if (InvoiceNumber.Length > 0 && (!(IsNewObjectFlag)) && (Convert.ToInt64(get_GetOriginalPropertyValue("OrderQuantity")) > OrderQuantity ||
                    Utilities.StringsEqual(this.LineStatusCode, "C")))
            {
                // iReqQty is the number of coupon uses being given back. For example, a line that
                // held 5 and now holds 3 gives 2, and a cancelled line of 5 gives 5.
                Int64 iReqQty = 0;

                if (Utilities.StringsEqual(this.LineStatusCode, "C"))
                {
                    iReqQty = Convert.ToInt64(get_GetOriginalPropertyValue("OrderQuantity"));
                }
                else
                {
                    iReqQty = Convert.ToInt64(get_GetOriginalPropertyValue("OrderQuantity")) - OrderQuantity;
                }

                //coupon code has been used already
                if (CustomerCouponExistsForOrder())
                {
                    // The issue is raised only when fewer coupon uses are left than the line needs
                    // to give back.
                    if (GetAvailableCouponQuatity() < iReqQty)
                    {
                        ValidationIssues.Assert(true, new IssueBase("ORD_EARNED_COUPON_IS_ALREADY_USED_ISSUE", this));
                    }
                }
            }

            // The method returns true even after raising the "already used" issue, so callers see
            // the problem only through ValidationIssues.
            return true;
        }

        public override bool SetProductDiscountId(string pProductDiscountId)
        {

            CachedProductDiscount productDiscountItem = null;
            // An empty id clears the discount. An id that is not in the cache returns false before
            // any property is touched.
            if (!string.IsNullOrEmpty(pProductDiscountId))
            {
                productDiscountItem = CachedProductDiscount.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId, this.BusinessContext.OrgUnitId, pProductDiscountId);
                if (productDiscountItem == null)
                {
                    return false;
                }
            }

            // The id is stored before validation because ValidateProductDiscountId reads the
            // property. If validation fails, the new id stays in place while the method returns
            // false.
            ProductDiscountId = pProductDiscountId;
            if (!ValidateProductDiscountId())
            {
                return false;
            }

            ManualDiscountFlag = true;
            // When the discount is cleared, productDiscountItem is null and the override flag
            // falls back to false.
            ManualDiscountOverrideFlag = (productDiscountItem != null ? productDiscountItem.ManualOverrideFlag : false);

            this.OrderMaster.OrderCalculationsRequired = true;

            return true;

        }

        public override bool ValidateProductDiscountId()
        {
            bool bSuccess = true;

            // Any earlier date issue is removed first, so the issue reflects only the current id.
            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_DISCOUNT_ID", this));

            if (!string.IsNullOrEmpty(ProductDiscountId))
            {
                CachedProductDiscount productDiscountItem = CachedProductDiscount.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId, this.BusinessContext.OrgUnitId, ProductDiscountId);
                // Only discounts marked manual are checked against dates. Non-manual and uncached
                // ids always pass.
                if (bSuccess && productDiscountItem != null && productDiscountItem.ManualFlag)
                {
                    // An end date of DateTime.MinValue means the discount has no end. Both dates
                    // are compared without their time part.
                    if (OrderDate.Date < productDiscountItem.EffectiveBeginDate.Date ||
                        (productDiscountItem.EffectiveEndDate.Date != DateTime.MinValue && productDiscountItem.EffectiveEndDate.Date < OrderDate.Date))
                    {
                        // Discount ID selected does not apply between this date.
                        string strDates = "";
                        // An open-ended or single-day discount is described as "from <begin>". Any
                        // other discount is described as "between <begin> and <end>".
                        if (productDiscountItem.EffectiveEndDate == DateTime.MinValue || (productDiscountItem.EffectiveEndDate == productDiscountItem.EffectiveBeginDate))
                        {
                            strDates = "from " + productDiscountItem.EffectiveBeginDate.ToShortDateString();
                        }
                        else
                        {
                            strDates = "between " + productDiscountItem.EffectiveBeginDate.ToShortDateString() + " and " + productDiscountItem.EffectiveEndDate.ToShortDateString();
                        }

                        ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_DISCOUNT_ID", this, null, new string[] { strDates }));
                        bSuccess = false;
                    }
                }
            }

            return bSuccess;
        }
        /// <summary>
        /// Sets the manual agency discount flag. When the flag is cleared, ActualAgencyUnitDiscount is restored to its original value and the base agency unit discount is updated from it.
        /// </summary>
        /// <param name="pManualAgencyDiscountFlag"></param>
        /// <returns></returns>
        public override bool SetManualAgencyDiscountFlag(bool pManualAgencyDiscountFlag)
        {
            ManualAgencyDiscountFlag = pManualAgencyDiscountFlag;
            if (!pManualAgencyDiscountFlag)
            {
                // Clearing the manual flag restores the actual discount that was loaded and
                // derives the base amount from it again, which drops any manual entry.
                ActualAgencyUnitDiscount = Convert.ToDecimal(get_GetOriginalPropertyValue("ActualAgencyUnitDiscount"));
                SetBaseAmount("AgencyUnitDiscount", ActualAgencyUnitDiscount);
            }

            this.OrderMaster.OrderCalculationsRequired = true;

            return true;
        }


        public override bool SetActualAgencyUnitDiscount(decimal pActualAgencyUnitDiscount)
        {
            bool bRet = true;

            // An unchanged value returns early and does not flag the order for recalculation.
            if (ActualAgencyUnitDiscount == pActualAgencyUnitDiscount)
            {
                return bRet;
            }

            ActualAgencyUnitDiscount = pActualAgencyUnitDiscount;
            SetBaseAmount("AgencyUnitDiscount", ActualAgencyUnitDiscount);

            //Should not allow agency discount to exceed base price
            bRet = AgencyUnitDiscount <= BaseUnitPrice;
            // Assert is given !bRet, so the issue is raised exactly when the discount is greater
            // than the base unit price.
            ValidationIssues.Assert(!bRet, new IssueBase("ORD_INVALID_AGENCY_AMOUNT_ENTERED_ISSUE", this));
            if (bRet)
            {
                //Internal Advertising should allow Percent field to be changed 
                //in Create Orders, and Advertising Transaction, Transaction Detail
                if (Utilities.StringsEqual(Subsystem, "ADV") && IsAgencyUnitDiscountReadOnly)
                {
                    if (BaseUnitPrice > 0)
                    {
                        AgencyDiscountPercent = AgencyUnitDiscount / (BaseUnitPrice - BaseUnitDiscount
                                    + (BaseAdjustment - BaseTradeForServiceAmount) / OrderQuantity) * 100;
                        if (AgencyDiscountPercent > 0)
                        {
                            // A positive agency discount percent zeroes the commission percent, so
                            // a line carries one or the other, not both.
                            this.AgencyCommissionPercent = 0;
                        }
                    }
                    else
                    {
                        // With a zero or negative base price no percent can be derived, so the
                        // discount is kept but the method reports failure.
                        bRet = false;
                    }
                }
                // OrderMaster can be null here, for example on a line not yet attached to an
                // order, so the flag is set only when it exists.
                if(this.OrderMaster != null) this.OrderMaster.OrderCalculationsRequired = true;
            }

            return bRet;
        }

        public override bool SetAgencyDiscountPercent(decimal pAgencyDiscountPercent)
        {
            if (AgencyDiscountPercent == pAgencyDiscountPercent)
            {
                return true;
            }

            AgencyDiscountPercent = pAgencyDiscountPercent;
            if (Utilities.StringsEqual(Subsystem, "ADV"))
            {
                // Only ADV lines turn the percent into unit amounts. With the numbers above, 95 *
                // 20 / 100 = 19. OrderQuantity must not be zero.
                AgencyUnitDiscount = (BaseUnitPrice - BaseUnitDiscount +
                        (BaseAdjustment - BaseTradeForServiceAmount) / OrderQuantity) *
                        AgencyDiscountPercent / 100;
                AgencyUnitDiscount = Currency.Round(AgencyUnitDiscount, CurrencyCode);

                // The actual-currency discount is worked out separately from actual amounts and
                // rounded in the line currency, rather than converted from the base value.
                ActualAgencyUnitDiscount = (ActualUnitPrice - ActualUnitDiscount +
                        (ActualAdjustment - ActualTradeForServiceAmount) / OrderQuantity) *
                        AgencyDiscountPercent / 100;
                ActualAgencyUnitDiscount = Currency.Round(ActualAgencyUnitDiscount, CurrencyCode);

                // This keeps the same rule as SetActualAgencyUnitDiscount: a positive discount
                // percent clears the commission percent.
                if (AgencyDiscountPercent > 0)
                {
                    this.AgencyCommissionPercent = 0;
                }
            }
            if(this.OrderMaster != null) this.OrderMaster.OrderCalculationsRequired = true;

            return true;
        }

        public override bool IsAutoRenewReadOnly
        {
            get
            {
                // Auto-renew is locked only for credit-card auto-pay (case-insensitive "CC") on
                // renewable MBR or SUB products.
                return (Utilities.StringsEqual(this.AutoPayMethodCode, "CC", true) && (Product.RenewableFlag && Utilities.StringInArr(Subsystem, "MBR", "SUB")));
            }
        }


        public override bool IsLineTaxable
        {
            get
            {
                bool bRetVal = false;
                string strTaxLevelCode = string.Empty;
                // Point-of-sale inventory items use the POS country and state. Here a missing
                // bill-to customer counts as taxable, whereas the branch below treats a missing
                // bill-to as not taxable.
                if (Product != null && Product.IsINVProduct == true && ProductTypeCode== "I" && this.OrderMaster.PosFlag)
                {
                    return (this.OrderMaster.BillToCustomer == null || !(this.IsTaxExempted(this.OrderMaster.BillToCustomer, "POS")));
                }
                else if (ProductTypeCode != "COMP" && Product != null && !Product.IsPackageProduct && !Product.ZeroPriceFlag &&
                (Product.IsFNDProduct == false || Product.IsAccountSetupRequiredForFNDProduct) && !(Product.IsINVProduct && ProductTypeCode == "S"
                    && Product.PricingMethodCode == "COMP")
                    )
                {
                    ProductAccount oProductAccount = GetProductAccountForDate(OrderDate); //Multiple Account Setup-XC
                    CachedApplicationOrganizationUnit oAppOrgUnit = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId);
                    strTaxLevelCode = oAppOrgUnit.TaxLevelCode;

                    // A tax level of "BILL" takes exemptions from the order's bill address. Any
                    // other level takes them from the line's ship address.
                    if (!string.IsNullOrWhiteSpace(strTaxLevelCode) && Utilities.StringsEqual(strTaxLevelCode, "BILL"))
                    {
                        if (oProductAccount.TaxableFlag == true && this.OrderMaster.BillToCustomer != null && !this.IsTaxExempted(this.OrderMaster.BillToCustomer, "Bill"))
                        {
                            bRetVal = true;
                        }
                    }
                    else
                    {
                        if (oProductAccount.TaxableFlag == true && this.OrderMaster.BillToCustomer != null && !this.IsTaxExempted(this.OrderMaster.BillToCustomer, "Ship")) //Multiple Account Setup
                        {
                            bRetVal = true;
                        }
                    }
                }

                return bRetVal;
            }
        }


        protected virtual bool IsTaxExempted(Customer oCustomer, string TaxExemptOption)
        {
            string cusCountry = string.Empty;
            string cusState = string.Empty;
            bool taxExempted = false;
            // A customer flagged non-taxable is exempt whatever the address option.
            if (oCustomer.TaxableFlag == false)
            {
                return true;
            }

            switch (TaxExemptOption)
            {
                case "Bill":
                    {
                        if (OrderMaster.BillAddressInfo != null)
                        {
                            cusCountry = this.OrderMaster.BillAddressInfo.CountryCode;
                            cusState = this.OrderMaster.BillAddressInfo.State;

                        }
                    }
                    break;
                case "Ship":

                    {
                        if (this.ShipAddress != null)
                        {
                            cusCountry = this.ShipAddress.CountryCode;
                            cusState = this.ShipAddress.State;
                        }
                    }
                    break;
                case "POS":
                    {
                        cusCountry = this.OrderMaster.PosCountryCode;
                        cusState = this.OrderMaster.PosState;
                    }
                    break;
            }



            // Without a country nothing is exempt. The state must match exactly, so an exemption
            // row with a state does not cover an address without one.
            if (!string.IsNullOrEmpty(cusCountry))
            {
                List<CustomerTaxExemptInfo> taxInfoList = oCustomer.TaxExemptInfoList.Expand().FindAll(x => x.CountryCode == cusCountry && x.State == cusState);

                // The date range includes both ends. An end date of MinValue means the exemption
                // has no end.
                if (taxInfoList.Any(cusTaxInfo => cusTaxInfo.BeginDate <= OrderDate.Date && (OrderDate.Date <= cusTaxInfo.EndDate || cusTaxInfo.EndDate == DateTime.MinValue)))
                {
                    taxExempted = true;
                }
            }

            return taxExempted;
        }


        public override void ResetShippingAmounts()
        {
            // Amounts are kept when a free shipping id is set, so free-shipping values survive a
            // reset.
            if (string.IsNullOrEmpty(FreeShippingId))
            {
                BaseShipAmount = 0M;
                ActualShipAmount = 0M;
                BaseFreeShipAmount = 0M;
                ActualFreeShipAmount = 0M;
                BaseCalculatedShipAmount = 0;
                ActualCalculatedShipAmount = 0;
                BaseShipSurchargeAmount = 0;
                ActualShipSurchargeAmount = 0;
                this.OrderMaster.OrderCalculationsRequired = true;
            }
        }

        /// <summary>
        /// Multiple ShipTo
        /// </summary>
        public virtual string GetShipViaCode()
        {
            Tuple<string, string> ItemPair = null;
            string strShipViaCode = "";
            string strStorePickup = "";

            // Product type "P" keeps its stored ship via code untouched and skips all account
            // checks.
            if (Utilities.StringsEqual(Product.ProductTypeCode, "P"))
            {
                return ShipViaCode;
            }
            else
            {
                Tuple<string, string> CustShipViaPair = GetCustomerSpecificShipViaCode();
                // A rate-code ship via, when present, takes precedence over the address-based
                // choice.
                if (!string.IsNullOrWhiteSpace(CustShipViaPair.Item1))
                {
                    strShipViaCode = CustShipViaPair.Item1;
                    strStorePickup = CustShipViaPair.Item2;
                }

                // Shipping calculations for INVOrder - rate code ship surcharges/free shipping/
                // ship over quantity
                if (!string.IsNullOrWhiteSpace(strShipViaCode))
                {
                    // if customer specific ship via is there then check if free shipping is eligible
                    if (Subsystem == "INV")
                    {
                        // GetShipViaCodeForLine sets LineQualifiedForFreeShipping itself, so the
                        // test below reads that fresh value, not the earlier one.
                        ItemPair = GetShipViaCodeForLine();
                        if (LineQualifiedForFreeShipping)
                        {
                            // Free shipping stays only when the line's own free or default ship
                            // via is the same as the rate-code one.
                            LineQualifiedForFreeShipping = ItemPair.Item1 == strShipViaCode;
                        }
                    }
                }
                else
                {
                    if (Subsystem == "INV")
                    {
                        ItemPair = GetShipViaCodeForLine();
                        strShipViaCode = ItemPair.Item1;
                        strStorePickup = ItemPair.Item2;
                    }
                }

                // A ship via with no shipping account for this subsystem is dropped, and the
                // method returns an empty code.
                if (!Utilities.StringsEqual(strShipViaCode, "") && !IsShippingAccountDefinedForShipVia(strShipViaCode, strStorePickup, Subsystem))
                {
                    strShipViaCode = "";
                }


                return strShipViaCode;

            }
        }

        /// <summary>
        /// Returns the rate code's default domestic or foreign ship via code together with the store pickup value.
        /// </summary>
        public virtual Tuple<string, string> GetCustomerSpecificShipViaCode()
        {
            string strShipViaCode = string.Empty;
            string strStorePickUp = string.Empty;
            
                // The country is the line's ship-to address country; without one no rate-code ship
                // via is chosen. Whether the code is domestic or foreign depends only on whether
                // this country is in the domestic list.
                string strContactAddrCountry = ShipAddress != null ? ShipAddress.CountryCode : string.Empty;

                if (!string.IsNullOrWhiteSpace(strContactAddrCountry))
                {
                    CachedOrderDomesticShipCountry oCostomerSpecificCountry = CachedOrderDomesticShipCountry.GetCachedData(this.BusinessContext, strContactAddrCountry, OrganizationId, OrganizationUnitId);

                    // A country missing from the domestic list uses the foreign default.
                    // WaiveShippingFlag blocks both defaults. The store pickup value is always
                    // empty here.
                    if (oCostomerSpecificCountry == null && (RateCodeItem != null && !string.IsNullOrEmpty(RateCodeItem.DefaultForeignShipViaCode) && !RateCodeItem.WaiveShippingFlag))
                    {
                        strShipViaCode = RateCodeItem.DefaultForeignShipViaCode;
                    }
                    else if (RateCodeItem != null && !string.IsNullOrEmpty(RateCodeItem.DefaultShipViaCode) && !RateCodeItem.WaiveShippingFlag)
                    {
                        strShipViaCode = RateCodeItem.DefaultShipViaCode;
                    }

                }

            return new Tuple<string, string>(strShipViaCode, strStorePickUp);
        }

        /// <summary>
        /// XC issue #Multiple shipTo. This uses the ShipTo which is set by user 
        /// </summary>
        /// <returns></returns>
        public virtual Tuple<string, string> GetShipViaCodeForLine()
        {

            Tuple<string, string> ItemPair = null;

            string strShipViaCode = string.Empty;
            string strStorePickUp = string.Empty;

            string strShipToCountry = string.Empty;
            if (ShipAddress != null)
            {
                strShipToCountry = ShipAddress.CountryCode;
            }

            // A line without a ship-to country is handled as foreign.
            if (!string.IsNullOrEmpty(strShipToCountry))
            {
                CachedOrderDomesticShipCountry orderDomesticShipCountry = CachedOrderDomesticShipCountry.GetCachedData(this.BusinessContext, strShipToCountry, OrganizationId, OrganizationUnitId);
                if (orderDomesticShipCountry == null)
                {
                    // Priority 2: free ship via code for a foreign address
                    ItemPair = GetFreeShipViaCode(false);
                    strShipViaCode = ItemPair.Item1;
                    strStorePickUp = ItemPair.Item2;

                    // Each branch marks the line as qualified for free shipping only when a free
                    // ship via was found. A fallback to the default ship via leaves it false.
                    LineQualifiedForFreeShipping = strShipViaCode.Length > 0;

                    // Shipping calculations for INVOrder - rate code ship surcharges/free shipping/
                    // ship over quantity
                    if (strShipViaCode.Length == 0)
                    {
                        // Priority 3: default foreign ship via code of the organization unit
                        ItemPair = GetDefaultShipVia(false);
                        strShipViaCode = ItemPair.Item1;
                        strStorePickUp = ItemPair.Item2;
                    }
                }
                else
                {
                    // Priority 2:  OrderVariable_OrganizationUnit FreeShipVia FreeShipToiViaTypeCode FreeShipOrganizationUnitCode
                    ItemPair = GetFreeShipViaCode(true);
                    strShipViaCode = ItemPair.Item1;
                    strStorePickUp = ItemPair.Item2;

                    LineQualifiedForFreeShipping = strShipViaCode.Length > 0;

                    // Shipping calculations for INVOrder - rate code ship surcharges/free shipping/
                    // ship over quantity
                    if (strShipViaCode.Length == 0)
                    {
                        // Priority 3: default domestic ship via code of the organization unit
                        ItemPair = GetDefaultShipVia(true);
                        strShipViaCode = ItemPair.Item1;
                        strStorePickUp = ItemPair.Item2;
                    }
                }
            }
            else
            {
                // Pirority 2: Free ShipVia
                ItemPair = GetFreeShipViaCode(false);
                strShipViaCode = ItemPair.Item1;
                strStorePickUp = ItemPair.Item2;

                LineQualifiedForFreeShipping = strShipViaCode.Length > 0;

                // Shipping calculations for INVOrder - rate code ship surcharges/free shipping/
                // ship over quantity
                if (strShipViaCode.Length == 0)
                {
                    //Priority3:  default shipViacode from OrderVariableOrganizationUnit - WeDomesticShipVia/WebForeignShipVia
                    ItemPair = GetDefaultShipVia(false);
                    strShipViaCode = ItemPair.Item1;
                    strStorePickUp = ItemPair.Item2;
                }
            }

            return new Tuple<string, string>(strShipViaCode, strStorePickUp);
        }

        /// <summary>
        /// Returns the organization unit's default ship via code, preferring the web setting for web orders.
        /// </summary>
        /// <param name="isDomesticAddress"></param>
        /// <returns></returns>
        public virtual Tuple<string, string> GetDefaultShipVia(bool isDomesticAddress)
        {
            string strStorePickup = string.Empty;
            string strShipViaCode = string.Empty;

            // Web orders try the web setting first. An empty web value, or any other order method,
            // falls back to the internal setting.
            if (this.OrderMaster.OrderMethodCode == "WEB")
            {
                // Use the Organization unit setting
                if (isDomesticAddress)
                {
                    strShipViaCode = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, OrganizationId, OrganizationUnitId).WebDomesticShipVia;
                }
                else
                {
                    strShipViaCode = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, OrganizationId, OrganizationUnitId).WebForeignShipVia;
                }
            }
            if (string.IsNullOrEmpty(strShipViaCode))
            {
                // Use the Organization unit setting
                if (isDomesticAddress)
                {
                    strShipViaCode = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, OrganizationId, OrganizationUnitId).InternalDomesticShipVia;
                }
                else
                {
                    strShipViaCode = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, OrganizationId, OrganizationUnitId).InternalForeignShipVia;
                }
            }

            return new Tuple<string, string>(strShipViaCode, strStorePickup);
        }


        //Set Calculations of tax as a part of this class
        //moved from object model
        public override bool CalculateTaxForLine()
        {
            decimal bBaseAmount = default(decimal);
            decimal bActualAmount = default(decimal);
            // Blocked sales tax zeroes every tax amount, shipping tax included, whether or not the
            // line is valid.
            if (BlockSalesTaxFlag)
            {
                this.BaseTaxAmount = 0.0m;
                this.BaseVatTaxAmount = 0.0m;
                this.BaseSalesTaxAmount = 0.0m;
                this.BaseShipTaxAmount = 0.0m;

                this.ActualTaxAmount = 0.0m;
                this.ActualVatTaxAmount = 0.0m;
                this.ActualSalesTaxAmount = 0.0m;
                this.ActualShipTaxAmount = 0.0m;

                return true;
            }

            if (this.IsLineValid)
            {
                // It performs all the tax related calculatins(like ship/product) for the package parent and its components.

                bool taxable = IsLineTaxable;

                if (taxable)
                {
                    // When the price cannot be recalculated, the stored tax amounts are left as
                    // they are. Only TaxableFlag is updated.
                    if (this.CanRecalculatePrice)
                    {
                        // The "0" argument here is the item-tax call. The shipping tax call passes
                        // "1".
                        List<GetTaxRatesForProductOutput> taxRates = OrderCommon.HelperObject.GetOrderLineTaxPct(this, CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, OrganizationId, OrganizationUnitId).TaxLevelCode, "0", 1);

                        //Check if ProductDetail, if yes Call Milerel.DataAccess.GlobalFunctions.V_4_5.FuncTaxRatesForProduct to get tax percent for the Product from TaxStructureDetail table
                        if (taxRates != null && taxRates.Count > 0)
                        {
                            // For example, price 50, unit discount 5, agency discount 5 and
                            // quantity 2 give 80. Adding adjustment 10 and taking off trade 0 and
                            // coupon 15 gives 75. The base figure uses AgencyUnitDiscount and the
                            // actual figure uses ActualAgencyUnitDiscount.
                            bBaseAmount = (this.BaseUnitPrice - this.BaseUnitDiscount - this.AgencyUnitDiscount) * OrderQuantity + this.BaseAdjustment - this.BaseTradeForServiceAmount - this.BaseCouponAmount;
                            bActualAmount = (this.ActualUnitPrice - this.ActualUnitDiscount - this.ActualAgencyUnitDiscount) * OrderQuantity + this.ActualAdjustment - this.ActualTradeForServiceAmount - this.ActualCouponAmount;

                            //The below logic is to check if BaseUnitPriceTaxable is intialized or not.If it is not initialized it assigns the Baseunitprice to BaseUnitPriceTaxable.It happens when auto renew flag is false.
                            //If user sets the auto renew flag is true then BaseUnitPrice will be split and only the Nonrefundablecomponent(amount specified in the renew billing frequency) will be considered. 
                            //So, BaseUnitPriceTaxable is initialized only when auto renew flag is true or add unpaidrenewalcomponent is check in the edit issue or entitlment renewal maintenance is enabled.
                            //Apart from these three conditions, BaseUnitPriceTaxable will not be initialized. In such cases this logic is needed to assign BaseUnitprice to basetaxableprice
                            if ((this.BaseUnitPriceTaxable == 0 || this.ActualUnitPriceTaxable == 0)
                                || (this.IsUnitPriceManuallyChanged && this.Subsystem != "FND"))
                            {
                                this.BaseUnitPriceTaxable = this.BaseUnitPrice;
                                this.ActualUnitPriceTaxable = this.ActualUnitPrice;
                            }
                            //if customer overrides the selling price to higher price then bActualAmt is greater than ActualUnitPriceTaxable.In such cases this logic is required.
                            if (this.ActualUnitPrice != this.ActualUnitPriceTaxable && (bActualAmount > this.ActualUnitPriceTaxable * this.OrderQuantity))
                            {
                                bBaseAmount = this.BaseUnitPriceTaxable * this.OrderQuantity;
                                bActualAmount = this.ActualUnitPriceTaxable * this.OrderQuantity;
                            }
                            // The totals are reset here because the loop below adds to them.
                            this.ActualSalesTaxAmount = 0;
                            this.BaseSalesTaxAmount = 0;
                            this.ActualVatTaxAmount = 0;
                            this.BaseVatTaxAmount = 0;
                            this.ActualTaxAmount = 0;
                            this.BaseTaxAmount = 0;
                            this.VATPct = decimal.Zero;

                            foreach (GetTaxRatesForProductOutput taxRate in taxRates)
                            {                                                                //Multiple Account Setup //XC issue
                                // A rate counts as sales tax only when it is a tax rate and
                                // matches the product account's tax category. Every other rate
                                // counts as VAT, and its percent is added to VATPct.
                                if (taxRate.TaxCategoryCode == GetProductAccountForDate(OrderDate).TaxCategoryCode && taxRate.IsTax)
                                {
                                    // Each rate is rounded on its own before summing. For example,
                                    // 75 at 8.25% gives 6.1875, which rounds to 6.19.
                                    this.ActualSalesTaxAmount += Currency.Round(bActualAmount * taxRate.TaxPercent / 100, this.CurrencyCode);
                                    this.BaseSalesTaxAmount += Currency.Round(bBaseAmount * taxRate.TaxPercent / 100, this.OrderMaster.BaseCurrency);
                                    TaxCategoryCode = taxRate.TaxCategoryCode;
                                }
                                else
                                {
                                    this.ActualVatTaxAmount += Currency.Round(bActualAmount * taxRate.TaxPercent / 100, this.CurrencyCode);
                                    this.BaseVatTaxAmount += Currency.Round(bBaseAmount * taxRate.TaxPercent / 100, this.OrderMaster.BaseCurrency);
                                    VATCategoryCode = taxRate.TaxCategoryCode;
                                    this.VATPct += taxRate.TaxPercent;
                                }

                                // The total tax collects every rate, so it equals sales tax plus
                                // VAT.
                                this.ActualTaxAmount += Currency.Round(bActualAmount * taxRate.TaxPercent / 100, this.CurrencyCode);
                                this.BaseTaxAmount += Currency.Round(bBaseAmount * taxRate.TaxPercent / 100, this.OrderMaster.BaseCurrency);

                            }

                        }
                        else
                        {
                            // With no rates, existing amounts are cleared only when actual tax is
                            // positive. Zero or negative amounts are left as they are.
                            if (this.ActualTaxAmount > 0)
                            {
                                this.BaseTaxAmount = 0.0m;
                                this.BaseVatTaxAmount = 0.0m;
                                this.BaseSalesTaxAmount = 0.0m;
                                this.BaseShipTaxAmount = 0.0m;

                                this.ActualTaxAmount = 0.0m;
                                this.ActualVatTaxAmount = 0.0m;
                                this.ActualSalesTaxAmount = 0.0m;
                                this.ActualShipTaxAmount = 0.0m;
                            }
                        }
                    }
                }
                else
                {
                    this.BaseTaxAmount = 0.0m;
                    this.BaseVatTaxAmount = 0.0m;
                    this.BaseSalesTaxAmount = 0.0m;
                    this.BaseShipTaxAmount = 0.0m;

                    this.ActualTaxAmount = 0.0m;
                    this.ActualVatTaxAmount = 0.0m;
                    this.ActualSalesTaxAmount = 0.0m;
                    this.ActualShipTaxAmount = 0.0m;
                }
                // TaxableFlag is recorded for every valid line, even when the amounts were not
                // recalculated.
                this.TaxableFlag = taxable;
            }
            return true;
        }


        public override bool CalculateShippingTaxForLine()
        {
            decimal bBasedAmount = default(decimal);
            decimal bActualAmount = default(decimal);
            if (BlockSalesTaxFlag)
            {
                BaseShipTaxAmount = 0.0m;
                ActualShipTaxAmount = 0.0m;
                return true;
            }

            if (IsLineValid)
            {
                // Shipping is taxed only on a taxable line with a positive shipping amount in base
                // or actual currency.
                if (this.IsLineTaxable && (this.BaseShipAmount > 0 || this.ActualShipAmount > 0))
                {
                    if (CanRecalculatePrice)
                    {
                        this.BaseShipTaxAmount = decimal.Zero;
                        this.ActualShipTaxAmount = decimal.Zero;

                        List<GetTaxRatesForProductOutput> taxRates = OrderCommon.HelperObject.GetOrderLineTaxPct(this, CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, OrganizationId, OrganizationUnitId).TaxLevelCode, "1", 1);
                        //Check if ProductDetail, if yes Call Milerel.DataAccess.GlobalFunctions.V_4_5.FuncTaxRatesForProduct to get tax percent for the Product from TaxStructureDetail table

                        if (taxRates != null && taxRates.Count > 0)
                        {

                            // Shipping tax is charged on the full shipping amount. No discount or
                            // coupon reduces it.
                            bBasedAmount = BaseShipAmount;
                            bActualAmount = ActualShipAmount;
                            this.ShippingVatPercentage = decimal.Zero;
                            this.ActualShipTaxAmount = decimal.Zero;
                            this.BaseShipTaxAmount = decimal.Zero;
                            foreach (GetTaxRatesForProductOutput taxRate in taxRates)
                            {
                                this.ActualShipTaxAmount += Currency.Round(bActualAmount * taxRate.TaxPercent / 100, this.CurrencyCode);
                                this.BaseShipTaxAmount += Currency.Round(bBasedAmount * taxRate.TaxPercent / 100, this.OrderMaster.BaseCurrency);
                                // Every rate adds to shipping tax. Only non-tax rates in the
                                // account's tax category add to the shipping VAT percent.
                                if (taxRate.TaxCategoryCode == GetProductAccountForDate(OrderDate).TaxCategoryCode && !taxRate.IsTax)
                                {
                                    this.ShippingVatCategoryCode = taxRate.TaxCategoryCode;
                                    this.ShippingVatPercentage += taxRate.TaxPercent;
                                }
                            }
                        }

                        // This adds onto the totals that CalculateTaxForLine resets, so it must
                        // run after that method. Running it twice without that reset would add
                        // shipping tax twice.
                        ActualTaxAmount += ActualShipTaxAmount;
                        BaseTaxAmount += BaseShipTaxAmount;
                    }
                }
                else
                {
                    this.BaseShipTaxAmount = decimal.Zero;
                    this.ActualShipTaxAmount = decimal.Zero;
                }
            }
            return true;
        }


        public override bool IsDistributedShipChargesNeedProcessing
        {
            get
            {
                int I = 0;
                bool shipViaFound = false;
                bool bRetVal = false;
                bool bRequireReCalculation = false;
                string strForeignOrDomestic = "N";
                // Without a ship address, the organization's default country is used, which always
                // counts as domestic.
                string shipToCountry = CachedApplicationOrganization.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId).DefaultCountryCode;
                bool found = false;

                // The below code will check if the ShippingCalculationCode is by schedule only for INV product. 
                // Hence we will not be distributing the shipping charge related attributes to orderdetails
                if (Utilities.StringsEqual(Subsystem, "INV") && !string.IsNullOrEmpty(this.ShipViaCode) && !Utilities.StringsEqual(OrderMaster.OrderStatusCode, "C"))
                {
                    if (ShipAddress != null) {
                        shipToCountry = ShipAddress.CountryCode;
                    }
                    //Check the domestic list if ShipToCountry belongs to the list
                    foreach (CachedOrderDomesticShipCountry item in CachedOrderDomesticShipCountry.GetCachedData(this.BusinessContext))
                    {
                        if (item.CountryCode == shipToCountry)
                        {
                            found = true;
                            break;
                        }
                    }

                    // A country is foreign ("Y") only when it is missing from the domestic list
                    // and is not the organization's default country.
                    if (!found && !Utilities.StringsEqual(shipToCountry, CachedApplicationOrganization.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId).DefaultCountryCode))
                    {
                        strForeignOrDomestic = "Y";
                    }

                    if (this.Product != null && this.Product.Shippings != null && this.Product.Shippings.Count > 0)
                    {
                        for (I = 0; I <= Product.Shippings.Count - 1; I++)
                        {
                            // match shipping based on ShipViaCode and Domestic or Foreign 
                            if (Product.Shippings[I].ShipViaCode == this.ShipViaCode && Utilities.StringsEqual(Product.Shippings[I].DomesticOrForeign, strForeignOrDomestic)
                                    && CheckOrderDateIsInValidRange(Product.Shippings[I].EffectiveBeginDate, Product.Shippings[I].EffectiveEndDate, this.OrderDate))
                            {
                                shipViaFound = true;
                                break;
                            }
                        }
                    }

                    if (shipViaFound)
                    {
                        // Found Shipping info for the product
                        bRequireReCalculation = Utilities.StringsEqual(Product.Shippings[I].ShippingCalculationCode, "BY_SCHEDULE");
                    }
                    else
                    {
                        //No Shipping info for the product
                        bRequireReCalculation = Utilities.StringsEqual(CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId, this.BusinessContext.OrgUnitId).ShippingCalculationCode, "BY_SCHEDULE")
                                && (Utilities.StringsEqual(CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId, this.BusinessContext.OrgUnitId).InternalDomesticShipVia, this.ShipViaCode)
                                    || Utilities.StringsEqual(CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId, this.BusinessContext.OrgUnitId).InternalForeignShipVia, this.ShipViaCode));
                    }
                }
                bRetVal = bRequireReCalculation;
                return bRetVal;
            }
        }


        public override bool SetShipViaCode(string pShipViaCode)
        {
            // The code is stored before the checks, so it stays on the line even when the method
            // returns false.
            ShipViaCode = pShipViaCode;
            if (!CanChangeShipInfo())
            {
                return false;
            }

            if (!ValidateShipViaCode())
            {
                return false;
            }

            // Chage the free shipping info only subsystem is web order
            if (this.OrderMaster.OrderMethodCode == "WEB")
            {
                if (CouponCode.Length > 0)
                {
                    SetCouponQaulificationForFreeShipping();
                }

                if (MarketCode.Length > 0)
                {
                    if (MarketCodeInfo.QualifiesForFreeShippingFlag && !string.IsNullOrEmpty(MarketCodeInfo.FreeShippingId))
                    {
                        // The market code's free shipping id is recorded on the order only when
                        // the qualification is accepted.
                        if (OrderMaster.SetFreeShippingQualifications("MARKET_CODE", MarketCodeInfo.FreeShippingId))
                        {
                            OrderMaster.MarketCodeFreeShippingId = MarketCodeInfo.FreeShippingId;
                        }

                    }
                }

            }

            // This is worked out after the web qualifications so that it reflects them.
            LineQualifiedForFreeShipping = IsFreeShipViaCode();

            // Package child lines are given the new ship via code.
            UpdateChangesToChildren("ShipViaCode");


            return true;

        }


    }

}
