/*
 * Manages an order's free-shipping qualification, order-level and line-level coupons, line
 * deletion with its rate-structure rollback, and the reversal of accounts-receivable write-offs
 * and journals. Coupon code set on the order is pushed to every line, and clearing a free-shipping
 * coupon undoes that line's free shipping. Deleting a line first passes package, payment,
 * shipment, invoice and cancellation checks. After it is removed, the order's qualified rate
 * structures are rebuilt or rolled back and the per-line structures are reset to match. The
 * reversal methods copy each matching transaction and its details into a new transaction with
 * negated amounts and zeroed GL numbers.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using TIMSS.Common;
using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Generated.SubscriptionInfo;
using Milerel.Logging;
using System.IO.Compression;
using Milerel.API.Generated.GlobalDataCacheInfo;
using TIMSS.Client.Implementation;


namespace Milerel.API.Base.OrderInfo
{
    public partial class OrderMaster : Milerel.API.Generated.OrderInfo.OrderMaster
    {
        #region FreeShipping

        #region FreeShipping Coupon

        /// <summary>
        /// Promotes an order-scope coupon on an inventory line to an order-wide free-shipping
        /// qualification. If several lines qualify and are accepted, the last one processed sets
        /// CouponFreeShippingId and CouponCode.
        /// </summary>
        protected virtual void SetQualifiedFreeShippingCouponFromDetail()
        {
            foreach (BusinessObject detailObject in (List<BusinessObject>)this.Details)
            {
                Generated.OrderInfo.OrderDetail oDetail = (Generated.OrderInfo.OrderDetail)detailObject;
                // A line counts only if it is INV, has a loaded coupon whose scope rule is ORDER,
                // and that coupon is flagged for free shipping with a non-empty FreeShippingId.
                if (oDetail.Subsystem == "INV" &&
                    oDetail.CouponCode.Length > 0 && oDetail.Coupon != null &&
                    Utilities.StringsEqual(oDetail.Coupon.OrderScopeRuleCode,"ORDER") &&
                    oDetail.Coupon.QualifiesForFreeShippingFlag && !string.IsNullOrEmpty(oDetail.Coupon.FreeShippingId) )
                {
                    if(SetFreeShippingQualifications("COUPON",oDetail.Coupon.FreeShippingId))
                    {
                        this.CouponFreeShippingId = oDetail.Coupon.FreeShippingId;
                        // The line's own qualification comes from its ship-via code, so a line
                        // with a non-qualifying ship method stays unqualified even when the coupon
                        // is accepted.
                        oDetail.LineQualifiedForFreeShipping = oDetail.IsFreeShipViaCode();
                        this.CouponCode = oDetail.Coupon.CouponCode;
                    }
                }

            }
            
        }

        #endregion

        #region Expired Free Shipping

        /// <summary>
        /// Returns true when the free-shipping id already on the order no longer applies on the
        /// order date. Coupon and market-code qualifications check that id's own validity window.
        /// Any other qualification type checks whether that id is still the general default.
        /// </summary>
        protected virtual bool IsExpiredShippingId(string ExistingFreeShippingId)
        {
            CachedOrderFreeShipping oOrderFreeShipping = null;
            bool returnValue = false;

            if(this.FreeShippingQualificationType=="COUPON" || 
                this.FreeShippingQualificationType == "MARKET_CODE")
            {
                oOrderFreeShipping = CachedOrderFreeShipping.GetCachedData(this.BusinessContext, ExistingFreeShippingId, this.OrganizationId, this.OrganizationUnitId);

                // Not expired only when the cached record exists, starts on or before OrderDate,
                // and either has no end date (ValidToDate == MinValue) or ends on or after
                // OrderDate. For example, a record valid from a week before the order with no end
                // date gives false.
                returnValue=((oOrderFreeShipping != null && oOrderFreeShipping.ValidFromDate <= this.OrderDate) &&
                                ((oOrderFreeShipping.ValidToDate == DateTime.MinValue) || oOrderFreeShipping.ValidToDate >= this.OrderDate)) ? false : true;

            }
            else
            {
                // The general default is the first cached record that is neither market-code-only
                // nor coupon-only.
                oOrderFreeShipping = CachedOrderFreeShipping.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId)
                                                                           .FirstOrDefault(o => !o.MarketCodeOnlyFlag && !o.CouponOnlyFlag);
               
                // Expired when there is no general default or the default now has a different id
                // from the one on the order.
                returnValue = (oOrderFreeShipping == null || oOrderFreeShipping.FreeShippingId != ExistingFreeShippingId) ? true : false;
            }

            return returnValue;

        }

        /// <summary>
        /// Re-evaluates an order-level free-shipping id against the current order for one line. The
        /// line gets free-shipping amounts if the criteria still hold, or the normal shipping
        /// charge if they do not.
        /// </summary>
        protected virtual void CalculateUsingExpiredShippingId(Generated.OrderInfo.OrderDetail oDetail, ShippingCharge oShipping)
        {
            Generated.OrderInfo.OrderFreeShippings oOrderFreeShippings = null;
            oOrderFreeShippings = (Generated.OrderInfo.OrderFreeShippings)this.GetCollection(NamespaceEnum.OrderInfo, "OrderFreeShippings");

            oOrderFreeShippings.Fill(this.FreeShippingID, this.OrganizationId, this.OrganizationUnitId);

            CachedOrderFreeShipping oOrderFreeShipping = CachedOrderFreeShipping.GetCachedData(this.BusinessContext, this.FreeShippingID, this.OrganizationId, this.OrganizationUnitId);
                                                       
            if (oOrderFreeShipping != null)
            {
                //If criteria meet then set Free Shipping amounts at line level else set the Shipping amounts
                if (this.FreeShippingQualificationCriteriaMet(oOrderFreeShipping, true))
                {
                    this.SetFreeShippingAmounts(oDetail, oShipping, this.FreeShippingQualificationType, this.FreeShippingID);
                }
                else
                {
                    // Criteria not met: the line takes the full base and actual shipping from the
                    // charge. Free-shipping amounts are cleared, and the calculated ship amounts
                    // are set equal to the charged ones.
                    oDetail.BaseShipAmount = oShipping.BaseShippingAmount;
                    oDetail.ActualShipAmount = oShipping.ActualShippingAmount;
                    this.ResetFreeShippingAmounts(oDetail);
                    oDetail.BaseCalculatedShipAmount = oDetail.BaseShipAmount;
                    oDetail.ActualCalculatedShipAmount = oDetail.ActualShipAmount;
                }
            }
        }

        #endregion

        #region Product Level Coupon

        /// <summary>
        /// Recomputes coupon discounts line by line. Only valid lines that carry a coupon code are
        /// touched, and any other line keeps its current amounts.
        /// </summary>
        public override void CalculateCouponAmountForOrder()
        {
            int i = 0;
            Generated.OrderInfo.OrderDetail oDetail = null;

            for (i = 0; i <= this.Details.Count - 1; i++)
            {
                oDetail = this.Details[i];
                if (oDetail.IsLineValid && oDetail.CouponCode.Length > 0)
                {
                    oDetail.ApplyCouponAmount();
                }
            }
        }

        #endregion

        #region Order Level Coupon

        /// <summary>
        /// Applies the coupon already used at order scope to newly added lines. DetailLines holds
        /// order line numbers as values that Convert.ToInt32 can read.
        /// </summary>
        protected virtual void ApplyOrderLevelCouponToDetails(ArrayList DetailLines)
        {

            string strOrderLevelCode = null;
            Generated.OrderInfo.OrderDetail oDetail = null;

            strOrderLevelCode = GetExisitingOrderLevelCoupon();

            // GetExisitingOrderLevelCoupon returns an empty string rather than null when no
            // order-scope coupon exists, so the Length test is enough to skip the whole loop.
            if (strOrderLevelCode.Length > 0)
            {
                // Coupon validation messages are suppressed while the coupon is re-applied line by
                // line, then switched back on after the loop.
                this.SupressCouponValidationMsg = true;
                for (int i = 0; i <= DetailLines.Count - 1; i++)
                {
                    // Expand() makes sure the detail collection is loaded before searching by line
                    // number.
                    oDetail = this.Details.Expand().Find(od => od.OrderLineNumber == Convert.ToInt32(DetailLines[i]));
                    oDetail.ApplyCouponCode(strOrderLevelCode);
                }
                this.SupressCouponValidationMsg = false;
            }
        }

        /// <summary>
        /// Returns the coupon code of the first line whose loaded coupon has the ORDER scope rule,
        /// or an empty string if none does.
        /// </summary>
        protected virtual string GetExisitingOrderLevelCoupon()
        {
            foreach (BusinessObject detailObject in (List<BusinessObject>)this.Details)
            {
                Generated.OrderInfo.OrderDetail oDetail = (Generated.OrderInfo.OrderDetail)detailObject;
                if (oDetail.CouponCode.Length > 0 && oDetail.Coupon != null)
                {
                    if (Utilities.StringsEqual(oDetail.Coupon.OrderScopeRuleCode, "ORDER"))
                    {
                        return oDetail.CouponCode;
                    }
                }
                
            }

            return "";
        }

        #endregion

        /// <summary>
        /// Sets the order coupon and pushes it to each line whose code differs; an empty code
        /// removes coupons from the lines. The code held before the change is kept so its free
        /// shipping can be undone. Returns true in every path.
        /// </summary>
        public override bool SetCouponCode(string pCouponCode)
        {
            string strCurrentCouponCode = this.CouponCode;
            this.CouponCode = pCouponCode;
            
            foreach (BusinessObject detailObject in (List<BusinessObject>)this.Details)
            {
                Generated.OrderInfo.OrderDetail oDetail = (Generated.OrderInfo.OrderDetail)detailObject;
                if (!(oDetail.CouponCode == this.CouponCode))
                    oDetail.ApplyCouponCode(this.CouponCode);
            }
            // Only clearing the coupon undoes free shipping, and only when the order's free
            // shipping came from a coupon qualification.
            if (this.CouponCode.Length == 0 && this.FreeShippingID.Length > 0 &&
                this.FreeShippingQualificationType == "COUPON")
            {
                this.UndoFreeShippingCouponForDetails(strCurrentCouponCode);
            }

            // Flags the order so totals are recalculated after the coupon change.
            OrderCalculationsRequired = true;

            return true;
        }


        /// <summary>
        /// Deletes a line together with its related lines. Returns false, with an
        /// ORD_INVALID_ORDER_DETAIL_DELETE_ISSUE issue and DeteleMessageRaised set, when a rule
        /// blocks the delete. It then rolls the order's rate structure back or refreshes it if the
        /// deleted line had qualified the order for a better price.
        /// </summary>
        public override bool Delete(int OrderLineNumber)
        {

            string strRelatedLineNos = null;
            string[] LineNosForDelete = null;
            int i = 0;
            int intLineNumber = 0;
            bool blnRefreshProductQualifiedStructure = false;
            bool blnApplyStructureOnDelete = false;


            bool blnHasShipLocation = true;
            string deletedDetailShipMasterCustomerId = string.Empty;
            int deletedDetailShipSubCustomerId = 0;
            string orderDeteailProductIdQualificationMode = string.Empty;
            string strRateStructure = string.Empty;
            string productRateStructure = string.Empty;

            // Searched through Expand() so the detail collection is loaded. The code after this
            // point assumes the line number exists.
            Generated.OrderInfo.OrderDetail oLineToDelete = this.Details.Expand().Find(o => o.OrderLineNumber == OrderLineNumber);

            //remove any previous validation issue related to orderdetailissue deletion
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_ORDER_DETAIL_DELETE_ISSUE", this, null));

            //To Prevent Orphaning of Header CAC Lines

            if (oLineToDelete.Product != null && oLineToDelete.Product.ProductTypeCode == "CAC" && !oLineToDelete.IsMarkedForDelete)
            {
                // A CAC line not already marked for delete is refused outright, because removing
                // it would leave the linked associate lines without their header.
                this.ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_ORDER_DETAIL_DELETE_ISSUE", this, null,
                                                         "This Consolidated Associate Class product is linked to the named associates of this membership." +
                                                         "It cannot be deleted."));
                DeteleMessageRaised = true;
                return false;
            }

            //For Checking is Package fixed product or not
            if (oLineToDelete.PackageProductId > 0)
            {
                // The parent of a package component is the line whose number equals the
                // component's RelatedLineNumber.
                Generated.OrderInfo.OrderDetail orderDetail = Details.Find(a => a.OrderLineNumber == oLineToDelete.RelatedLineNumber);
                // A component below the top level of a FIXED package line cannot be removed on its
                // own.
                if (orderDetail != null && oLineToDelete.LineLevel > 1 && orderDetail.Subsystem == "PCK" && orderDetail.ProductTypeCode == "P" && orderDetail.Product.PackageSelectionTypeCode == "FIXED")
                {
                    this.ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_ORDER_DETAIL_DELETE_ISSUE", this, null,
                                                                 "Fixed package component product " + oLineToDelete.ProductCode + " cannot be deleted."));
                    DeteleMessageRaised = true;
                    return false;
                }

                // The package product is also looked up directly by PackageProductId. This catches
                // fixed-package components whose parent line is missing or is not itself the
                // package line.
                Products product = (Products)this.GetCollection(NamespaceEnum.ProductInfo, "Products");
                product.Filter.Add("ProductId", Convert.ToString(oLineToDelete.PackageProductId));
                product.Fill();
                //Subsystem check lets the user delete the promotion line.
                if ((orderDetail == null || !Utilities.StringsEqual(orderDetail.Subsystem, "MTG")) && product.Count > 0 && product[0] != null && product[0].Subsystem == "PCK" && product[0].ProductTypeCode == "P" && product[0].PackageSelectionTypeCode == "FIXED")
                {
                    this.ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_ORDER_DETAIL_DELETE_ISSUE", this, null,
                                                                "Fixed package component product " + oLineToDelete.ProductCode + " cannot be deleted."));
                    DeteleMessageRaised = true;
                    return false;
                }
            }

            // Both values are captured before any line is removed, while the line and the order
            // currency lock still reflect the state before the delete.
            this._IsProformaINVLineDeletedAndNeedsFarTxnUpdate = oLineToDelete.IsDistributedShipChargesNeedProcessing;

            this._LockedCurrencyBeforeDelete = this.LockedCurrency();
            
            // An empty list of related line numbers ends the call with success and nothing
            // removed.
            strRelatedLineNos = GetRelatedLineNos(OrderLineNumber);
            if (strRelatedLineNos.Length == 0)
                return true;


            // Without any ship or bill customer, the ship-customer match below is skipped and any
            // product-qualified structure may be rolled back.
            if ((this.ShipMasterCustomerId.Length == 0 && this.BillMasterCustomerId.Length == 0))
            {
                blnHasShipLocation = false;
            }


            if (this.CanDeleteLines(strRelatedLineNos) == true)
            {
                LineNosForDelete = strRelatedLineNos.Split(',');
                // Related lines are removed from the end of the comma-separated list backwards.
                // The rate-structure values captured below come from the last better-priced line
                // processed.
                for (i = LineNosForDelete.Length - 1; i >= 0; i += -1)
                {

                    oLineToDelete = this.Details.Find(o => o.OrderLineNumber == Convert.ToInt32(LineNosForDelete[i]));

                    // If the product line is qualified for a better price and may reset order rate structure
                    // then add additional checks to verify if the reset is needed
                    if (oLineToDelete.IsProductQualifiedForBetterPrice)
                    {
                        productRateStructure = this.RateStructure;
                        strRateStructure = this.RateStucturePriorToProductQualification;
                        deletedDetailShipMasterCustomerId = oLineToDelete.ShipMasterCustomerId;
                        deletedDetailShipSubCustomerId = oLineToDelete.ShipSubCustomerId;
                        orderDeteailProductIdQualificationMode = oLineToDelete.RateStructureQualificationMode;

                        // Roll back the order structure only when it differs from the
                        // pre-qualification structure and its sort priority differs. The deleted
                        // line must also belong to the order's ship customer, qualify in BILL
                        // mode, or the order must have no customer. Otherwise only the lines are
                        // refreshed.
                        if (!Utilities.StringsEqual(this.RateStructure,this.RateStucturePriorToProductQualification) &&
                            (!blnHasShipLocation ||
                                ((oLineToDelete.ShipMasterCustomerId == this.ShipMasterCustomerId &&
                                 oLineToDelete.ShipSubCustomerId == this.ShipSubCustomerId) ||
                                 Utilities.StringsEqual(orderDeteailProductIdQualificationMode, "BILL"))) &&
                            this.SortPriority(this.RateStructure)!=this.SortPriority(this.RateStucturePriorToProductQualification))
                        {
                            blnApplyStructureOnDelete = true;
                        }
                        else
                        {
                            blnRefreshProductQualifiedStructure = true;
                        }
                    }
                    // Child objects of the line are deleted before the line itself is removed.
                    oLineToDelete.DeleteDetailChildren();
                    intLineNumber = oLineToDelete.OrderLineNumber;

                    // Scans from the end and removes only the first match, so one detail is
                    // removed per listed line number.
                    for (int detailIndex = this.Details.Count - 1; detailIndex >= 0; detailIndex = detailIndex + (-1))
                    {
                        if (intLineNumber == this.Details[detailIndex]
                            .OrderLineNumber)
                        {
                            this.Details.RemoveAt(detailIndex);
                            break;
                        }
                    }
                }
            }
            else
            {
                DeteleMessageRaised = true;
                return false;
            }

            // Qualifications are rebuilt from the customers only when no rollback is applied. When
            // rolling back, the existing list is kept and just the product-qualified entry is
            // removed.
            if (!blnApplyStructureOnDelete)
            {
                RefreshQualifications();
            }
            
            if (blnApplyStructureOnDelete)
            {

                // Rollback: the product-qualified structure leaves the qualified list, the order
                // returns to its pre-qualification structure, and the product-qualified marker is
                // cleared.
                this.RemoveProductQualifiedStructureForCustomer(this.RateStructure);
                this.RateStructure = this.RateStucturePriorToProductQualification;
                this.ProductQualifiedRateStructure = "";
                blnRefreshProductQualifiedStructure = true;

            }

            if (blnRefreshProductQualifiedStructure)
            {
                // Lines whose structure outranks the pre-qualification structure and was
                // originally the order's structure before the delete are reset to the
                // pre-qualification structure.
                ResetRateStructureOnDelete(strRateStructure, deletedDetailShipMasterCustomerId, deletedDetailShipSubCustomerId, orderDeteailProductIdQualificationMode,productRateStructure);
            }

            // A newly added order stays Added; only an unchanged order is moved to Modified so the
            // removal is saved.
            if (this.ObjectState != BusinessObjectState.Added && this.ObjectState != BusinessObjectState.Modified)
            {
                this.SetObjectState(BusinessObjectState.Modified);
            }

            this.PreserveData();

            return true;
        }
                      

        /// <summary>
        /// Checks each comma-separated line number in turn and stops at the first rule that fails,
        /// recording one delete issue and returning false. Returns true when every line passes.
        /// </summary>
        protected virtual bool CanDeleteLines(string strLineNosForDelete)
        {
            string[] LineNosToDelete = null;
            int i = 0;

            LineNosToDelete = strLineNosForDelete.Split(',');
            for (i = 0; i <= LineNosToDelete.Length - 1; i++)
            {
                Generated.OrderInfo.OrderDetail oLine = this.Details.Expand().Find(o => o.OrderLineNumber == Convert.ToInt32(LineNosToDelete[i]));

                // Any payment applied to the line blocks deletion; the message points to
                // cancelling the line instead.
                if (oLine.PaidAmount > 0)
                {
                    base.ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_ORDER_DETAIL_DELETE_ISSUE",
                                                                    this, null, " You cannot delete a line item that already has a payment applied. You must instead cancel the line item via the Order Summary."));
                    return false;
                }
                // Only lines already saved (Modified or NoChange) are checked for existing
                // financial transactions; newly added lines are not.
                if (((BusinessObject)oLine).ObjectState == BusinessObjectState.Modified || ((BusinessObject)oLine).ObjectState == BusinessObjectState.NoChange)
                {
                    if (IsTransactionExists(oLine.OrderLineNumber))
                    {
                        base.ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_ORDER_DETAIL_DELETE_ISSUE",
                                                                         this, null, "Finanacial transactions exists for " + oLine.ProductCode + " cannot be deleted."));
                        return false;
                    }
                }

                if (Utilities.StringsEqual(oLine.Subsystem, "INV"))
                {
                    // Inventory lines with fulfilment status S that were not added in this session
                    // count as shipped and are kept.
                    if (Utilities.StringsEqual(oLine.FulfillStatusCode, "S") &&
                        ((BusinessObject)oLine).ObjectState != BusinessObjectState.Added)
                    {
                        base.ValidationIssues.Assert(true,
                                                     new IssueBase("ORD_INVALID_ORDER_DETAIL_DELETE_ISSUE", this, null,
                                                                   oLine.ProductCode +
                                                                   " has already been shipped therefore cannot be deleted."));
                        return false;
                    }
                }
                // An invoice number blocks deletion unless the line was added in this session.
                if (oLine.InvoiceNumber.Length != 0 && ((BusinessObject)oLine).ObjectState != BusinessObjectState.Added)
                {
                    base.ValidationIssues.Assert(true,
                                                 new IssueBase("ORD_INVALID_ORDER_DETAIL_DELETE_ISSUE", this, null,
                                                               "Invoiced Product " + oLine.ProductCode +
                                                               " cannot be deleted."));
                    return false;
                }
                // A line counts as cancelled only if its status is C now and was C when loaded, so
                // a line cancelled in this session can still be deleted.
                if (Utilities.StringsEqual(oLine.LineStatusCode, "C") && Utilities.StringsEqual(Convert.ToString(((BusinessObject)oLine).get_GetOriginalPropertyValue("LineStatusCode")), "C"))
                {
                    base.ValidationIssues.Assert(true,
                                                 new IssueBase("ORD_INVALID_ORDER_DETAIL_DELETE_ISSUE", this, null,
                                                               "Cancelled Product " + oLine.ProductCode +
                                                               " cannot be deleted."));
                    return false;
                }
                else // If no issues were found, ensure any existing issues from a previous 
                //deletion attempt are removed.
                {
                    // Each line that passes every rule clears the issue left by an earlier failed
                    // attempt.
                    base.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_ORDER_DETAIL_DELETE_ISSUE", this, null));
                }

            }
            return true;
        }

        /// <summary>
        /// Rebuilds the order's qualified rate-structure list from the ship-to and bill-to
        /// customers as of OrderDate. Empty customer ids and zero sub-ids are used when either
        /// customer is missing. Then it lets a membership line's own list replace the order's list.
        /// </summary>
        protected virtual void RefreshQualifications()
        {
            int i = 0;
            string LineStructure = null;

            this.QualifiedRateStructures = null;
            if (this.ShipToCustomer != null && this.BillToCustomer != null)
            {
                QualifiedRateStructures = OrderRateStructure.HelperObject.GetRateStructuresForCustomer(this.BusinessContext, this.ShipToCustomer.MasterCustomerId, this.ShipToCustomer.SubCustomerId, this.BillToCustomer.MasterCustomerId, this.BillToCustomer.SubCustomerId, this.OrderDate);
            }
            else
            {
                QualifiedRateStructures = OrderRateStructure.HelperObject.GetRateStructuresForCustomer(this.BusinessContext, string.Empty, 0, string.Empty, 0, this.OrderDate);
            }

            for (i = 0; i <= this.Details.Count - 1; i++)
            {

                Generated.OrderInfo.OrderDetail LineDetail = this.Details.Expand()[i];
                if (LineDetail.Subsystem == "MBR")
                {
                    // Membership PK and IC line types and CAC products are skipped, so only
                    // ordinary membership lines can replace the order's list.
                    if (!(Utilities.StringsEqual(LineDetail.LineTypeCode, "PK") || Utilities.StringsEqual(LineDetail.LineTypeCode,"IC") || Utilities.StringsEqual(LineDetail.Product.ProductTypeCode,"CAC")))
                    {
                        if (LineDetail.ShipMasterCustomerId.Length > 0)
                        {
                            ((OrderDetail)(LineDetail)).DetailQualifiedRateStructures = null;
                        }
                        LineStructure = LineDetail.RateStructure;

                        // A lower SortPriority value ranks higher. A line's list is adopted when
                        // it holds more structures than the order's or the line's structure ranks
                        // above the order's.
                        if (LineStructure.Length > 0 && (((OrderDetail)(LineDetail)).DetailQualifiedRateStructures.Count > this.QualifiedRateStructures.Count ||  SortPriority(LineStructure) < SortPriority(this.RateStructure)))
                        {
                            this.QualifiedRateStructures = ((OrderDetail)(LineDetail)).DetailQualifiedRateStructures;
                        }
                    }
                }
            }
        }


        /// <summary>
        /// Removes only the first entry equal to the given structure; later duplicates stay in the
        /// list.
        /// </summary>
        protected virtual void RemoveProductQualifiedStructureForCustomer(string RateStructureToRemove)
        {
            for (var i = 0; i <= QualifiedRateStructures.Count - 1; i ++)
            {
                if (RateStructureToRemove == Convert.ToString(QualifiedRateStructures[i]))
                {
                    QualifiedRateStructures.RemoveAt(i);
                    break;
                }
            }
        }





        /// <summary>
        /// Moves lines back to RateStructureToSet after a delete. A line changes only if its
        /// structure is non-empty, differs from the target and ranks above it. It must also have
        /// been loaded with strStructureBeforeDelete. The line's qualified list is cleared before
        /// the structure is set.
        /// </summary>
        protected virtual void ResetRateStructureOnDelete(string RateStructureToSet, string strShipCustomer, int intShipSubCustomer, string strQualificationMode,string strStructureBeforeDelete)
        {
            for (int i = 0; i <= this.Details.Count - 1; i++)
            {

                OrderDetail LineDetail = (OrderDetail)this.Details[i];
                if (LineDetail.RateStructure.Length > 0 && !Utilities.StringsEqual(LineDetail.RateStructure, RateStructureToSet) && SortPriority(LineDetail.RateStructure) < SortPriority(RateStructureToSet)
                    && Convert.ToString(LineDetail.GetOriginalValue("RateStructure")) == strStructureBeforeDelete)
                    {
                    // In BILL qualification mode every such line is reset; otherwise only lines
                    // shipped to the deleted line's ship customer.
                    if (Utilities.StringsEqual(strQualificationMode, "BILL") || (Utilities.StringsEqual(LineDetail.ShipMasterCustomerId, strShipCustomer) && LineDetail.ShipSubCustomerId == intShipSubCustomer))
                    {
                        LineDetail.DetailQualifiedRateStructures = null;
                        LineDetail.SetRateStructure(RateStructureToSet,true);
                    }
                }
            }
        }

        /// <summary>
        /// Applies a product-qualified structure to the order and its lines when one exists and
        /// differs from the pre-qualification structure. Returns true in every path.
        /// </summary>
        protected virtual bool ApplyQualifiedStructureToOrder()
        {

            bool blnShipLocationNeeded = true;


            if (this.ProductQualifiedRateStructure.Length > 0 &&
                this.RateStucturePriorToProductQualification != this.ProductQualifiedRateStructure)
            {
                // The order takes the product-qualified structure only when it ranks above the
                // current one. The lines are reset in either case.
                if (this.SortPriority(this.ProductQualifiedRateStructure) < this.SortPriority(this.RateStructure))
                {
                    this.RateStructure = this.ProductQualifiedRateStructure;
                }
                this.ResetRateStructureForDetails(this.ShipMasterCustomerId, this.ShipSubCustomerId);
                this.ApplyRateStructureForSubLines();
            }

            return blnShipLocationNeeded;
        }

        /// <summary>
        /// IP and IC lines whose structure did not come from their parent take the parent's
        /// structure, if their product has rates under it.
        /// </summary>
        protected virtual void ApplyRateStructureForSubLines()
        {
            // To assign the structure for the Sub membership lines based on parent;
            // otherwise base structure will be assigned to the sub membership line

            foreach (OrderDetail objDetail in this.Details)
            {
                if (!objDetail.IsParentLineQualifiedStructure() && ((Utilities.StringsEqual(objDetail.LineTypeCode, "IP") || Utilities.StringsEqual(objDetail.LineTypeCode, "IC"))))
                {
                    if (objDetail.IsRateStructureForProductExist(objDetail.ParentDetail.RateStructure))
                    {
                        ChangeDetailQualifiedStructure(objDetail.ParentDetail.RateStructure, objDetail);
                    }
                }
            }
        }

        /// <summary>
        /// For each line qualified through its parent, works through the line's qualified list.
        /// When a better-ranked structure that the product has rates for is found, it is applied
        /// and the search for that line stops.
        /// </summary>
        protected virtual void ResetRateStructureForDetails(string strShipCustomer, int intShipSubCustomer)
        {
            string strLineStructure = string.Empty;
            bool IsNewStructureSelected = false;

            foreach (OrderDetail LineDetail in this.Details)
            {
                if (LineDetail.IsParentLineQualifiedStructure() && (LineDetail.DetailQualifiedRateStructures != null))
                {
                    for (int j = 0; j <= LineDetail.DetailQualifiedRateStructures.Count - 1; j++)
                    {
                        // When the product has rates for the product-qualified structure, that
                        // structure is the candidate on every pass instead of the list entry.
                        if ((!LineDetail.IsRateStructureForProductExist(this.ProductQualifiedRateStructure)))
                        {
                            strLineStructure = (string)LineDetail.DetailQualifiedRateStructures[j];
                        }
                        else
                        {
                            strLineStructure = this.ProductQualifiedRateStructure;
                        }
                        // A candidate the order qualifies for but the line does not yet list is
                        // put at the front of the line's list.
                        if ((this.QualifiedRateStructures.Contains(strLineStructure) == true) && (LineDetail.DetailQualifiedRateStructures.Contains(strLineStructure) != true))
                        {
                            LineDetail.DetailQualifiedRateStructures.Insert(0, strLineStructure);
                        }
                        // The candidate must outrank the line's current non-empty structure.
                        // BILL-mode lines accept it directly; other lines must match the given
                        // ship customer.
                        if ((LineDetail.RateStructure != string.Empty) && (this.SortPriority(strLineStructure) < this.SortPriority(LineDetail.RateStructure)))
                        {
                            if (Utilities.StringsEqual(LineDetail.RateStructureQualificationMode, "BILL"))
                            {
                                if (LineDetail.IsRateStructureForProductExist(strLineStructure))
                                {
                                    ChangeDetailQualifiedStructure(strLineStructure, LineDetail);
                                    break;
                                }
                            }
                            else if (Utilities.StringsEqual(LineDetail.ShipMasterCustomerId, strShipCustomer) && (LineDetail.ShipSubCustomerId == intShipSubCustomer))
                            {
                                if (LineDetail.IsRateStructureForProductExist(strLineStructure))
                                {
                                    ChangeDetailQualifiedStructure(strLineStructure,LineDetail);
                                    break;
                                }
                            }
                        }
                    }
                }

            }
        }

        /// <summary>
        /// Changes a line's rate structure and picks a rate code to match. Nothing changes if both
        /// the line and its parent carry a manual rate override, or if the structure is already the
        /// same.
        /// </summary>
        protected virtual void ChangeDetailQualifiedStructure(string strRateStructure, OrderDetail oDetail)
        {
            if ((oDetail.ManualRateOverrideFlag == false) || ((oDetail.ParentDetail != null) && (oDetail.ParentDetail.ManualRateOverrideFlag == false)))
            {

                if (oDetail.RateStructure != strRateStructure)
                {
                    oDetail.RateStructure = strRateStructure;
                    // Clears the manual override and marks the rate code as changed automatically.
                    oDetail.ManualRateOverrideFlag = false;
                    oDetail.IsRateCodeAutoChanged = true;
                    // A line whose number equals its RelatedLineNumber is a top-level line and
                    // gets the default rate code for the order's structure. The web default is
                    // used when OrderMethodCode is WEB.
                    if (oDetail.OrderLineNumber == oDetail.RelatedLineNumber)
                    {
                        oDetail.SetRateCode(OrderRateStructure.HelperObject.GetDefaultRateCode(this.BusinessContext, oDetail.ProductId, this.RateStructure, this.OrderMethodCode == "WEB"));
                    }
                    else
                    {
                        if (Utilities.StringInArr(oDetail.ParentDetail.Subsystem, new string[] { "MBR", "SUB" }) && Utilities.StringInArr(oDetail.Subsystem, new string[] { "MBR", "SUB" }))
                        {
                            // Membership or subscription lines under a membership or subscription
                            // parent keep their rate code if it is still valid for the new
                            // structure. Other child lines get the default.
                            oDetail.SetRateCode(oDetail.IsRateCodeValidForChangedRateStructure() ? oDetail.RateCode : OrderRateStructure.HelperObject.GetDefaultRateCode(this.BusinessContext, oDetail.ProductId, this.RateStructure, this.OrderMethodCode == "WEB"));
                        }
                        else
                        {
                            oDetail.SetRateCode(OrderRateStructure.HelperObject.GetDefaultRateCode(this.BusinessContext, oDetail.ProductId, this.RateStructure, this.OrderMethodCode == "WEB"));
                        }
                    }
                }
            }

        }

        /// <summary>
        /// Reverses every write-off (type 5, except those with Application CURRWO) and journal
        /// (type J) recorded against the given order line. The count is read once and the loop runs
        /// backwards, so reversal transactions appended during the loop are not visited again.
        /// </summary>
        public override void ReverseExistingWriteOffAndJournal(int OrderLineNumber)
        {
            for (int t = ((List<BusinessObject>)base.Transactions.Expand()).Count - 1; t >= 0; t += -1)
            {
                ARTransaction oTxn = this.Transactions[t];
                if (oTxn != null && oTxn.OrderLineNumber == OrderLineNumber && ((TIMSS.Common.Utilities.StringsEqual(oTxn.TransactionTypeCode, "5") && !TIMSS.Common.Utilities.StringsEqual(oTxn.Application, "CURRWO")) || TIMSS.Common.Utilities.StringsEqual(oTxn.TransactionTypeCode, "J")))
                {
                    AddReverseTransaction(oTxn);
                }
            }
        }

        /// <summary>
        /// Each reversal takes a fresh FAR_TXN_NO number, and every detail row of the source is
        /// copied as a negated detail of the new transaction.
        /// </summary>
        protected virtual void AddReverseTransaction(ARTransaction txn)
        {
            long transactionNumber = Global.App.NextNumber(base.BusinessContext, "FAR_TXN", "FAR_TXN_NO");

            ARTransaction target = this.Transactions.Expand().Add();
            target.ARTransactionNumber = transactionNumber;

            this.PopulateTransactionValues(txn, target);

            foreach (ARTransactionDetail dtl in (List<BusinessObject>)txn.Details.Expand())
            {
                ARTransactionDetail t = target.Details.Expand().Add();
                this.PopulateTransactionDetailValues(dtl, t);
            }
        }

        /// <summary>
        /// Copies the source transaction's identity, customers, currency and organisation onto the
        /// reversal. The amounts are negated, for example 125.00 becomes -125.00. The reversal is
        /// stamped ORD001B with a reversal comment, and its GL transaction number starts at zero.
        /// </summary>
        protected virtual void PopulateTransactionValues(ARTransaction sourceTransaction, ARTransaction targetTransaction)
        {
            targetTransaction.OrderNumber = sourceTransaction.OrderNumber;
            targetTransaction.OrderLineNumber = sourceTransaction.OrderLineNumber;
            targetTransaction.Application = "ORD001B";
            targetTransaction.ProductId = sourceTransaction.ProductId;
            targetTransaction.Subsystem = sourceTransaction.Subsystem;
            targetTransaction.BillMasterCustomerId = sourceTransaction.BillMasterCustomerId;
            targetTransaction.BillSubCustomerId = sourceTransaction.BillSubCustomerId;
            targetTransaction.ShipMasterCustomerId = sourceTransaction.ShipMasterCustomerId;
            targetTransaction.ShipSubCustomerId = sourceTransaction.ShipSubCustomerId;
            // When the open batch is an ADJUSTMENT batch, the reversal is posted into it with the
            // batch date.
            if (targetTransaction.CurrentOpenBatchInfo != null && Utilities.StringsEqual(targetTransaction.CurrentOpenBatchInfo.BatchTypeCode, "ADJUSTMENT"))
            {
                targetTransaction.Batch = targetTransaction.CurrentOpenBatchInfo.BatchId;
                targetTransaction.TransactionDate = targetTransaction.CurrentOpenBatchInfo.BatchDate;
            }
            else
            {
                // Otherwise the later of today's server date and the source transaction date is
                // used, so a reversal is never dated before its source.
                if (Global.App.ServerDateTime.Date < sourceTransaction.TransactionDate)
                    targetTransaction.TransactionDate = sourceTransaction.TransactionDate;
                else
                    targetTransaction.TransactionDate = Global.App.ServerDateTime.Date;

            }
            targetTransaction.ActualCurrencyCode = sourceTransaction.ActualCurrencyCode;
            targetTransaction.ActualAmount = sourceTransaction.ActualAmount * -1;
            targetTransaction.BaseAmount = sourceTransaction.BaseAmount * -1;
            targetTransaction.Xrate = sourceTransaction.Xrate;
            targetTransaction.XrateDate = sourceTransaction.XrateDate;
            targetTransaction.OrganizationId = sourceTransaction.OrganizationId;
            targetTransaction.OrganizationUnitId = sourceTransaction.OrganizationUnitId;
            targetTransaction.Comments = "Reversed - FAR Write Offs";
            targetTransaction.TransactionTypeCode = sourceTransaction.TransactionTypeCode;
            targetTransaction.PostedFlag = sourceTransaction.PostedFlag;
            targetTransaction.GLTransactionNumber = 0;

            if (sourceTransaction.InvoiceNumber.Length != 0)
                targetTransaction.InvoiceNumber = sourceTransaction.InvoiceNumber;

            // A source invoice date of DateTime.MinValue means no date, and it is written as a
            // database null rather than as that minimum value.
            if (sourceTransaction.InvoiceDate == DateTime.MinValue)
                targetTransaction.SourceRow["invoice_date"] = DBNull.Value;
            else
                targetTransaction.InvoiceDate = sourceTransaction.InvoiceDate;
        }

        /// <summary>
        /// Copies one transaction detail as a reversal with the base amount negated. Intercompany
        /// and consolidated GL transaction numbers are reset to zero while their rates and
        /// currencies are kept.
        /// </summary>
        protected virtual void PopulateTransactionDetailValues(ARTransactionDetail sourceTransactionDetail, ARTransactionDetail targetTransactionDetail)
        {
            targetTransactionDetail.BaseAmount = sourceTransactionDetail.BaseAmount * -1;
            targetTransactionDetail.IntercompanyGLTransactionNumber = 0;
            targetTransactionDetail.IntercompanyGLXrate = sourceTransactionDetail.IntercompanyGLXrate;
            targetTransactionDetail.ConsolidatedGLTransactionNumber = 0;
            targetTransactionDetail.ConsolidatedGLXrate = sourceTransactionDetail.ConsolidatedGLXrate;
            targetTransactionDetail.IntercompanyGLCurrency = sourceTransactionDetail.IntercompanyGLCurrency;
            targetTransactionDetail.ConsolidatedGLCurrency = sourceTransactionDetail.ConsolidatedGLCurrency;

            // Empty intercompany or consolidated currencies are stored as database nulls.
            if (String.IsNullOrEmpty(targetTransactionDetail.IntercompanyGLCurrency))
            {
                targetTransactionDetail.SourceRow["intercompany_gl_currency"] = DBNull.Value;
            }
            if (String.IsNullOrEmpty(targetTransactionDetail.ConsolidatedGLCurrency))
            {
                targetTransactionDetail.SourceRow["consolidated_gl_currency"] = DBNull.Value;
            }

            targetTransactionDetail.OrganizationId = sourceTransactionDetail.OrganizationId;
            targetTransactionDetail.CompanyNumber = sourceTransactionDetail.CompanyNumber;
            targetTransactionDetail.Account = sourceTransactionDetail.Account;
            targetTransactionDetail.OrderNumber = sourceTransactionDetail.OrderNumber;
            targetTransactionDetail.OrderLineNumber = sourceTransactionDetail.OrderLineNumber;
            targetTransactionDetail.TransactionFunctionCode = sourceTransactionDetail.TransactionFunctionCode;


        }

        /// <summary>
        /// True only when every detail row has the same company number. An empty collection has
        /// zero distinct values and gives false.
        /// </summary>
        protected virtual bool HasSingleCompanyNumber(ARTransactionDetails arTransactionDetails)
        {
            var distinctCompanyCount = arTransactionDetails.Select(a => ((ARTransactionDetail)a).CompanyNumber).Distinct().Count();
            return distinctCompanyCount == 1;
        }
        #endregion FreeSHipping
    }
	
}
