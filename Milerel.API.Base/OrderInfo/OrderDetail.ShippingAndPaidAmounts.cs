/*
 * Adds shipping-charge, free-shipping and payment-amount logic to an order line. Shipping setters
 * and validators remove or assert keyed issues in ValidationIssues and return false to reject a
 * change, so callers should read both the return value and the issue list. The free-shipping
 * checks combine line, product, order and cached organization-unit settings to choose a free
 * ship-via code, and clear the line's free-shipping state when its own code does not match. Paid,
 * refund, write-off, deferred and balance amounts are derived by summing the owning order's AR
 * transactions, filtered by this line's number and by transaction type code. Payment-frequency
 * helpers take the line's frequency from its rate code item, a pledge application parameter or
 * defaults, and RemovePaymentSchedule drops unpaid or newly added schedules.
 */
using Milerel.API.Core.Validation;
using System.Collections.Generic;
using System;
using System.ComponentModel;
using System.Linq;
using System.Data;
using System.Text;

using TIMSS.SqlObjects;
using TIMSS.DataAccess;
using TIMSS.Enumerations;
using TIMSS.Enumerations.OrderInfo;
using TIMSS.Enumerations.ProductInfo;
using TIMSS.Enumerations.AccountingInfo;


namespace Milerel.API.Base.OrderInfo
{
    /// <summary>
    /// Base CLass for OrderDetail
    /// </summary>
    public partial class OrderDetail : Milerel.API.Generated.OrderInfo.OrderDetail
    {
        #region METHODS


        /// <summary>
        /// Determines if Shipping Charges can be modified for a Order Line
        /// </summary>
        public override bool CanResetShippingAmount()
        {
            // Starts as true, so a line in any state other than Modified is always allowed to
            // reset its shipping amounts and no issue is touched.
            bool returnValue = true;

            if (this.ObjectState == TIMSS.Enumerations.BusinessObjectState.Modified)
            {
                string Response = "";
                // The key ties the confirmation issue to this line; the response lookup below uses
                // it.
                string issueKey = Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_RESET_SHIPPING_AMOUNTS_CONFIRMATION_ISSUE", this, null);

                // When this call returns true, Response carries the answer. Only "yes", compared
                // without regard to case, resets the amounts and allows the change; any other
                // answer rejects it.
                if (ValidationIssues.HandleResponseRequiredIssue(issueKey,
                                                                ref Response,
                                                                new string[] { "no" },
                                                                new string[] { "" }))
                {
                    if (Response.ToLower() == "yes")
                    {
                        ResetShippingAmounts();
                        returnValue = true;
                    }
                    else
                    {
                        returnValue = false;
                    }
                }
                else
                {
                    // With no answer yet, confirmation is needed only when the fulfill status has
                    // moved from an original "N" to "P" and the base ship amount is positive. For
                    // example, original "N", current "P" and BaseShipAmount 5 give true, the issue
                    // is asserted and the method returns false until the user answers; any other
                    // combination asserts nothing and returns true.
                    returnValue = TIMSS.Common.Utilities.StringsEqual(this.FulfillStatusCode, "P") &&
                                TIMSS.Common.Utilities.StringsEqual(Convert.ToString(this.get_GetOriginalPropertyValue("FulfillStatusCode")), "N") &&
                                this.BaseShipAmount > 0;

                    this.ValidationIssues.Assert(returnValue, new Milerel.API.Core.Validation.IssueBase("ORD_RESET_SHIPPING_AMOUNTS_CONFIRMATION_ISSUE", this));

                    returnValue = !returnValue; //We have to reverse the flag here to enable "the on demand" validation
                }

            }

            return returnValue;
        }

        /// <summary>
        /// Returns true straight away for an empty ship code. Otherwise it counts
        /// FGL_SHIPPING_ACCOUNT rows for the line's organization, unit, the given subsystem and
        /// ship code that are in effect on the order date, and returns true only if that count is
        /// above zero.
        /// </summary>
        protected virtual bool IsShippingAccountDefinedForShipVia(string shipCode, string shipDescr, string strSubsystem)
        {
            bool returnValue = false;
            Milerel.DataAccess.SimpleRequest request = null;
            StringBuilder query = new StringBuilder();

            if (shipCode.Length > 0)
            {
                query = new StringBuilder();
                {
                    StringBuilder strBuilder = query;
                    strBuilder.Append(" SELECT COUNT(*) FROM FGL_SHIPPING_ACCOUNT where ORG_ID ='");
                    // Each value sits inside single quotes in a concatenated query, so every value
                    // passes through EscapeSqlLiteral first.
                    strBuilder.Append(EscapeSqlLiteral(this.OrganizationId));
                    strBuilder.Append("' and  ORG_UNIT_ID ='");
                    strBuilder.Append(EscapeSqlLiteral(this.OrganizationUnitId));
                    strBuilder.Append("' and SUBSYSTEM='");
                    strBuilder.Append(EscapeSqlLiteral(strSubsystem));
                    strBuilder.Append("' and SHIP_VIA_CODE='");
                    strBuilder.Append(EscapeSqlLiteral(shipCode));
                    strBuilder.Append("' and EFFECTIVE_BEGIN_DATE <= '");
                    // The order date is cut to its date part and formatted invariantly. The row
                    // must start on or before that date and have no end date or end on or after
                    // it.
                    strBuilder.Append(TIMSS.Common.Functions.InvariantDateFormat(this.OrderMaster.OrderDate.Date));
                    strBuilder.Append("' and (EFFECTIVE_END_DATE is null or EFFECTIVE_END_DATE >='");
                    strBuilder.Append(TIMSS.Common.Functions.InvariantDateFormat(this.OrderMaster.OrderDate.Date));
                    // Both branches close the end-date condition: this one emits "')" at the start
                    // of the EXISTS clause, which also requires an active account master row for
                    // ARAccount in the same organization.
                    if (!string.IsNullOrEmpty(this.ARAccount))
                    {
                        //Validate ARAccount check 
                        strBuilder.Append("') and exists ( select 1 from FGL_ACCOUNT_MASTER WHERE ORG_ID ='");
                        strBuilder.Append(EscapeSqlLiteral(this.OrganizationId));
                        strBuilder.Append("' and FGL_ACCOUNT_MASTER.ACCOUNT = '");
                        strBuilder.Append(EscapeSqlLiteral(this.ARAccount));
                        strBuilder.Append("' and FGL_ACCOUNT_MASTER.ACTIVE_FLAG = 'Y')");
                    }
                    else
                    {
                        strBuilder.Append("') ");
                    }

                    request = new Milerel.DataAccess.SimpleRequest("IsShipAccountValid", query.ToString(), null);
                    DataSet ds = OrderCommon.ReturnDataTableQuery(this.BusinessContext, request);
                    // A missing dataset, table or row, or a count of zero, falls through to the
                    // default false.
                    if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0 && Convert.ToInt32(ds.Tables[0].Rows[0][0]) > 0)
                    {
                        return true;
                    }
                }
            } //end if branch
            else
            {
                // An empty ship code counts as having an account, so lines without a ship via pass
                // validation.
                returnValue = true;
            } //end ifbranch

            if (shipDescr.Length == 0)
            {
                shipDescr = shipCode;
            } //end if branch
            return returnValue;
        }

        /// <summary>
        /// Escapes a value placed inside a quoted SQL literal
        /// </summary>
        private static string EscapeSqlLiteral(string value)
        {
            // Doubles every single quote, so ab'c becomes ab''c. A null value is returned as null.
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Determines if Shipping explicitly changed information should permitted
        /// </summary>
        protected virtual bool CanChangeShipInfo()
        {
            bool returnValue = true;
            string strShipped = string.Empty;

            // The issue from an earlier call is cleared first so that the result reflects only the
            // current state; the checks below assert it again if the change is still blocked.
            this.ValidationIssues.Remove(Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_INVALID_SHIPPING_INFO_CHANGE_ISSUE", this, null));
            // For INV lines, shipping info is locked once the line is invoiced with fulfill status
            // "S", or once its line status is "R". The message uses "returned" or "shipped" to
            // match the case.
            if (TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "INV"))
            {
                if ((this.InvoiceNumber.Length > 0 &&
                    TIMSS.Common.Utilities.StringsEqual(this.FulfillStatusCode, "S")) ||
                    (TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode, "R")))
                {
                    if (TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode, "R"))
                    {
                        strShipped = " returned ";
                    } //end if branch
                    else
                    {
                        strShipped = " shipped ";
                    } //end ifbranch

                    this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("ORD_INVALID_SHIPPING_INFO_CHANGE_ISSUE",this, null, "Shipping info cannot be changed for a" + strShipped + " order line."));
                    returnValue = false;
                } //end if branch
            } //end if branch

            // This check applies to every subsystem. A cancelled line is locked only if it has an
            // invoice number or a positive actual ship amount. Both checks assert the same issue
            // key, and the method returns false if either one matches.
            if (TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode, "C") &&
               (this.InvoiceNumber.Length > 0 ||
                this.ActualShipAmount > 0))
            {
                this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("ORD_INVALID_SHIPPING_INFO_CHANGE_ISSUE", this, null, "Shipping info cannot be changed for a cancelled order line."));
                returnValue = false;
            } //end if branch

            return returnValue;
        }

        /// <summary>
        /// Validates the Shipping Via Code.
        /// </summary>
        /// <returns>A boolean result.</returns>
        public override bool ValidateShipViaCode()
        {

            // Clears any earlier result so that an unchanged code leaves no stale issue.
            this.ValidationIssues.Remove(Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_SHIPPING_ACCOUNT_NOT_DEFINED_ISSUE", this, null));
            // The account lookup runs only when the ship via code differs from its original value
            // and the line total is non-zero; otherwise the code is accepted.
            if (this.ShipViaCode != Convert.ToString(GetOriginalValue("ShipViaCode")) &&
	            this.ActualTotalAmount != 0)
            {
                bool bShippingAccountDfnd = IsShippingAccountDefinedForShipVia(this.ShipViaCode, GetCodeDetail("ShipViaCode").Description, this.Subsystem);
                // The assert condition is inverted, so the issue is raised only when no shipping
                // account is found. The code's description is shown in the message.
                this.ValidationIssues.Assert(!bShippingAccountDfnd, new Milerel.API.Core.Validation.IssueBase("ORD_SHIPPING_ACCOUNT_NOT_DEFINED_ISSUE", this, null, GetCodeDetail("ShipViaCode").Description));
                return bShippingAccountDfnd;
            }

            return true;
        }

		/// <summary>
		/// Turning the flag from off to on is refused while ShipViaCode is empty, unless the line
		/// type is "IC". Turning it off, keeping it unchanged, or turning it on with a ship via set
		/// are all accepted and stored.
		/// </summary>
		public override bool SetManualShipFlag(bool pManualShipFlag)
        {
          
            bool prevValue = this.ManualShipFlag;

            // The issue key includes the property name, so it is removed from and asserted on the
            // ManualShipFlag field.
            this.ValidationIssues.Remove(Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_INVALID_MANUAL_SHIP_CHANGE_ISSUE", this, "ManualShipFlag"));
            if (!this.ManualShipFlag && pManualShipFlag && 
                TIMSS.Common.Utilities.StringsEqual(ShipViaCode, "") && !TIMSS.Common.Utilities.StringsEqual(this.LineTypeCode, "IC"))
            {
                this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("ORD_INVALID_MANUAL_SHIP_CHANGE_ISSUE", this, "ManualShipFlag", "Ship Via has to be defined before setting shipping manually"));
                return false;
            }
            else
            {
                this.ManualShipFlag = pManualShipFlag;
                return true;

            }
        }

        /// <summary>
        /// Sets the Shipping Amount.
        /// </summary>
        /// <param name="pShipAmount"></param>
        /// <returns></returns>
        public override bool SetShipAmount(decimal pShipAmount)
        {
            // With manual shipping off, the amount is ignored and nothing changes, but the caller
            // still gets success.
            if (!this.ManualShipFlag)
                return true;
            //we should not recalculate the shipping charge

            if ((pShipAmount != this.ActualShipAmount))
            {
                // A zero amount is allowed without a ship via; a non-zero amount needs one.
                if (pShipAmount != 0 && string.IsNullOrEmpty(this.ShipViaCode))
                {
                    this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("ORD_INVALID_MANUAL_SHIP_CHANGE_ISSUE", this, "ManualShipFlag", "Ship Via has to be defined before setting shipping manually"));
                    return false;
                }
            }

            string issueKey = Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_SHIPPING_CHARGES_RECALCULATION_ISSUE", this, "");
            // If the recalculation issue already exists, the amount is applied only when the user
            // has answered it with OK. Otherwise the responses are reset and the change is
            // refused, so the next attempt is evaluated again.
            if (this.ValidationIssues.Contains(issueKey))
            {
                Milerel.API.Core.Validation.IssueBase ShippingIssue = this.ValidationIssues[issueKey];
                if (ShippingIssue != null &&
                    (!ShippingIssue.Responded ||
                    (ShippingIssue.Response.StandardResponseValue != StandardResponseEnum.OK)))
                {
                    //Reset the issue.  We don't want to prompt the user every time this value changes
                    ShippingIssue.Responses.ResetResponded();
                    return false;
                }

            }
            else if (pShipAmount != this.ActualShipAmount && this.OrderMaster != null && this.OrderMaster.Details.Count > 1
                && this.OrderMaster.Details.Expand().FindAll(o => o.ShipViaCode == ShipViaCode).Count > 1)
            {
                    this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("ORD_SHIPPING_CHARGES_RECALCULATION_ISSUE", this));
                    return false;
            }
            else
            {
                // No confirmation is needed, so any leftover issue is cleared before the amount is
                // applied.
                this.ValidationIssues.Remove(issueKey);
            }
            //Calling the relevant method after validation is performed
            this.ActualShipAmount = pShipAmount;
            // The actual amount and the base-currency amount are both updated, so they stay in
            // step.
            this.SetBaseAmount("BaseShipAmount", pShipAmount);

            // The order is flagged so that order totals are recalculated with the new ship amount.
            if(this.OrderMaster != null) this.OrderMaster.OrderCalculationsRequired = true;
 
            return true;
        }

        /// <summary>
        /// Sets the sales tax flag value of the order line item.
        /// </summary>
        /// <param name="pBlockSalesTaxFlag">Boolean value retrieved from the API wrapper to be assigned to the sales tax flag of a order line.</param>
        /// <returns>Boolean result</returns>
        public override bool SetBlockSalesTaxFlag(bool pBlockSalesTaxFlag)
        {
            bool prevValue = this.BlockSalesTaxFlag;
            // Any value is accepted and the method always returns true. The order is flagged for
            // recalculation because the tax treatment of the line has changed.
            this.BlockSalesTaxFlag = pBlockSalesTaxFlag;

            //mark our order as requiring a calculation
            this.OrderMaster.OrderCalculationsRequired = true;
            return true;
        }

        public override bool IsProductEligibleForFreeShipping
        {
            get
            {
                // All conditions must hold. The line ships to the order's address, or is new while
                // the order has no address id (0). The line is new or has the order's date. Its
                // product is in the INV subsystem and flagged eligible, and the order is eligible.
                // The product is inventoried and has at least one inventory detail.
                return (
                (this.ShipAddressId == this.OrderMaster.ShipAddressId || (this.IsNewObjectFlag && this.OrderMaster.ShipAddressId == 0)) &&
                (this.IsNewObjectFlag || this.OrderDate == this.OrderMaster.OrderDate) &&
                Product != null &&
                Product.Subsystem == "INV" &&
                Product.EligibleForFreeShipping && 
                this.OrderMaster.IsOrderEligibleForFreeShipping &&
                Product.InventoryProduct != null &&
                Product.InventoryProduct.InventoriedFlag &&
                Product.InventoryProduct.Details.Expand().Count > 0
                );
            }
        }

       
        /// <summary>
        /// Gets free ship via code
        /// </summary>
        /// <returns> Tuple items- item1:freeShipViaCode and item2:freeShippingId</returns>
        protected virtual Tuple<string, string> GetFreeShipViaCode(bool isDomesticAddress)
        {
            // freeShippingId is never assigned here, so Item2 of the result is always an empty
            // string.
            string freeShippingId = string.Empty;
            string freeShipViaCode = string.Empty;

            bool freeShippingOnlineOnly = false;
            bool freeShippingDomesticOnly = false;
            if (IsProductEligibleForFreeShipping)
            {
                // The online-only and domestic-only switches come from the cached
                // organization-unit settings for this line's organization and unit.
                freeShippingOnlineOnly = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, OrganizationId, OrganizationUnitId).FreeShippingOnlineOnly;
                freeShippingDomesticOnly = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, OrganizationId, OrganizationUnitId).FreeShippingDomesticOnly;
                // WEB orders use the web ship-via codes. Other order methods get a code only when
                // free shipping is not online-only, and then use the internal codes. A foreign
                // address gets a code only when free shipping is not domestic-only. For example, a
                // WEB order shipping abroad under a domestic-only setting returns an empty code.
                if (this.OrderMaster.OrderMethodCode == "WEB")
                {
                    if (isDomesticAddress)
                    {
                        freeShipViaCode = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, OrganizationId, OrganizationUnitId).WebDomesticShipVia;
                    }

                    if (!freeShippingDomesticOnly && !isDomesticAddress)
                    {
                        freeShipViaCode = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, OrganizationId, OrganizationUnitId).WebForeignShipVia;
                    }
                }
                else if (!freeShippingOnlineOnly)
                {
                    if (isDomesticAddress)
                    {
                        freeShipViaCode = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, OrganizationId, OrganizationUnitId).InternalDomesticShipVia;
                    }

                    if (!freeShippingDomesticOnly && !isDomesticAddress)
                    {
                        freeShipViaCode = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, OrganizationId, OrganizationUnitId).InternalForeignShipVia;
                    }
                }
            }
            return new Tuple<string, string>(freeShipViaCode, freeShippingId);
        }

        /// <summary>
        /// Determines whether the address is domestic or international
        /// </summary>
        /// <returns>true for domestic; false for international</returns>
        protected virtual bool IsDomesticAddress()
        {
            bool isDomestic = false;

            // An address counts as foreign unless the line has a ship customer, a positive address
            // id and a country code.
            if (this.ShipMasterCustomerId.Length > 0 && this.ShipAddressId > 0)
            {
                if (!string.IsNullOrEmpty(this.ShipAddress.CountryCode))
                {
                    // A country matches either as the organization's default country or through a
                    // cached domestic-ship-country entry for this organization and unit. Any other
                    // country stays foreign.
                    if (Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData(BusinessContext, OrganizationId).DefaultCountryCode == this.ShipAddress.CountryCode)
                    {
                        isDomestic = true;
                    }
                    else
                    {
                        Milerel.API.Generated.GlobalDataCacheInfo.CachedOrderDomesticShipCountry cachedCountry = Milerel.API.Generated.GlobalDataCacheInfo.CachedOrderDomesticShipCountry.GetCachedData(BusinessContext, ShipAddress.CountryCode, OrganizationId, OrganizationUnitId);
                        if (cachedCountry != null)
                        {
                            isDomestic = true;
                        }
                    }
                }
            }
            return isDomestic;
        }

        /// <summary>
        /// Checks to see if the ShipViaCode is a Free one.
        /// </summary>
        public override bool IsFreeShipViaCode()
        {
            // The order's domestic flag is used when the order has its own ship address; otherwise
            // the line's address is checked.
            Tuple<string, string> freeShippingConfig = GetFreeShipViaCode(
                 (this.OrderMaster.ShipAddressId > 0 ? this.OrderMaster.IsDomesticAddress : IsDomesticAddress()));
            bool isNotFreeShipping = true;           

            // we need to clear the FreeShipping and force recompute cost if 
            // -- shipViaCode is blank (order created from scratch) or 
            // -- users is changing from Ontrack/Voucher to Federal or other SHipVia Code configured as free ship code.
            //      If we allow user to select ship method other than free ship method based on shipping address then clear free shipping on that product
           
            if ((freeShippingConfig.Item1.Length == 0 || (freeShippingConfig.Item1.Length > 0 && freeShippingConfig.Item1 != this.ShipViaCode))
                    || (this.RateCodeItem != null && !string.IsNullOrEmpty(this.RateCodeItem.DefaultShipViaCode)))
            {
                this.FreeShippingId = string.Empty;
                this.QualifiedForFreeShipping = false;
                isNotFreeShipping = false;
            }

            return isNotFreeShipping;
        }

        
        /// <summary>
        /// For ORDER scope coupon which has free ship flag set, discount recompute is not performed when free shipping  passes this coupon's free ship Id , subsequently setting  DoShippingCalcFlag=true in BAO. 
        /// Set freeShipping qualification with Coupon free ship Id
        /// </summary>
        protected virtual void SetCouponQaulificationForFreeShipping()
        {
            //Set freeship qualification
            if (this.Subsystem == "INV" && this.Coupon != null &&
                TIMSS.Common.Utilities.StringsEqual(this.Coupon.OrderScopeRuleCode, "ORDER") &&
                this.Coupon.QualifiesForFreeShippingFlag &&
                !string.IsNullOrEmpty(this.Coupon.FreeShippingId))
            {
                // The coupon's free ship id is stored on the order only if the order accepts the
                // coupon qualification. The coupon code is copied only for WEB orders.
                if (this.OrderMaster.SetFreeShippingQualifications("COUPON", this.Coupon.FreeShippingId))
                {
                    this.OrderMaster.CouponFreeShippingId = this.Coupon.FreeShippingId;
                    //Set coupon code is harcoded here since API achitecturally we can not set the value at Line level
                    if (this.OrderMaster.OrderMethodCode == "WEB")
                    {
                        this.OrderMaster.CouponCode = this.Coupon.CouponCode;
                    }
                }
            }
        }

        /// <summary>
        /// Set comments for adjustment in order line. also, set the comment in order's adjustment transaction
        /// </summary>
        /// <param name="comments">Text comment</param>
        /// <returns>True on successful comment set</returns>
        public override bool SetCommentsForAdjustment(string comments)
        {
            // Null or empty comments change nothing, yet the method still returns true.
            if (!string.IsNullOrEmpty(comments))
            {
                this.CommentsForAdjustment = comments;
                foreach (Milerel.API.Core.BusinessObject bo in this.OrderMaster.Transactions.Expand())
                {
                    Milerel.API.Generated.AccountingInfo.ARTransaction arTran = (Milerel.API.Generated.AccountingInfo.ARTransaction)bo;
                    // Every newly added type "5" transaction on the order gets these comments, not
                    // only those for this line. Each item of the expanded collection is cast to
                    // ARTransaction, so any item of another type throws.
                    if (arTran.ObjectState == BusinessObjectState.Added && arTran.TransactionTypeCode == "5")
                    {
                        arTran.Comments = comments;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Comments for Adjustment
        /// </summary>
        public override string CommentsForAdjustment
        {
            get
            {
                return _CommentsForAdjustment;
            }
            set
            {
                _CommentsForAdjustment = value;
            }
        }

        public override bool CanEditPaymentSchedule
        {
            get
            {
                // Apart from the automatic update case, editing needs a non-zero line total and
                // schedule amount, a line status other than "C", and an order status other than
                // "C".
                return IsUpdatingPaymentScheduleAutomatically || //always allow to modify the payment schedule is order is in the process of updating the payment schedule, ignore other checks
                        (!(this.ActualTotalAmount == 0 || this.ScheduleAmount == 0
                        || TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode, "C"))
                        && !TIMSS.Common.Utilities.StringsEqual(this.OrderMaster.OrderStatusCode, "C"));
            }
        }

        public override decimal ScheduleAmount
        {
            get
            {
                // For example, a total of 100, PaidAmount 30 and LineWriteOffAmount -10 give 60. A
                // negative result is clamped to 0.
                decimal pScheduleAmount = this.ActualTotalAmount - this.PaidAmount + LineWriteOffAmount;
                return (pScheduleAmount > 0 ? pScheduleAmount : 0);
            }
        }

        public override decimal LineWriteOffAmount
        {
            get
            {
                // Sums ActualAmount over the order's type "5" transactions for this line number.
                // The base-currency variant below is the same but sums BaseAmount.
                return this.OrderMaster.Transactions.Expand().Cast<Milerel.API.Generated.AccountingInfo.ARTransaction>().Where(oTxn => TIMSS.Common.Utilities.StringsEqual(oTxn.TransactionTypeCode, "5") && oTxn.OrderLineNumber == this.OrderLineNumber).Sum(a => a.ActualAmount);
            }
        }

        public override decimal BaseLineWriteOffAmount
        {
            get
            {
                return this.OrderMaster.Transactions.Expand().Cast<Milerel.API.Generated.AccountingInfo.ARTransaction>().Where(oTxn => TIMSS.Common.Utilities.StringsEqual(oTxn.TransactionTypeCode, "5") && oTxn.OrderLineNumber == this.OrderLineNumber).Sum(a => a.BaseAmount);
            }
        }

        public override decimal PaidAmount
        {
            get
            {
                // The cached field is refreshed from transactions only for modified or unchanged
                // lines; lines in any other state return the value last stored through the setter.
                // Types "1", "2" and "3" count, and type "9" counts only when it has a receipt
                // number.
                if (this.ObjectState == BusinessObjectState.Modified || this.ObjectState == BusinessObjectState.NoChange)
                {
                    _PaidAmount = OrderMaster.Transactions.Expand().Cast<Milerel.API.Generated.AccountingInfo.ARTransaction>().Where(
                        oTxn => oTxn.OrderLineNumber == OrderLineNumber && (TIMSS.Common.Utilities.StringInArr(oTxn.TransactionTypeCode, new string[] { "1", "2", "3" })//payment, refund, chargeback transactions
                                                                            || (TIMSS.Common.Utilities.StringsEqual(oTxn.TransactionTypeCode, "9") && oTxn.ReceiptNumber > 0))).Sum(a => a.ActualAmount);
                }
                // The total is negated on return, so transactions that sum to -50 report 50 paid.
                return _PaidAmount * -1;
            }
            set
            {
                _PaidAmount = value;
            }
        }

        public override decimal BasePaidAmount
        {
            get
            {
                if (this.ObjectState == BusinessObjectState.Modified || this.ObjectState == BusinessObjectState.NoChange)
                {
                    // Uses the same state rule and type filter as PaidAmount, but sums BaseAmount
                    // and stores it in its own field.
                    _BasePaidAmount = this.OrderMaster.Transactions.Expand().Cast<Milerel.API.Generated.AccountingInfo.ARTransaction>().Where(
                        oTxn => oTxn.OrderLineNumber == OrderLineNumber && (TIMSS.Common.Utilities.StringInArr(oTxn.TransactionTypeCode, new string[] { "1", "2", "3" }) //payment, refund, chargeback transactions
                                                                            || (TIMSS.Common.Utilities.StringsEqual(oTxn.TransactionTypeCode, "9") && oTxn.ReceiptNumber > 0))).Sum(a => a.BaseAmount);
                }
                return _BasePaidAmount * -1;
            }
            set
            {
                _BasePaidAmount = value;
            }
        }

        /// <summary>
        /// returns the sum of actual amount for the line
        /// </summary>
        public virtual decimal GetTotalBaseTxnAmount()
        {
            decimal baseTxnTotalAmount = 0;
            // New lines and lines with no transactions report 0. Otherwise the base amounts of the
            // line's transactions are added starting from 0.
            if (!this.IsNewObjectFlag && OrderLineTransactions.Expand().Count() > 0)
            {
                baseTxnTotalAmount = OrderLineTransactions.Cast<Milerel.API.Generated.AccountingInfo.ARTransaction>().Aggregate(baseTxnTotalAmount, (current, oTxn) => current + oTxn.BaseAmount);
            }

            return baseTxnTotalAmount;
        }

       

        /// <summary>
        /// return number of transactions for an order line
        /// </summary>
        protected virtual long GetNumberOfTransactionsForOrderLine()
        {
            RowCountRequest request = null;
            IQueryResult result = null;
            long countLineTransactions = 0;

            //row count = All non reversed transactions of an order line
            request = new RowCountRequest("FAR_TXN");
            request.Tables.Add("FAR_TXN", "FAR_TXN");
            // The count is filtered only by order number and line number. A failed request or an
            // empty result leaves the count at 0.
            request.QueryParameters.Add("FAR_TXN", "ORDER_NO", "ORDER_NO", OrderNumber);
            request.QueryParameters.Add("FAR_TXN", "ORDER_LINE_NO", "ORDER_LINE_NO", OrderLineNumber);
            result = Global.App.Execute(this.BusinessContext, request);
            if (result.Success)
            {
                if (result.DataSet.Tables[0].Rows.Count > 0)
                {
                    countLineTransactions = Convert.ToInt32(result.DataSet.Tables[0].Rows[0][0]);
                }
            }
            return countLineTransactions;
        }

        public override decimal LineBalanceAmount
        {
            get
            {
                // The field is overwritten on every read. In organization-currency display mode
                // the base total is used; otherwise the actual total. Posted payments and
                // WriteOffAmount are then added to it.
                if (OrderMaster.AmountDisplayMode == TIMSS.Enumerations.OrderInfo.CurrencyToDisplay.OrgCurrency)
                {
                    _LineBalanceAmount = this.BaseTotalAmount +
                    this.LinePaymentsAmount + WriteOffAmount;
                }
                else
                {
                    _LineBalanceAmount = this.ActualTotalAmount + this.LinePaymentsAmount + WriteOffAmount;
                }

                return _LineBalanceAmount;
            }
        }

        public override decimal LinePaymentsAmount
        {
            get
            {
                return ComputeLinePaymentsAmount(OrderLineNumber);
            }
        }

        /// <summary>
        /// The parameter hides the property of the same name, so any line number can be totalled.
        /// Only posted type "1", "2" or "3" transactions count, type "9" is excluded, and the sum
        /// is not negated, unlike PaidAmount. Base or actual amounts are used to follow the order's
        /// display mode.
        /// </summary>
        public virtual decimal ComputeLinePaymentsAmount(int OrderLineNumber)
        {
            decimal payments = 0;
            foreach (Milerel.API.Generated.AccountingInfo.ARTransaction transaction in this.OrderMaster.Transactions.Expand())
            {
                if (TIMSS.Common.Utilities.StringInArr(transaction.TransactionTypeCode, new string[] { "1", "2", "3" })
                    && transaction.PostedFlag && transaction.OrderLineNumber == OrderLineNumber)
                {
                    if (OrderMaster.AmountDisplayMode == TIMSS.Enumerations.OrderInfo.CurrencyToDisplay.OrgCurrency)
                    {
                        payments += transaction.BaseAmount;
                    }
                    else
                    {
                        payments += transaction.ActualAmount;
                    }
                }
            }
            return payments;
        }

        public override decimal DeferredAmount
        {
            get
            {
                decimal withdrawn = 0;
                decimal deferred = 0;
                decimal deferredAmount = 0;
                List<Milerel.API.Generated.AccountingInfo.ARTransaction> lineTrans =
                  this.OrderMaster.Transactions.FindAll(x => x.OrderLineNumber == OrderLineNumber);

                foreach (Milerel.API.Generated.AccountingInfo.ARTransaction transaction in lineTrans)
                {
                    // Type "6" transactions count as deferred only while they are new objects.
                    // Type "9" without a receipt number counts as withdrawn, and its total is
                    // negated below. For example, a new type "6" of 40 and a type "9" of 15 with
                    // receipt 0 give -15 + 40 = 25.
                    if (transaction.IsNewObjectFlag && TIMSS.Common.Utilities.StringsEqual(transaction.TransactionTypeCode, "6"))
                    {
                        deferred += transaction.ActualAmount;
                    }
                    if (TIMSS.Common.Utilities.StringsEqual(transaction.TransactionTypeCode, "9") && transaction.ReceiptNumber == 0)
                    {
                        withdrawn += transaction.ActualAmount;
                    }
                }
                withdrawn = withdrawn * -1;
                deferredAmount = withdrawn + deferred;
                return deferredAmount;
            }
        }


        public override decimal ActualTotalRefundAmount
        {
            get
            {
                // Adds the actual amounts of this line's type "2" transactions as stored, without
                // a sign change; the base variant below sums BaseAmount.
                return (from a in this.OrderMaster.Transactions.Expand().Select(a => (Milerel.API.Generated.AccountingInfo.ARTransaction)a)
                        where TIMSS.Common.Utilities.StringsEqual(a.TransactionTypeCode, "2") &&
                        a.OrderLineNumber.Equals(this.OrderLineNumber)
                        select a.ActualAmount).Sum();
            }
        }

        public override decimal BaseTotalRefundAmount
        {
            get
            {
                return (from a in this.OrderMaster.Transactions.Expand().Select(a => (Milerel.API.Generated.AccountingInfo.ARTransaction)a)
                        where TIMSS.Common.Utilities.StringsEqual(a.TransactionTypeCode, "2") &&
                        a.OrderLineNumber.Equals(this.OrderLineNumber)
                        select a.BaseAmount).Sum();
            }
        }

        /// <summary>
        /// Last Payment Schedule End Date
        /// </summary>
        public virtual DateTime ScheduleEndDate
        {
            get
            {
                return _ScheduleEndDate;
            }
            set
            {
                _ScheduleEndDate = value;
            }
        }

        public virtual int GetFrequencyInMonths(string Frequency)
        {
            // WEEKLY and FIXEDAMT map to one month, like MONTHLY. Any other code, null included,
            // returns 0.
            switch (Frequency)
            {
                case "MONTHLY":
                case "WEEKLY":
                case "FIXEDAMT":
                    {
                        return 1;
                    }
                case "QUARTERLY":
                    {
                        return 3;
                    }
                case "SEMI_ANNUAL":
                    {
                        return 6;
                    }
                case "YEARLY":
                    {
                        return 12;
                    }
            }
            return 0;
        }
        /// <summary>
        /// Set defaults
        /// </summary>
        public override void SetDefaults()
        {
            // Base defaults are applied first, so these fallbacks fill only codes that are still
            // empty afterwards.
            base.SetDefaults();
            if (PayFrequencyCode.Length == 0)
            {
                PayFrequencyCode = "IMMEDIATE";
            }

            if (AutoPayMethodCode.Length == 0)
            {
                AutoPayMethodCode = "NONE";
            }

        }

        /// <summary>
        /// gets or sets IsPayFrequencyChanged value
        /// </summary>
        public virtual bool IsPayFrequencyChanged
        {
            get
            {
                return _IsPayFrequencyChanged;
            }
            set
            {
                _IsPayFrequencyChanged = value;
            }
        }

        /// <summary>
        /// gets or sets IsPayFrequencySet value 
        /// </summary>
        public virtual bool IsPayFrequencySet
        {
            get { return _IsPayFrequencySet; }
            set { _IsPayFrequencySet = value; }
        }

        public virtual string GetPayFrequencyCode()
        {
            string frequency = string.Empty;
            if (this.RateCodeItem != null)
            {
                // Codes I, INVOICE, ON_INVOICE and the empty code map to IMMEDIATE, and M and
                // MONTHLY map to MONTHLY. Other codes, or a missing rate code item, return an
                // empty string, which SetDefaultPayFrequencyCode treats as "leave unchanged".
                switch (this.RateCodeItem.PayFrequencyCode)
                {
                    case "I":
                    case "INVOICE":
                    case "ON_INVOICE":
                    case "":
                        {
                            frequency = "IMMEDIATE";
                            break;
                        }
                    case "M":
                    case "MONTHLY":
                        {
                            frequency = "MONTHLY";
                            break;
                        }
                }
            }
            return frequency;
        }

        public virtual void SetDefaultPayFrequencyCode()
        {
            string rateCodePayFrequency = string.Empty;

            //If payment frequency is manually set to schedule or has existing payment schedule, do not override.
            if (TIMSS.Common.Utilities.StringInArr(this.PayFrequencyCode, new string[] { "SCHEDULE", "MANUAL" }) && this.PaymentSchedules.Count > 0)
                return;

            rateCodePayFrequency = this.GetPayFrequencyCode();
            if(!string.IsNullOrEmpty(rateCodePayFrequency))
                this.PayFrequencyCode = rateCodePayFrequency;

            // Pledge lines are always overwritten last: with the rate code item's own code,
            // unmapped, or with the application's default pledge frequency parameter.
            if (TIMSS.Common.Utilities.StringsEqual(this.ProductTypeCode, "PLEDGE"))
            {
                this.PayFrequencyCode = GetPayFrequencyforPledge();
            }
        }

        public virtual string GetPayFrequencyforPledge()
        {
            if (this.RateCodeItem != null && !string.IsNullOrEmpty(this.RateCodeItem.PayFrequencyCode))
            {
                return this.RateCodeItem.PayFrequencyCode;
            }

            return Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetParameterValue <string>("FND", "DEFAULT_PLEDGE_PYMT_FREQUENCY");
        }

        public override void RemovePaymentSchedule()
        {
            decimal unpaidAmount;
            decimal unpaidPercent;
            // Runs the full removal and discards the unpaid totals.
            RemovePaymentSchedule(out unpaidAmount, out unpaidPercent);
        }

        public virtual void RemovePaymentSchedule(out decimal UnpaidAmount, out decimal UnpaidPercentage)
        {
            UnpaidAmount = 0;
            UnpaidPercentage = 0;
            int i = 0;

            // Walks from the last schedule down to index 0, so each RemoveAt never shifts a
            // schedule that has not been visited yet.
            for (i = (this.PaymentSchedules.Expand().Count - 1); i >= 0; i += -1)
            {
                bool removeSchedule = false;
                // When the line total is 0, every schedule is removed and counted, whatever its
                // status.
                if (TIMSS.Common.Utilities.StringInArr(this.PaymentSchedules[i].PaymentStatusCode, //remove only unpaid schedules
                        new string[] { "PENDING", "WRITE_OFF" }) || ActualTotalAmount == 0)
                {
                    // Only PENDING and WRITE_OFF schedules, or all schedules when the total is 0,
                    // add to the returned unpaid amount and percentage. For example, two pending
                    // schedules of 25 and 30 percent return 55.
                    UnpaidAmount = UnpaidAmount + this.PaymentSchedules[i].ActualDueAmount;
                    UnpaidPercentage = UnpaidPercentage + this.PaymentSchedules[i].PercentageDue;
                    removeSchedule = true;

                    // The flag is set once and never cleared here, so it records that at least one
                    // unpaid schedule was removed from this line.
                    if (!_UnPaidScheduleDeleted)
                        _UnPaidScheduleDeleted = true;
                }
                else if(this.PaymentSchedules[i].IsNewObjectFlag) 
                {
                    removeSchedule = true;
                }

                if (removeSchedule)
                    this.PaymentSchedules.RemoveAt(i);
            }
        }
       
        /// <summary>
        /// Property to set from bapi to force the schedules (Populate data tier placeholder for existing payment schedule which are write off or pendings).
        /// </summary>
        public virtual bool IsScheduleForced
        {
            get { return _IsScheduleForced; }
            set { _IsScheduleForced = value; }
        }
        #endregion

    }
}
