/*
 * Extends the generated order with shipping behaviour: it validates key, list and market codes,
 * recalculates per-line shipping charges, and decides and applies free shipping.
 * CalculateShippingForOrder walks the ShippingCharges built for the order and matches each charge
 * to a line by order line number. It then zeroes the line's shipping, charges it in full, or sends
 * it through CalculateShippingForLine and ApplyFreeShipping, which try the order, coupon and
 * market-code free shipping IDs in that order. Free shipping rules are gathered in
 * FreeShippingQualifications by SetFreeShippingQualifications, and market code validation feeds
 * MarketCodeFreeShippingId into that list. The manual free shipping setter writes the base flag
 * directly, so the override is not re-entered, then recalculates shipping and totals.
 */
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.OrderInfo;
using System;
using System.Linq;
using System.Collections;
using System.Collections.Generic;
using TIMSS.Common;
using TIMSS.Enumerations;
using TIMSS.SqlObjects;
using Milerel.API.Generated.ProductInfo;

namespace Milerel.API.Base.OrderInfo
{
    public partial class OrderMaster : Milerel.API.Generated.OrderInfo.OrderMaster
    {
        /// <summary>
        /// Override of the generated code to validate the keycode entered in the order.
        /// </summary>
        public override bool ValidateKeyCode()
        {
            // Starts as valid so that an empty key code, which is never looked up, passes.
            bool boolIsValid = true;
            bool boolIsDirty = false;

            // A missing original value becomes an empty string, so a newly typed key code compares
            // as changed rather than failing on null.
            string strInitialValue = Convert.ToString(GetOriginalValue("KeyCode"));
            if (strInitialValue == null) 
            {
                strInitialValue = string.Empty;
            }

            // if there is a new value, then set the market and list code regardless
            boolIsDirty = !this.KeyCode.Equals(strInitialValue, StringComparison.InvariantCultureIgnoreCase);

            // retrieve the keycode that is filled in from the lookup
            // check keycode info to ensure that the key code exists
            if (!string.IsNullOrEmpty(this.KeyCode))
            {
                // An unchanged key code is accepted even when KeyCodeInfo is null; only a changed,
                // non-empty code must resolve to KeyCodeInfo.
                boolIsValid = ((!boolIsDirty) || (this.KeyCodeInfo != null));
            }

            // set the market code and the list code
            // only if there is a value in key code or the key code was just cleared.
            if (!string.IsNullOrEmpty(this.KeyCode) || boolIsDirty)
            {
                // Market and list codes are copied from KeyCodeInfo only for a valid code that
                // resolved; otherwise both are blanked. For example, clearing a key code makes it
                // dirty, so both codes are reset instead of keeping values from the old key.
                if (boolIsValid && this.KeyCodeInfo != null)
                {
                    this.MarketCode = this.KeyCodeInfo.MarketCode;
                    this.ListCode = this.KeyCodeInfo.ListCode;
                }
                else
                {
                    this.MarketCode = "";
                    this.ListCode = "";
                }
            }


            // Redundant to the control above. This is
            // triggered if the validation message does
            // not get displayed during the base validation.

            this.ValidationIssues.Assert(!boolIsValid,
                new IssueBase("ORD_INVALID_KEY_CODE_ISSUE", this));

            // The return value and the ORD_INVALID_KEY_CODE_ISSUE assertion always agree.
            return boolIsValid;
        }

        /// <summary>
        /// Override of the generated code to validate the list code entered in the order.
        /// </summary>
        public override bool ValidateListCode()
        {
            // An empty list code is never looked up and counts as valid.
            bool boolIsValid = true;

            if (!string.IsNullOrEmpty(this.ListCode))
            {
                // A null original value is treated as empty, so a list code entered for the first
                // time must resolve through ListCodeInfo.
                string strInitialValue = Convert.ToString(GetOriginalValue("ListCode"));
                if (strInitialValue == null)
                {
                    strInitialValue = string.Empty;
                }

                // The comparison ignores case, so changing only the letter case of the stored list
                // code still passes without a lookup.
                boolIsValid = (this.ListCode.Equals(strInitialValue, StringComparison.InvariantCultureIgnoreCase) || (this.ListCodeInfo != null));
            }

            // Redundant to the control above. This is
            // triggered if the validation message does
            // not get displayed during the base validation.

            this.ValidationIssues.Assert(!boolIsValid,
                new IssueBase("ORD_INVALID_LIST_CODE_ISSUE", this));

            // The result matches the ORD_INVALID_LIST_CODE_ISSUE assertion made just above.
            return boolIsValid;
        }


        /// <summary>
        /// Override of the generated code to validate the market code entered in the order.
        /// </summary>
        public override bool ValidateMarketCode()
        {
            // Removes any earlier market code issue first, so a corrected code does not keep a
            // stale error when the assertion below is false.
            ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_MARKET_CODE_MASTER_ISSUE", this));
            bool boolIsValid = false;
            // Cleared on every call, so an invalid or blank market code leaves no market-code free
            // shipping ID behind for ApplyFreeShipping.
            MarketCodeFreeShippingId = string.Empty;
            if (MarketCode.Length == 0)
            {
                // A blank market code is valid and has no free shipping.
                boolIsValid = true;
                MarketCodeFreeShippingId = string.Empty;
            }
            else if (MarketCodeInfo != null && MarketCodeInfo.ActiveFlag && MarketCodeInfo.ValidFrom <= OrderDate && (MarketCodeInfo.ValidTo == DateTime.MinValue || MarketCodeInfo.ValidTo >= OrderDate))
            {
                // Reached only for an active market code whose window covers OrderDate; a ValidTo
                // of DateTime.MinValue means no end date. Free shipping for the code is registered
                // before the code is accepted.
                ValidateAndSetFreeShippingQualificationsForMarketCode();
                 boolIsValid = true;
            }

            // Raises the issue only when neither branch above accepted the code.
            ValidationIssues.Assert(!boolIsValid, new IssueBase("ORD_INVALID_MARKET_CODE_MASTER_ISSUE", this));

            // Returns the same result that drove the issue assertion.
            return boolIsValid;
        }

        /// <summary>
        /// Manages a collection of Actual Shipping Amounts of the Orderline 
        /// which are changed when Recalc Shipping button is invoked.
        /// </summary>
        public virtual Hashtable PreviousShipAmounts 
        {
            // Lazily creates the table, so callers such as CalculateShippingForOrder can call
            // Clear or Add without a null check.
            get
            {
                if (_PreviousShipAmounts == null)
                {
                    _PreviousShipAmounts = new Hashtable();
                }
                return _PreviousShipAmounts;
            }
            set
            {
                // Assigning null is allowed; the next read replaces it with a new empty table.
                _PreviousShipAmounts = value;
            }
        }

        /// <summary>
        /// Checks the ProductComonent table if the components of the package are waiving shipping
        /// </summary>
        public virtual string GetProductComponentsWaiveShipping(long lngPackageId, long lngProductId)
        {
            // The cache key joins both ids with a dash, for example package 10 and product 25 give
            // "10-25".
            string strKey = string.Format("{0}-{1}",lngPackageId,lngProductId);
            // The cache lives on the order, so each package and component pair is queried at most
            // once while the cached entry exists.
            if (_ProductComponentWaiveShipping == null)
            {
                _ProductComponentWaiveShipping = new Hashtable();
            }
            if (!_ProductComponentWaiveShipping.Contains(strKey))
            {
                // Builds a select on PRODUCT_COMPONENT filtered by both the package and the
                // component product id, returning only WAIVE_SHIPPING_FLAG.
                SelectRequest req = new SelectRequest("PRODUCT_COMPONENT");
                

                IQueryResult result = null;

                req.Tables.Add("PRODUCT_COMPONENT");
                
                req.Parameters.Add(new ParameterItem("PRODUCT_COMPONENT", "PRODUCT_ID", "pPRODUCT_ID", lngPackageId));
                req.Parameters.Add(new ParameterItem("PRODUCT_COMPONENT", "COMPONENT_PRODUCT_ID", "pCOMPONENT_PRODUCT_ID", lngProductId));

                req.Tables["PRODUCT_COMPONENT"].ResultColumns.Add("WAIVE_SHIPPING_FLAG");

                result = Global.App.Execute(this.BusinessContext, req);
                // Exactly one matching row stores that row's flag value.
                if (result.Success && result.DataSet != null && result.DataSet.Tables.Count > 0 && result.DataSet.Tables[0].Rows.Count == 1)
                {
                    _ProductComponentWaiveShipping.Add(strKey, result.DataSet.Tables[0].Rows[0][0]);
                }
                else if (result.Success && result.DataSet != null && result.DataSet.Tables.Count > 0 && result.DataSet.Tables[0].Rows.Count == 0)
                {
                    // No matching component row is cached as "N", meaning shipping is not waived.
                    // A failed query or more than one row adds nothing to the cache.
                    _ProductComponentWaiveShipping.Add(strKey, "N");
                    
                }
            }
             
            // Returns the cached value as a string, whether it came from the database or the "N"
            // default.
            return _ProductComponentWaiveShipping[strKey].ToString();
        }

        /// <summary>
        /// Calculates Tax for each orderline
        /// </summary>
        public override bool CalculateTaxForOrder()
        {
            // Stops at the first line whose tax calculation fails; lines already processed keep
            // their computed tax.
            foreach (OrderDetail item in Details)
            {
                if (!item.CalculateTaxForLine())
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Calculates Tax for Shipping and Handling of the order
        /// </summary>
        public override bool CalculateShippingTaxForOrder()
        {
            // Same early-exit rule as tax calculation: the first failing line ends the loop and
            // the order reports failure.
            foreach (OrderDetail item in Details)
            {
                if (!item.CalculateShippingTaxForLine())
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Calculates Discount for each orderline
        /// </summary>
        public override bool CalculateDiscountForOrder()
        {
            // An order with no lines skips the discount helper entirely but still reports success.
            if (Details.Count > 0)
            {
                DiscountHelper discHelper = Global.GetHelperObject<DiscountHelper>(NamespaceEnum.OrderInfo, "DiscountHelper");
                // The helper gets its own BusinessContext built from the order's user,
                // organization and organization unit.
                discHelper.BusinessContext = new BusinessContext(this.BusinessContext.UserId, this.BusinessContext.OrgId, this.BusinessContext.OrgUnitId);
                // Invoiced lines are re-discounted only when both the order's
                // RefetchDiscountOnInvoicedLines and the ORD application parameter
                // ALLOW_DISCOUNT_RECALC_ON_INVOICED_LINES are true.
                discHelper.CalculateDiscountOnOrder(this, this.RefetchDiscountOnInvoicedLines && CachedApplicationParameter.GetParameterValue<bool>("ORD", "ALLOW_DISCOUNT_RECALC_ON_INVOICED_LINES"));
            }
            return true;
        }


        /// <summary>
        /// Recalculates shipping for each line that has a shipping charge and whose price and
        /// shipping amount may be reset. It records each processed line's original ActualShipAmount
        /// in PreviousShipAmounts and always returns true.
        /// </summary>
        public override bool CalculateShippingForOrder()
        {
            OrderDetails oDetails = (OrderDetails)(Details);
            OrderDetail oDetail;
            
            bool expiredFreeShippingId = false;

            // Builds one ShippingCharge per chargeable line; each charge is matched back to its
            // line by OrderLineNumber.
            ShippingCharges oShippingCharges = new ShippingCharges(this, true);
            
            // Cleared first, so the table holds only lines touched by this recalculation.
            PreviousShipAmounts.Clear();
            // The stored free shipping ID is checked for expiry only for an existing order whose
            // OrderDate is not today's server date. It must also not be manually free shipped and
            // have no shipped lines.
            if (this.FreeShippingID.Length > 0 && this.IsNewObjectFlag == false && this.OrderDate != Global.App.ServerDateTime.Date && this.ManualFreeShippingFlag == false && !IsShippedLineExists)
            {
                expiredFreeShippingId = IsExpiredShippingId(this.FreeShippingID);
            }

            for (int intCounter = 0; intCounter <= (oShippingCharges.Count - 1); intCounter++)
            {
                oDetail = (OrderDetail)oDetails.Find(o => o.OrderLineNumber == oShippingCharges[intCounter].OrderLineNumber);
                // Lines that cannot be repriced or whose shipping amount cannot be reset keep
                // their current amounts and are not recorded in PreviousShipAmounts.
                if (oDetail.CanRecalculatePrice && oDetail.CanResetShippingAmount())
                {
                    bool skipShippingHandling;
                    // Shipping is skipped for an inventory product when its fulfill status is "P",
                    // or when it is neither inventoried, warehoused nor of product type "S". When
                    // it has a warehouse, that warehouse's PosFlag decides. Non-inventory products
                    // are always charged.
                    if (oDetail.Product.IsINVProduct)
                    {
                        if ((oDetail.FulfillStatusCode != "P") && (oDetail.Product.InventoryProduct.InventoriedFlag || oDetail.WarehouseId.Length != 0 || oDetail.Product.ProductTypeCode.StringsEqual("S")))
                        {
                            if (oDetail.WarehouseId.Length > 0)
                            {
                                // Looks up the line's warehouse among the inventory product's
                                // warehouse details and takes the PosFlag of its warehouse info.
                                skipShippingHandling = oDetail.Product.InventoryProduct.Details.Expand().Find(o => o.WarehouseId == oDetail.WarehouseId).WarehouseInfo.PosFlag;
                            }
                            else
                                skipShippingHandling = false;
                        }
                        else
                            skipShippingHandling = true;
                    }
                    else
                        skipShippingHandling = false;
       
                    if (skipShippingHandling)
                    {
                        // Skipped lines get zero base and actual shipping, and any free shipping
                        // on them is cleared.
                        oDetail.BaseShipAmount = 0.0m;
                        oDetail.ActualShipAmount = 0.0m;
                        this.ResetFreeShippingAmounts(oDetail);
                    }
                    else
                    {
                        // Check if freeShippingId is still valid and exists in the database of one of the member in current order
                        if (expiredFreeShippingId && !oDetail.IsNewObjectFlag && oDetail.FreeShippingId == this.FreeShippingID)
                        {
                            // Lines that already carry the order's expired free shipping ID are
                            // handled separately; new lines never take this path.
                            CalculateUsingExpiredShippingId(oDetail, oShippingCharges[intCounter]);
                        }
                        else
                        {
                            if (!oDetail.IsNewObjectFlag && oDetail.IsProductEligibleForFreeShipping)
                            {
                                // Refreshes whether an existing, eligible line qualifies by its
                                // ship via code before that flag is used below.
                                oDetail.LineQualifiedForFreeShipping = oDetail.IsFreeShipViaCode();
                            }
                            // A zero base charge means nothing to ship, so amounts are zeroed and
                            // free shipping data cleared even for qualifying lines.
                            if (oShippingCharges[intCounter].BaseShippingAmount == 0.00M)
                            {
                                oDetail.BaseShipAmount = 0.00M;
                                oDetail.ActualShipAmount = 0.00M;
                                this.ResetFreeShippingAmounts(oDetail);
                            }
                            else if (oDetail.LineQualifiedForFreeShipping)
                            {
                                // Qualifying lines try the order, coupon and market-code free
                                // shipping rules; the full charge is used if none apply.
                                this.CalculateShippingForLine(oDetail, oShippingCharges[intCounter]);
                            }
                            else
                            {
                                // Lines that do not qualify but still carry a free shipping ID are
                                // left unchanged.
                                if (string.IsNullOrEmpty(oDetail.FreeShippingId))
                                {
                                    oDetail.BaseShipAmount = oShippingCharges[intCounter].BaseShippingAmount;
                                    oDetail.ActualShipAmount = oShippingCharges[intCounter].ActualShippingAmount;
                                    // The reset zeroes the calculated amounts, so they are copied
                                    // back from the charge on the next two lines; swapping the
                                    // order would leave them at zero.
                                    this.ResetFreeShippingAmounts(oDetail);
                                    oDetail.BaseCalculatedShipAmount = oDetail.BaseShipAmount;
                                    oDetail.ActualCalculatedShipAmount = oDetail.ActualShipAmount;
                                }
                            }
                        }
                    }
                        // Only the first recorded original amount per line number is kept.
                        if(!PreviousShipAmounts.Contains(oDetail.OrderLineNumber))
                        {
                        // Stores the line's original ActualShipAmount, not the value just
                        // calculated, so the pre-recalculation amount stays available by line
                        // number.
                        PreviousShipAmounts.Add(oDetail.OrderLineNumber,oDetail.get_GetOriginalPropertyValue("ActualShipAmount"));
                        }
                    
                }
            }
            return true;
        }


        /// <summary>
        /// Validate If Order is Eligible for Free Shipping
        /// </summary>
        public override bool IsOrderEligibleForFreeShipping
        {
            // The first read computes eligibility and stores it; later reads return the stored
            // value while the determined flag stays set.
            get{
                        if (!_isOrderEligibleForFreeShippingDetermined)
                        {
                            _isOrderEligibleForFreeShipping = this.GetFreeShippingEligibilityForOrder();
                            _isOrderEligibleForFreeShippingDetermined = true;
                        }
                        return _isOrderEligibleForFreeShipping;
            }
        }


        /// <summary>
        /// Eligibility starts from the organization unit's UseFreeShippingFlag and is then narrowed
        /// by its online-only and domestic-only settings. Any shipped line makes the order
        /// ineligible.
        /// </summary>
        protected virtual bool GetFreeShippingEligibilityForOrder()
        {
            bool isOrderEligibleForFreeShipping = false;
            bool useFreeShippingFlag = false;
            bool boolFreeShippingOnlineOnly = false;
            bool boolFreeShippingDomesticOnly = false;

            // Refreshes the cached organization unit before reading, so the flags below reflect
            // current settings.
            CachedApplicationOrganizationUnit.RefreshCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId);
            useFreeShippingFlag = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId).UseFreeShippingFlag;
            isOrderEligibleForFreeShipping = useFreeShippingFlag;

            if (useFreeShippingFlag)
            {
                boolFreeShippingOnlineOnly = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId).FreeShippingOnlineOnly;
                boolFreeShippingDomesticOnly = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId).FreeShippingDomesticOnly;
                

                // With neither restriction set the order is eligible; IsShippingAddressDomestic is
                // still called so IsDomesticAddress is updated, and its result is ignored.
                if (!boolFreeShippingOnlineOnly && !boolFreeShippingDomesticOnly)
                {
                    isOrderEligibleForFreeShipping = true;
                    this.IsShippingAddressDomestic();
                }
                else if (boolFreeShippingOnlineOnly && this.OrderMethodCode != "WEB")
                {
                    isOrderEligibleForFreeShipping = false;
                }
                else if ((boolFreeShippingOnlineOnly && this.OrderMethodCode == "WEB" && boolFreeShippingDomesticOnly) || (!boolFreeShippingOnlineOnly & boolFreeShippingDomesticOnly))
                {
                        isOrderEligibleForFreeShipping = this.IsShippingAddressDomestic();
                }
                if (isOrderEligibleForFreeShipping)
                {
                    // Even a qualifying order loses eligibility once any line counts as shipped.
                    isOrderEligibleForFreeShipping = !this.IsShippedLineExists;
                }
            }
            return isOrderEligibleForFreeShipping;
        }

        /// <summary>
        /// An address is domestic when its country equals the organization's default country or has
        /// an entry in the domestic ship country cache. IsDomesticAddress is only written when the
        /// order has a ship-to customer.
        /// </summary>
        protected virtual bool IsShippingAddressDomestic()
        {
            bool isShippingAddrDomestic = false;

            // Without a ship master customer the result is false and IsDomesticAddress is left
            // unchanged.
            if (this.ShipMasterCustomerId.Length > 0)
            {
                string shipCountryCode = string.Empty;

                if (this.ShipAddressInfo!=null)
                {
                        shipCountryCode = this.ShipAddressInfo.CountryCode;
                }

                // A missing ship address or empty country code leaves the result false but still
                // writes false to IsDomesticAddress.
                if (!string.IsNullOrEmpty(shipCountryCode))
                {
                    //Check if shipping addres is a default country
                    if (CachedApplicationOrganization.GetCachedData(this.BusinessContext, this.OrganizationId).DefaultCountryCode == shipCountryCode)
                    {
                        isShippingAddrDomestic = true;
                    }
                    else
                    {
                        // Countries other than the default count as domestic only when the cache
                        // returns an entry for this country, organization and unit.
                        var cache = CachedOrderDomesticShipCountry.GetCachedData(this.BusinessContext, shipCountryCode, this.OrganizationId, this.OrganizationUnitId);
                        if (cache != null)
                        { 
                            isShippingAddrDomestic = true;
                        }
                    }
                }
                this.IsDomesticAddress = isShippingAddrDomestic;
            }
            return isShippingAddrDomestic;
        }

        public virtual List<CachedOrderFreeShipping> FreeShippingQualifications
        {
            get
            {
                // Created lazily, so SetFreeShippingQualifications can add to it and
                // ApplyFreeShipping can search it without null checks.
                if (_freeShippingQualifications == null)
                {
                    _freeShippingQualifications = new List<CachedOrderFreeShipping>();
                }
                return _freeShippingQualifications;
            }
        }

        

        /// <summary>
        /// Charges the full calculated shipping unless there is at least one qualification and
        /// ApplyFreeShipping applied one. The short-circuit means ApplyFreeShipping is not called
        /// when the list is empty.
        /// </summary>
        protected virtual void CalculateShippingForLine(Milerel.API.Generated.OrderInfo.OrderDetail oDetail, ShippingCharge oShipping)
        {
            if (!(this.FreeShippingQualifications.Count > 0 && this.ApplyFreeShipping(oDetail, oShipping)))
            {
                oDetail.BaseShipAmount = oShipping.BaseShippingAmount;
                oDetail.ActualShipAmount = oShipping.ActualShippingAmount;
                // The reset zeroes the calculated amounts, so they are restored from the charged
                // amounts afterwards.
                this.ResetFreeShippingAmounts(oDetail);
                oDetail.BaseCalculatedShipAmount = oDetail.BaseShipAmount;
                oDetail.ActualCalculatedShipAmount = oDetail.ActualShipAmount;
            }
        }


        /// <summary>
        /// Clears every free shipping amount on the line, and clears the order-level free shipping
        /// fields once no line qualifies anymore.
        /// </summary>
        protected virtual void ResetFreeShippingAmounts(Milerel.API.Generated.OrderInfo.OrderDetail oDetail)
        {
            oDetail.FreeShippingId = string.Empty;
            oDetail.QualifiedForFreeShipping = false;
            oDetail.BaseFreeShipAmount = 0.0M;
            oDetail.ActualFreeShipAmount = 0.0M;
            oDetail.BaseCalculatedShipAmount = 0.0M; //Resets the total shipping amount
            oDetail.ActualCalculatedShipAmount = 0.0M;
            oDetail.BaseShipSurchargeAmount = 0.0M;
            oDetail.ActualShipSurchargeAmount = 0.0M;

            // Runs after the line's QualifiedForFreeShipping was cleared, so this line cannot keep
            // the order-level state alive; another line that still qualifies does.
            if (Details.Expand().Find(o => o.QualifiedForFreeShipping) == null)
            {
                this.FreeShippingID = string.Empty;
                this.QualifiedForFreeShipping = false;
                this.FreeShippingQualificationType = string.Empty;
            }
        }


        /// <summary>
        /// Marks the line and the order as free shipped under the given ID and qualification type.
        /// The customer is charged only the surcharge, and the waived part is stored as a negative
        /// free ship amount.
        /// </summary>
        protected virtual void SetFreeShippingAmounts(Milerel.API.Generated.OrderInfo.OrderDetail oDetail, ShippingCharge oShipping, string qualificationType, string qualifiedFreeShippingId)
        {
            Milerel.API.Generated.OrderInfo.OrderDetail oFreeShipDetail = oDetail;

            oFreeShipDetail.FreeShippingId = qualifiedFreeShippingId;
            oFreeShipDetail.QualifiedForFreeShipping = true;
            // The full charge is kept as the calculated amount, while the amount actually charged
            // becomes the surcharge only.
            oFreeShipDetail.BaseCalculatedShipAmount = oShipping.BaseShippingAmount;
            oFreeShipDetail.ActualCalculatedShipAmount = oShipping.ActualShippingAmount;
            oFreeShipDetail.BaseShipAmount = oShipping.BaseShippingSurchargeAmount;
            oFreeShipDetail.ActualShipAmount = oShipping.ActualShippingSurchargeAmount;
            oFreeShipDetail.BaseShipSurchargeAmount = oShipping.BaseShippingSurchargeAmount;
            oFreeShipDetail.ActualShipSurchargeAmount = oShipping.ActualShippingSurchargeAmount;
            // Example: a base charge of 10 with a surcharge of 2 gives calculated 10, ship amount
            // 2 and free ship amount (10 - 2) * -1 = -8.
            oFreeShipDetail.BaseFreeShipAmount = (oFreeShipDetail.BaseCalculatedShipAmount - oFreeShipDetail.BaseShipAmount) * -1;
            oFreeShipDetail.ActualFreeShipAmount = (oFreeShipDetail.ActualCalculatedShipAmount - oFreeShipDetail.ActualShipAmount) * -1;
            // Order-level fields are overwritten by each line that receives free shipping, so the
            // last applied ID and type win.
            this.FreeShippingID = qualifiedFreeShippingId;
            this.QualifiedForFreeShipping = true;
            this.FreeShippingQualificationType = qualificationType;
        }

        /// <summary>
        /// Checks one free shipping rule against the order's membership and the total of qualifying
        /// lines. Unless told to ignore it, the manual free shipping flag can also force or clear
        /// qualification.
        /// </summary>
        protected virtual bool FreeShippingQualificationCriteriaMet(CachedOrderFreeShipping oQualification, bool ignoreManualFlagCheck)
        {
            bool boolQualifiesForFreeShipping = false;

            decimal decQualifiedLineTotals;
            bool boolIsMemberRateStructure = false;

            boolIsMemberRateStructure = IsMemberRateStructure(this.RateStructure);
            // Recomputing the totals also refreshes each existing eligible line's
            // LineQualifiedForFreeShipping flag.
            decQualifiedLineTotals = GetQualifiedLineTotals();

            CachedOrderFreeShipping oFreeShipData = oQualification;


            // A rule with no member restriction and both thresholds zero qualifies every order.
            if (!oFreeShipData.MembersOnlyFlag && oFreeShipData.MembersOnlyOrderTotalAmount == decimal.Zero && oFreeShipData.OrderTotalAmount == decimal.Zero)
            {
                        boolQualifiesForFreeShipping = true;
            }
            else if (oFreeShipData.MembersOnlyFlag) // if Members ONLY (and Members)
            {
                        // Members-only rules need a member rate structure, plus a qualifying total
                        // of at least the members threshold unless that threshold is zero.
                        boolQualifiesForFreeShipping = boolIsMemberRateStructure && (oFreeShipData.MembersOnlyOrderTotalAmount == decimal.Zero || decQualifiedLineTotals >= oFreeShipData.MembersOnlyOrderTotalAmount);
            }
            else if (!oFreeShipData.MembersOnlyFlag && oFreeShipData.MembersOnlyOrderTotalAmount > 0 && (boolIsMemberRateStructure))
            {
                        boolQualifiesForFreeShipping = boolIsMemberRateStructure && decQualifiedLineTotals >= oFreeShipData.MembersOnlyOrderTotalAmount;
            }
            else if (decQualifiedLineTotals >= oFreeShipData.OrderTotalAmount)
            {
                 boolQualifiesForFreeShipping = true;
            }



            // When the rules qualify on their own, the manual flag is cleared through the base
            // property; this bypasses the override setter, which would recalculate shipping.
            if (!ignoreManualFlagCheck && this.ManualFreeShippingFlag && boolQualifiesForFreeShipping)
            {
                base.ManualFreeShippingFlag = false;
            }
            // When the rules do not qualify, a set manual flag still grants free shipping; callers
            // checking pure rule outcomes pass ignoreManualFlagCheck as true.
            if (!ignoreManualFlagCheck && !boolQualifiesForFreeShipping && this.ManualFreeShippingFlag)
            {
                boolQualifiesForFreeShipping = true;
            }

            
            return boolQualifiesForFreeShipping;
        }

        protected virtual decimal GetQualifiedLineTotals()
        {
            decimal decQualifiedLineTotals = 0.0M;

            foreach (Milerel.API.Generated.OrderInfo.OrderDetail oDetail in this.Details)
            {
                if (!oDetail.IsNewObjectFlag && oDetail.IsProductEligibleForFreeShipping)
                {
                    oDetail.LineQualifiedForFreeShipping = oDetail.IsFreeShipViaCode();
                }
                if (oDetail.LineQualifiedForFreeShipping)
                {
                    decQualifiedLineTotals += oDetail.BaseExtendedAmount;
                }
            }
            return decQualifiedLineTotals;
        }

        /// <summary>
        /// Tries the order's qualified free shipping ID, then the coupon's ID when a coupon code is
        /// present, then the market code's ID. The first rule that is found and whose criteria are
        /// met is applied to the line.
        /// </summary>
        protected virtual bool ApplyFreeShipping(Milerel.API.Generated.OrderInfo.OrderDetail oDetail, ShippingCharge oShipping)
        {
            CachedOrderFreeShipping oQualification = null;
            bool boolFreeShippingQualificationFound = false;
            bool boolQualifiesForFreeShipping = false;
            // Only rules already loaded into FreeShippingQualifications are considered; an ID with
            // no loaded rule is skipped.
            oQualification = FreeShippingQualifications.FirstOrDefault(oQual => oQual.FreeShippingId == this.OrderQualifiedFreeShippingId);
            if (oQualification != null)
            {
                if (FreeShippingQualificationCriteriaMet(oQualification, false) == true)
                {
                    SetFreeShippingAmounts(oDetail, oShipping, "FREE_SHIPPING", oQualification.FreeShippingId);
                    boolFreeShippingQualificationFound = true;
                }
            }
            if (!boolFreeShippingQualificationFound && this.CouponCode.Length > 0)
            {
                oQualification = FreeShippingQualifications.FirstOrDefault(oQual => oQual.FreeShippingId == this.CouponFreeShippingId);
                if (oQualification != null)
                {
                    if (FreeShippingQualificationCriteriaMet(oQualification, false) == true)
                    {
                        SetFreeShippingAmounts(oDetail, oShipping, "COUPON", oQualification.FreeShippingId);
                        boolFreeShippingQualificationFound = true;
                    }
                }
            }


            if (!boolFreeShippingQualificationFound && this.MarketCodeFreeShippingId.Length > 0)
            {

                oQualification = FreeShippingQualifications.FirstOrDefault(oQual => oQual.FreeShippingId == this.MarketCodeFreeShippingId);
                if (oQualification != null)
                {
                    if (FreeShippingQualificationCriteriaMet(oQualification, false) == true)
                    {
                        // An order without its own market code takes the line's market code when
                        // market-code free shipping is applied.
                        if (MarketCode.Length == 0)
                        {
                            MarketCode = oDetail.MarketCode;
                        }
                        SetFreeShippingAmounts(oDetail, oShipping, "MARKET_CODE", oQualification.FreeShippingId);
                        boolFreeShippingQualificationFound = true;
                    }
                }
            }
        

           // False means no rule applied and the caller charges the full shipping amount.
           return boolFreeShippingQualificationFound;
        }


        /// <summary>
        /// Loads the free shipping rule for a qualification type into FreeShippingQualifications
        /// and reports whether one is available. Nothing is loaded and false is returned when the
        /// order is not eligible.
        /// </summary>
        public override bool SetFreeShippingQualifications(string strQualificationType, string freeShippingIdToFetch)
        {
            bool boolStatus = false;
            if (IsOrderEligibleForFreeShipping)
            {
                CachedOrderFreeShipping oOrderFreeShippingData = null;
                if (strQualificationType == "COUPON" || strQualificationType == "MARKET_CODE")
                {
                    // A coupon or market code rule already in the list is reused without
                    // rechecking its dates.
                    oOrderFreeShippingData = FreeShippingQualifications.Find(o => o.FreeShippingId == freeShippingIdToFetch);
                    boolStatus = (oOrderFreeShippingData != null);
                    if (oOrderFreeShippingData == null)
                    {
                        oOrderFreeShippingData = CachedOrderFreeShipping.GetCachedData(this.BusinessContext, freeShippingIdToFetch, this.OrganizationId, this.OrganizationUnitId);
                        // A fetched rule is added only when its validity window covers OrderDate;
                        // a ValidToDate of DateTime.MinValue means no end date.
                        if (oOrderFreeShippingData != null && oOrderFreeShippingData.ValidFromDate <= this.OrderDate && (oOrderFreeShippingData.ValidToDate == DateTime.MinValue || oOrderFreeShippingData.ValidToDate >= this.OrderDate))
                        {
                            this.FreeShippingQualifications.Add(oOrderFreeShippingData);
                            boolStatus = true;
                        }
                    }
                }
                else
                {
                    // Any other type, such as "FREE_SHIPPING", is satisfied by an existing
                    // order-level ID when the list is not empty.
                    if (OrderQualifiedFreeShippingId.Length > 0 && FreeShippingQualifications.Count > 0)
                    {
                        boolStatus = true;
                    }
                    else
                    {
                        IEnumerable<CachedOrderFreeShipping> orderFreeShippings = CachedOrderFreeShipping.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId);
                        // Otherwise picks the first cached rule that is neither market-code-only
                        // nor coupon-only as the general order rule.
                        oOrderFreeShippingData = orderFreeShippings.FirstOrDefault(o => o.MarketCodeOnlyFlag == false && o.CouponOnlyFlag == false);
                        if (oOrderFreeShippingData != null && oOrderFreeShippingData.ValidFromDate <= this.OrderDate && (oOrderFreeShippingData.ValidToDate == DateTime.MinValue || oOrderFreeShippingData.ValidToDate >= this.OrderDate))
                        {
                            this.FreeShippingQualifications.Add(oOrderFreeShippingData);
                            // The chosen rule's ID becomes OrderQualifiedFreeShippingId, which
                            // ApplyFreeShipping tries first.
                            OrderQualifiedFreeShippingId = oOrderFreeShippingData.FreeShippingId;
                            boolStatus = true;
                        }
                    }
                }
            }
            return boolStatus;
        }

        protected virtual bool IsShippedLineExists
        {
            get {
           // Stops at the first line that counts as shipped.
           bool boolIsLineShipped = false;
            foreach (Milerel.API.Generated.OrderInfo.OrderDetail oDetail in this.Details)
            {
                // A line counts when it is an "INV" line with fulfill status "S", or any line with
                // fulfill status "P", or any line with line status "R".
                if ((oDetail).Subsystem == "INV" && (oDetail).FulfillStatusCode == "S" || (oDetail).FulfillStatusCode == "P" || (oDetail).LineStatusCode == "R")
                {
                    boolIsLineShipped = true;
                    break;
                }
            }
            return boolIsLineShipped;
            }
        }

        protected virtual void ValidateAndSetFreeShippingQualificationsForMarketCode()
        {
       
            // Only a market code flagged as qualifying for free shipping and carrying a free
            // shipping ID registers a rule.
            if (MarketCode.Length > 0 && this.MarketCodeInfo.QualifiesForFreeShippingFlag && !string.IsNullOrEmpty(this.MarketCodeInfo.FreeShippingId))
            {
                if (SetFreeShippingQualifications("MARKET_CODE", this.MarketCodeInfo.FreeShippingId))
                {
                    // The market code ID is stored only when the rule was found or loaded, so
                    // ApplyFreeShipping never looks for an unloaded market code rule.
                    MarketCodeFreeShippingId = this.MarketCodeInfo.FreeShippingId;
                }
            }
        }

        public override bool CanApplyFreeManualShipping
        {
            get{
            
           // Manual free shipping needs an order not already free shipped, an eligible order, a
           // general free shipping rule and at least one eligible product line.
           bool boolCanApplyFreeManualShipping = false;
         
            // The checks short-circuit, so SetFreeShippingQualifications, which may add a rule and
            // set OrderQualifiedFreeShippingId, runs only after the earlier checks pass.
            boolCanApplyFreeManualShipping = (!this.QualifiedForFreeShipping && string.IsNullOrEmpty(this.FreeShippingID) && this.IsOrderEligibleForFreeShipping && this.SetFreeShippingQualifications("FREE_SHIPPING", string.Empty) && this.IsFreeShippingEligibleProductExists);

            //if the order dosn't qualify for free shipping but the rules te def for amount is mismatching,add a warning
            if (boolCanApplyFreeManualShipping)
            {
                // Reading this property can raise a warning issue as a side effect whenever manual
                // free shipping is allowed.
                this.RaiseRulesMismatchWarning();
            }

            return boolCanApplyFreeManualShipping;
            }

        }
        /// <summary>
        /// Warns when a valid general rule exists but the order fails its criteria on its own
        /// merits, with the manual flag ignored. With no valid general rule it raises the
        /// invalid-attempt issue instead.
        /// </summary>
        protected virtual void RaiseRulesMismatchWarning()
        {

           CachedOrderFreeShipping oData= CachedOrderFreeShipping.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId).FirstOrDefault(o => o.MarketCodeOnlyFlag == false && o.CouponOnlyFlag == false);
            if (oData!=null && oData.ValidFromDate <= this.OrderDate && (oData.ValidToDate == DateTime.MinValue || oData.ValidToDate >= this.OrderDate))
            {
                // Passes true to skip the manual flag logic, so the manual flag neither forces a
                // pass nor gets cleared here.
                if (!FreeShippingQualificationCriteriaMet(oData, true))
                {
                    this.ValidationIssues.Assert(true, new IssueBase("ORD_FREE_SHIPPING_RULES_MISMATCH", this));
                }
            }
            else
            {
                this.ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_ATTEMPT_TO_APPLY_MAUAL_FREESHIPPING", this));
            }
        }

       

        /// <summary>
        /// The getter returns the base value; the setter applies or removes manual free shipping
        /// and recalculates shipping through ApplyOrRemoveFreeManualShipping.
        /// </summary>
        public override bool ManualFreeShippingFlag
        {
            get
            {
                return base.ManualFreeShippingFlag;
            }

            set
            {
                bool boolOldShipping = this.ManualFreeShippingFlag;

                // Both manual free shipping issues are removed on every assignment, so only the
                // outcome of this assignment is reported.
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_FREE_SHIPPING_RULES_MISMATCH", this));
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_ATTEMPT_TO_APPLY_MAUAL_FREESHIPPING", this));

                // Assigning the current value does nothing beyond clearing the issues above.
                if (boolOldShipping != value)
                {
                    if (value)
                    {
                        // Turning the flag on succeeds only when CanApplyFreeManualShipping allows
                        // it; otherwise the flag stays off and an invalid-attempt issue is raised.
                        if (this.CanApplyFreeManualShipping)
                        {
                            this.ApplyOrRemoveFreeManualShipping(true);
                        }
                        else
                        {
                            this.ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_ATTEMPT_TO_APPLY_MAUAL_FREESHIPPING", this));
                        }
                    }
                    else if (boolOldShipping != value)
                    {
                        // Turning it off removes free shipping and recalculates only when no line
                        // has shipped; otherwise the flag stays on.
                        if (!IsShippedLineExists)
                            ApplyOrRemoveFreeManualShipping(false);
                        else
                            base.ManualFreeShippingFlag = boolOldShipping;
                    }
                }

             }
        }

        /// <summary>
        /// Reapplies the coupon amount to each line carrying the given coupon code, then removes
        /// manual free shipping from the order, which recalculates shipping and totals.
        /// </summary>
        protected virtual void UndoFreeShippingCouponForDetails(string orderCouponToUndo)
        {
            foreach (Milerel.API.Generated.OrderInfo.OrderDetail oDetail in this.Details)
            {
                if(oDetail.CouponCode==orderCouponToUndo)
                oDetail.ApplyCouponAmount();
            }
            ApplyOrRemoveFreeManualShipping(false);
        }

        /// <summary>
        /// Sets the manual flag through the base property, so the override setter is not
        /// re-entered. It then recalculates shipping and totals with the new flag in force.
        /// </summary>
        public override void ApplyOrRemoveFreeManualShipping(bool boolApplyFreeShipping)
        {

            if (!boolApplyFreeShipping)
            {
                foreach (Milerel.API.Generated.OrderInfo.OrderDetail oDetail in this.Details)
                {
                    // When removing, free shipping data is cleared only on lines whose ship via
                    // code qualifies for free shipping.
                    if (!boolApplyFreeShipping && oDetail.IsFreeShipViaCode())
                    {
                        oDetail.FreeShippingId = string.Empty; 
                        oDetail.QualifiedForFreeShipping = false; 
                    }
                }
            }
            if (!boolApplyFreeShipping)
            {
                // Order-level free shipping fields are cleared before recalculation so it does not
                // start from the previous free shipping state.
                this.FreeShippingID = string.Empty;
                this.QualifiedForFreeShipping = false;
                this.FreeShippingQualificationType = string.Empty;
            }
            base.ManualFreeShippingFlag = boolApplyFreeShipping;
            // Shipping must be recalculated before totals, since SetBaseTotalAndActualAmounts
            // follows the line shipping amounts just set.
            this.CalculateShippingForOrder();
            this.SetBaseTotalAndActualAmounts();
            
        }

        /// <summary>
        /// True when at least one line is an unfulfilled "INV" line shipped to the order's ship
        /// address. Its product must be eligible for free shipping, its ship via code must qualify,
        /// and its rate code must have no default ship via code.
        /// </summary>
        protected virtual bool IsFreeShippingEligibleProductExists { 
            get{

            bool eligibleFreeShippingFlag = false;
            foreach (OrderDetail oDetail in this.Details)
            {
                ProductRateCode rateItem = oDetail.RateCodeItem;
                // A missing product or rate code item makes the line ineligible rather than
                // failing.
                if (oDetail.Subsystem == "INV" && oDetail.FulfillStatusCode == "N" && this.ShipAddressId == oDetail.ShipAddressId && oDetail.Product != null && oDetail.Product.EligibleForFreeShipping && oDetail.IsFreeShipViaCode() && rateItem != null && string.IsNullOrEmpty(rateItem.DefaultShipViaCode))
                {
                    eligibleFreeShippingFlag = true;
                    break;
                }
            }
            return eligibleFreeShippingFlag;
            }
        }
        /// <summary>
        /// A rate structure counts as member pricing when its cached entry has the member price
        /// flag or allows buying member products. An unknown rate structure is treated as
        /// non-member.
        /// </summary>
        protected virtual bool IsMemberRateStructure(string strRateStrucuture)
        {
            bool boolIsMemberPrice = false;
            CachedRateStructure oRateStructInfo = CachedRateStructure.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId, strRateStrucuture);
    
          
            if (oRateStructInfo != null)
            {
                if (oRateStructInfo.MemberPriceFlag || oRateStructInfo.CanPurchaseMemberProductsFlag)
                {
                    boolIsMemberPrice = true;
                }
            }
            return boolIsMemberPrice;
        }
    }
}
