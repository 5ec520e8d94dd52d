/*
 * Works out rate structures, pricing, currency and quantity rules for one order line and reports
 * problems as validation issues on the line. Rate structures the customer qualifies for are taken
 * from the order master's list or fetched from the rate-structure helper, and PriceItem tries them
 * against the line's rate code and currency. Quantity and currency changes go through a setter,
 * then a validator, then the checks in IsQuantityChangeValid, which branch on subsystem, product
 * type, object state, line status and fulfillment status. Each check removes its own issue key
 * before it re-checks, so an unresolved problem is raised again on each pass instead of piling up.
 */
using System;
using System.Collections;
using System.Linq;
using Milerel.API.Generated;

namespace Milerel.API.Base.OrderInfo
{
    /// <summary>An order detail is also known as an order line</summary>
	public partial class OrderDetail : Milerel.API.Generated.OrderInfo.OrderDetail
    {
        #region "Reserved Code For Order Detail - Please do not remove or change this code"
        
/// <summary>
/// Returns the SortOrder of the named rate structure from the cached rate-structure data for this
/// line's organization and organization unit.
/// </summary>
protected virtual int SortPriority(string strRateStructure) 
{
    return Milerel.API.Generated.GlobalDataCacheInfo.CachedRateStructure.GetCachedData(this.BusinessContext, this.OrganizationId, this.OrganizationUnitId, strRateStructure).SortOrder;
}

        
/// <summary>
/// Walks DetailQualifiedRateStructures in list order and sets RateStructure to the first entry for
/// which IsRateStructureForProductExist is true. If the list is null or no entry matches,
/// RateStructure keeps its current value.
/// </summary>
protected virtual void SetAvailableRateStructureForLine() 
{
    string rateStructure = null;
    var index = 0;
    if (this.DetailQualifiedRateStructures != null)
    {
        // The loop stops at the first match, so the list order decides which structure wins. With
        // ["MEMBER", "LIST"], where only LIST passes the product check, RateStructure becomes
        // "LIST".
        for (index = 0; index <= this.DetailQualifiedRateStructures.Count - 1; index++)
        {
            rateStructure = this.DetailQualifiedRateStructures[index].ToString();
            if (this.IsRateStructureForProductExist(rateStructure))
            {
                this.RateStructure = rateStructure;
                break;
            }
        }
    }
}

        
/// <summary>
/// Fills _DetailQualifiedRateStructures and sets _QualifiedRateStructure to the first entry of that
/// list.
/// </summary>
public override void SetQualifiedRateStructuresForCustomer()
{
    // The order master's list is reused only when the line ships to the same master and sub
    // customer as the order, that list already holds the line's rate structure, and the subsystem
    // is not MBR. In every other case the list is fetched again for this line's ship-to and
    // bill-to customers.
    if (TIMSS.Common.Utilities.StringsEqual(this.ShipMasterCustomerId, this.OrderMaster.ShipMasterCustomerId) && 
        this.ShipSubCustomerId == this.OrderMaster.ShipSubCustomerId && 
        ((OrderMaster)this.OrderMaster).QualifiedRateStructures != null && 
        ((OrderMaster)this.OrderMaster).QualifiedRateStructures.Contains(this.RateStructure) && 
        this.Subsystem != "MBR")
    {
        _DetailQualifiedRateStructures = ((OrderMaster)this.OrderMaster).QualifiedRateStructures;
    }
    else
    {
        // The helper is given real customer IDs only when both the ship customer and the order's
        // bill-to customer are loaded.
        if (this.ShipCustomer != null && this.OrderMaster.BillToCustomer != null)
        {
            _DetailQualifiedRateStructures = OrderInfo.OrderRateStructure.HelperObject.GetRateStructuresForCustomer(this.BusinessContext, this.ShipCustomer.MasterCustomerId, this.ShipCustomer.SubCustomerId, this.OrderMaster.BillToCustomer.MasterCustomerId, this.OrderMaster.BillToCustomer.SubCustomerId, this.OrderDate, this.RateStructure, this.ParentProduct, this.ProductCode);
        }
        else
        {
            // If either customer is missing, empty IDs and sub IDs of 0 are passed, so the lookup
            // relies on the date, rate structure, parent product and product code.
            _DetailQualifiedRateStructures = OrderInfo.OrderRateStructure.HelperObject.GetRateStructuresForCustomer(this.BusinessContext, string.Empty, 0, string.Empty, 0, this.OrderDate, this.RateStructure, this.ParentProduct, this.ProductCode);
        }
    }
    // The first entry of the list is taken as the line's qualified rate structure.
    _QualifiedRateStructure = _DetailQualifiedRateStructures[0].ToString();
}

        
/// <summary>
/// Returns true when prevRateStructure differs from the line's structure and has a lower sort
/// order. The LineNumber argument is not read.
/// </summary>
public virtual bool IsBetterStructureAlreadyAssignedToLine(int LineNumber, string prevRateStructure) 
{
    if (!TIMSS.Common.Utilities.StringsEqual(this.RateStructure, prevRateStructure))
    {
        // A lower sort order counts as better. For example, previous order 1 and current order 3
        // gives true. Equal orders, or a previous order of 5 against a current 3, give false.
        if (OrderInfo.OrderRateStructure.HelperObject.GetRateStructureSortOrder(this.BusinessContext, prevRateStructure) < OrderInfo.OrderRateStructure.HelperObject.GetRateStructureSortOrder(this.BusinessContext, this.RateStructure))
        {
            return true;
        }
    }
    return false;
}

        
/// <summary>
/// Decides whether a short payment may be accepted on this line. For orders not entered on the web
/// it asks through a validation issue; for web component lines it may allow it silently. It returns
/// false when neither branch grants the override.
/// </summary>
protected virtual bool IsOverrideShortPayRestrictions(bool IsMasterChange) 
{
    bool returnValue = false;
    string strKey = null;
    // This branch is skipped once IsShortPayOverriden is true, so a line that was already
    // overridden falls through and returns false.
    if (TIMSS.Common.Utilities.StringsEqual(this.OrderMaster.OrderMethodCode, "WEB") == false && this.IsShortPayOverriden == false)
    {
        if (!IsMasterChange)
        {
            // The issue key ties this prompt to this particular line.
            strKey = Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_OVERRIDE_SHORT_PAY_ISSUE", this);
            // Skip the override warning if the shortpay process is set to 'Adjust' 
            if (this.RateCodeItem == null || (TIMSS.Common.Utilities.StringsEqual(this.RateCodeItem.ShortPayProcCode, "ADJUST") == false))
            {
                // The issue is raised only if it is not already pending, so a response already
                // given is not wiped out by a new issue.
                if ((this.ValidationIssues.Contains(strKey) == false))
                {
                    this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("ORD_OVERRIDE_SHORT_PAY_ISSUE", this, null, new string[]{this.ProductName(), this.OrderLineNumber.ToString()}));
                }
                // The override stays off until a Yes response is found below.
                returnValue = false;
                IsShortPayOverriden = false;
                // A Yes response sets the override flag and removes the issue, so later calls skip
                // this whole branch.
                if (this.ValidationIssues[strKey].Responded)
                {
                    if (this.ValidationIssues[strKey].Response.StandardResponseValue == Milerel.API.Core.Validation.StandardResponseEnum.Yes)
                    {
                        returnValue = true;
                        IsShortPayOverriden = true;
                        this.ValidationIssues.Remove(strKey);
                    }
                    else
                    {
                        //if user respond no to the followup on the issue. remove the issue so that system ask next time.
                        this.ValidationIssues[strKey].Responses.ResetResponded();
                    }
                }
            }
            else
            {
                // With the ADJUST short-pay process no prompt is needed. Any pending prompt is
                // removed and the override is granted.
                if ((this.ValidationIssues.Contains(strKey) == true))
                {
                    this.ValidationIssues.Remove(strKey);
                }
                returnValue = true;
            }
        }
        else
        {
            //Only if parent line already overdrided shortpay, change linestatus
            if ((this.ParentDetail.IsShortPayOverriden == false))
            {
                // Here we are reset Line status to the original values
                this.LineStatusCode = Convert.ToString(this.GetOriginalValue("LineStatusCode"));
                // When the change comes from the master line and the parent line has not been
                // overridden, the line status and status date go back to their original values.
                // The method still returns true.
                this.LineStatusDate = Convert.ToDateTime(this.GetOriginalValue("LineStatusDate"));
            }
            returnValue = true;
        }
    }
    else if (TIMSS.Common.Utilities.StringsEqual(this.OrderMaster.OrderMethodCode, "WEB") && this.IsShortPayOverriden == false && this.OrderLineNumber != this.RelatedLineNumber && TIMSS.Common.Utilities.StringsEqual(this.LineTypeCode, "IP"))
    {
        // On web orders this applies only to component lines (line number differs from related
        // line number) of line type IP whose rate code does not use ADJUST. Their status is
        // restored and the short pay is accepted without asking.
        if (this.RateCodeItem == null || TIMSS.Common.Utilities.StringsEqual(this.RateCodeItem.ShortPayProcCode, "ADJUST") == false)
        {
            // Here we are reset Line status to the original values
            this.LineStatusCode = Convert.ToString(this.GetOriginalValue("LineStatusCode"));
            this.LineStatusDate = Convert.ToDateTime(this.GetOriginalValue("LineStatusDate"));
            returnValue = true;
        }
    }
    return returnValue;
}

        
/// <summary>
/// True when the amount paid is too low for the line's short-pay rule. It is always false once the
/// short pay has been overridden.
/// </summary>
public override bool IsShortPayReject
{
    get
    {
        bool returnValue = false;
        if (IsShortPayOverriden) return false;

        decimal totalAmount = this.GetTotalAmount();

        // Only the AR and REJECT processes, and ADJUST on orders with an empty PO number, can
        // reject at all.
        if (this.RateCodeItem != null && ((TIMSS.Common.Utilities.StringsEqual(this.RateCodeItem.ShortPayProcCode, "AR")) || (TIMSS.Common.Utilities.StringsEqual(this.RateCodeItem.ShortPayProcCode, "REJECT")) || ((TIMSS.Common.Utilities.StringsEqual(this.RateCodeItem.ShortPayProcCode, "ADJUST") && (this.OrderMaster.PONumber.Length == 0)))))
        {
            // A top-level line with price 0 whose product has no direct price update flag is never
            // rejected. A line whose total amount is 0 is never rejected either.
            if (!(this.OrderLineNumber == this.RelatedLineNumber && this.PriceItem.Price == 0 && this.Product.DirectPriceUpdateFlag == false) && (this.GetTotalAmount() != 0))
            {
                returnValue = false;
                // Any payment schedule on the line rules out a reject, whatever was paid.
                if (this.PaymentSchedules.Count > 0)
                {
                    returnValue = false;
                }
                else if ((this.PaidAmount < totalAmount) && 
                         (TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode, "A")) && 
                         (TIMSS.Common.Utilities.StringsEqual(this.RateCodeItem.ShortPayProcCode, "ADJUST")) && 
                         (this.PaidAmount < this.PriceItem.MinPrice))
                {
                    // ADJUST rejects an active line only when the paid amount is below both the
                    // total and the minimum price. For example, total 100, MinPrice 50, paid 40
                    // gives true, while paid 60 gives false.
                    returnValue = true;
                }
                else if ((this.PaidAmount < totalAmount) && 
                         (this.PaidAmount < this.PriceItem.MinPrice) && 
                         (TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode, "A")) && 
                         (TIMSS.Common.Utilities.StringsEqual(this.RateCodeItem.ShortPayProcCode, "AR")))
                {
                    // Every shortpay need some adjustment, we are considering min.amount as adjusted amount and we assume paid amount not less than min.amount
                    returnValue = true;
                }
                else if (TIMSS.Common.Utilities.StringsEqual(this.RateCodeItem.ShortPayProcCode, "REJECT"))
                {
                    // Ignore the reject on invoice created (InvoiceNumber length)
                    // Round this to conver 32.9999999 to 33.00
                    if (TIMSS.Common.Currency.Round(this.PaidAmount, CurrencyCode) < totalAmount && 
                        (TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode, "A")) && 
                        (this.InvoiceNumber.Length > 0))
                    {
                        // An active, already invoiced line that is underpaid is not rejected under
                        // REJECT.
                        returnValue = false;
                    }
                    // Round this to conver 32.9999999 to 33.00
                    else if (TIMSS.Common.Currency.Round(this.PaidAmount, CurrencyCode) >= totalAmount && 
                             (TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode, "A")))
                    {
                        // Full payment, after rounding, on an active line is not rejected. For
                        // example, paid 32.9999999 rounds to 33.00, which meets a total of 33.
                        returnValue = false;
                    }
                    else
                    {
                        // Every other REJECT case rejects, including lines that are not active and
                        // underpaid lines with no invoice number.
                        returnValue = true;
                    }
                }
            }
        }
        return returnValue;
    }
}

        
/// <summary>
/// Returns false when the line uses a members-only structure it does not qualify for, or when it
/// has no ship-to customer. Only the first case raises an issue.
/// </summary>
public override bool ValidateRateStructure() 
{
    bool returnValue = true;
    // The issue is cleared first so it reflects only this check.
    this.ValidationIssues.Remove(Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_MEMBER_ONLY_STRUCTURE_ISSUE", this));
    // The members-only test is made on the order master's rate structure, not on the line's own
    // structure.
    bool isMemberOnlyStructure = this.IsStructureForMembersOnly(this.OrderMaster.RateStructure);
    // A structure missing from the qualified list is allowed when the rate code was changed
    // automatically, or when the qualified list is null.
    if ((this.DetailQualifiedRateStructures != null && (this.DetailQualifiedRateStructures.Contains(this.RateStructure) == false && !this.IsRateCodeAutoChanged) && isMemberOnlyStructure))
    {
        this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("ORD_MEMBER_ONLY_STRUCTURE_ISSUE", this, null, new string[]{this.Product.ShortName}));
        returnValue = false;
    }
    
    // An empty ShipMasterCustomerId fails validation without adding an issue.
    if (this.ShipMasterCustomerId.Length == 0)
    {
        returnValue = false;
    }
    return returnValue;
}

        
/// <summary>
/// True for lines that are not of type PK or IC and whose product type is not CAC, provided the
/// line is either a top-level line (its own related line) or of type PC.
/// </summary>
public virtual bool IsParentLineQualifiedStructure() 
{
    return !TIMSS.Common.Utilities.StringsEqual(this.LineTypeCode, "PK") && 
           !TIMSS.Common.Utilities.StringsEqual(this.LineTypeCode, "IC") && 
           !TIMSS.Common.Utilities.StringsEqual(this.Product.ProductTypeCode, "CAC") && 
           (this.OrderLineNumber == this.RelatedLineNumber || TIMSS.Common.Utilities.StringsEqual(this.LineTypeCode, "PC"));
}

        
#region "IsQuantityChangeValid and related functions Start Here"

/// <summary>
/// Returns true when the currency is unchanged from its original value or the order's currency is
/// not locked. Otherwise it raises a locked-currency issue that names the original currency and
/// returns false.
/// </summary>
public override bool ValidateCurrencyCode()
{
    string strKey = null;
    // while deserializing the current detail, dont run below logic
    if (this.CurrencyCode == Convert.ToString(this.GetOriginalValue("CurrencyCode")))
        return true;
    // we are not allowing order line currency to be changed when order has been locked
    this.ValidationIssues.Remove(Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_ORDER_CURRENCY_ALREADY_LOCKED_ISSUE", this));
    // Below if block added for the case when that detail is loaded from temp save context. 
    if (this.OrderMaster.IsOrderCurrencyLocked && CurrencyCode != OrderMaster.CurrencyCode)
    { 
        // The issue fires only when the order currency is locked and the line's currency differs
        // from the order master's currency.
        this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("ORD_ORDER_CURRENCY_ALREADY_LOCKED_ISSUE", this, null, new string[]{Convert.ToString(this.GetOriginalValue("CurrencyCode"))}));
        return false;
    }

    return true;
}

/// <summary>
/// Returns the parent line's quantity. It is multiplied by the component quantity only when this
/// product is a component of the parent's product and the parent's quantity has changed from its
/// original value.
/// </summary>
public override long GetComponentQuantity()
{
    var returnValue = 0L;
    returnValue =  this.ParentDetail.OrderQuantity;
    
    var component =  this.ParentDetail.Product.Components.Find(o => o.ComponentProductId == this.ProductId);
    if (component != null)
    {
        if (Convert.ToInt32(this.GetOriginalValue("OrderQuantity", this.ParentDetail)) != this.ParentDetail.OrderQuantity)
        {
            // For example, a parent changed from 1 to 3 with a component quantity of 2 gives 6. If
            // the parent is still at its original 3, the result is 3.
            returnValue = returnValue * component.ComponentQuantity;
        }
    }
    return returnValue;
}

/// <summary>Validates the quantity change.</summary>
/// <returns>Returns true if operation is valid</returns>
public override bool IsQuantityChangeValid
{
    get
    {
        // Used by Inventory
        long dbOrderQuantity = 0;
        // Used by meeting only
        long availableSeat = 0;
		// Quantity already taken by this ship customer, counting both unsaved lines and other
		// orders. Used for the per-registrant seat limit.
		long totalExistingOq = 0;
        long newOrderQuantity = 0;
        // Based on the requirement, every where I need to clean up and
        // Revalidate the quantity, I am adding and deleting the issue
        // so that any issue will be accumated if not resolved.
        ValidationIssues.Remove(Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_MEETING_REGISTRATION_ISSUE_MAX_TICKETS_ORDERED", this));
		// A quantity below 1 fails without adding an issue. This check runs before the
		// invalid-change issue is cleared.
		if (this.OrderQuantity < 1)
        {
            return false;
        }
        ValidationIssues.Remove(Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_INVALID_QUANTITY_CHANGE_ISSUE", this));

        if (TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "MBR"))
        {
            // Membership lines cannot change quantity when the product is of type CAC or a CAC
            // product is already linked.
            if (TIMSS.Common.Utilities.StringsEqual(this.Product.ProductTypeCode, "CAC") || this.IsCACProductExist())
            {
                AddInvalidQuantityChangeIssue(TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.NotAllowedForCAC);
                return false;
            }
        }

        if (TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "MTG") && TIMSS.Common.Utilities.StringsEqual(this.ProductTypeCode, "S"))
        {
            var unsavedMeetingQuantity = this.GetUnsavedMeetingQuantityForOtherLines();
            var maxRegistration = ShipCustomerAlreadyUsedQuantityAcrossOrders();
            // Sums other unsaved meeting lines and the quantity this customer has already used in
            // other orders.
            totalExistingOq = unsavedMeetingQuantity + maxRegistration;

            switch (this.ObjectState)
            {
                case TIMSS.Enumerations.BusinessObjectState.Modified:
                    // For a modified line only an increase is counted. For example, original 2,
                    // new 5 and existing 3 give 5 + 3 − 2 = 6. A decrease leaves the value at 0,
                    // so it passes the limit.
                    if (this.OrderQuantity > Convert.ToInt32(this.GetOriginalValue("OrderQuantity")))
                    {
                        newOrderQuantity = this.OrderQuantity + totalExistingOq - Convert.ToInt32(this.GetOriginalValue("OrderQuantity"));
                    }
                    break;
                default:
                    // New or other states add the full quantity: new 2 with existing 3 gives 5.
                    newOrderQuantity = this.OrderQuantity + totalExistingOq;
                    break;
            }
            availableSeat = Product.MeetingProduct.MaxRegistrantRegistrations;
            
            // A MaxRegistrantRegistrations of 0 or less means no per-registrant limit is applied.
            if (availableSeat > 0)
            {
                if (newOrderQuantity > availableSeat)
                {
                    ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("ORD_MEETING_REGISTRATION_ISSUE_MAX_TICKETS_ORDERED", this, null, new string[]{Product.ShortName, Convert.ToString(availableSeat)}));
                    return false;
                }
            }
        }

        // Foundation lines may only have a quantity of 1.
        if (TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "FND") && this.OrderQuantity > 1)
        {
            AddInvalidQuantityChangeIssue(TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.NotAllowedForFoundation);
            return false;
        }

        if (TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "INV") && TIMSS.Common.Utilities.StringsEqual(this.ProductTypeCode, "S"))
        {
            // An inventory set cannot change quantity once any line pointing to it through
            // RelatedLineNumber has fulfillment status P or S.
            if (this.OrderMaster.Details.Expand().Cast<OrderDetail>().Any(o => (o.RelatedLineNumber == this.OrderLineNumber) && TIMSS.Common.Utilities.StringInArr(o.FulfillStatusCode, new string[]{"P", "S"})))
            {
                AddInvalidQuantityChangeIssue(TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.ComponentLineAlreadyShipped);
                return false;
            }
        }

        // For inventory product, if Component line's parent is a Set and pricing method is Product only, dont change quantity
        if (this.OrderLineNumber != this.RelatedLineNumber && this.ParentDetail != null && this.ParentDetail.Subsystem == "INV" && TIMSS.Common.Utilities.StringsEqual(this.ParentDetail.ProductTypeCode, "S") && this.ParentDetail.Product != null && TIMSS.Common.Utilities.StringsEqual(this.ParentDetail.Product.PricingMethodCode, "PROD") && this.ParentDetail.OrderQuantity == Convert.ToInt32(this.GetOriginalValue("OrderQuantity", ParentDetail)))
        {
            // This applies to a component line while its parent's quantity is still at its
            // original value, so only changes started from the parent can reach the components.
            AddInvalidQuantityChangeIssue(TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.ComponentPricedByProduct);
            return false;
        }

        // The remaining checks depend on object state. Lines in any state other than Modified or
        // Added pass at this point.
        switch (this.ObjectState)
        {
            case TIMSS.Enumerations.BusinessObjectState.Modified:
                // A line with status P is handled in the else branch below, which skips the
                // invoice, payment and fulfillment checks.
                if (!TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode, "P"))
                {
                    //Increasing quantities of Inventory products in process subsystem subject to PROCESS limitation
                    if (this.Subsystem != "INV" && this.Subsystem != "MTG" && (!TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "ADV")) && this.Subsystem != "MISC" )
                    {
                        // Invoiced lines are locked for every subsystem except INV, MTG, ADV and
                        // MISC.
                        if (InvoiceNumber.Length > 0)
                        {
                            AddInvalidQuantityChangeIssue(TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.AlreadyInvoiced);
                            return false;
                        }
                    }
                    // A paid line outside inventory may lower its quantity but may not raise it.
                    if (!TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "INV") && this.PaidAmount > 0 && (Convert.ToInt32(this.GetOriginalValue("OrderQuantity")) < this.OrderQuantity))
                    {
                        AddInvalidQuantityChangeIssue(TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.AlreadyPaid);
                        return false;
                    }
                    if (TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode, "C"))
                    {
                        AddInvalidQuantityChangeIssue(TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.AlreadyCanceled);
                        return false;
                    }
                    if (TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "INV") && TIMSS.Common.Utilities.StringsEqual(this.FulfillStatusCode, "S"))
                    {
                        AddInvalidQuantityChangeIssue(TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.AlreadyShipped);
                        return false;
                    }
                    // Any active inventory line whose fulfillment status is not N is refused. The
                    // issue text is chosen by fulfillment status: L, R, P, S, or the generic
                    // Processed message for other codes.
                    if (TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "INV") && TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode, "A") && !TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode, "PK") && !TIMSS.Common.Utilities.StringsEqual(this.FulfillStatusCode, "N"))
                    {
                        if (TIMSS.Common.Utilities.StringsEqual(this.FulfillStatusCode, "L"))
                        {
                            AddInvalidQuantityChangeIssue(TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.InPackingSlip);
                        }
                        else if (TIMSS.Common.Utilities.StringsEqual(this.FulfillStatusCode, "R"))
                        {
                            AddInvalidQuantityChangeIssue(TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.AlreadyReturned);
                        }
                        else if (TIMSS.Common.Utilities.StringsEqual(this.FulfillStatusCode, "P"))
                        {
                            AddInvalidQuantityChangeIssue(TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.AlreadyPreShipped);
                        }
                        else if (TIMSS.Common.Utilities.StringsEqual(this.FulfillStatusCode, "S"))
                        {
                            AddInvalidQuantityChangeIssue(TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.AlreadyShipped);
                        }
                        else
                        {
                            AddInvalidQuantityChangeIssue(TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.Processed);
                        }
                        
                        return false;
                    }
                    // Applies to increases on meeting lines that are not BADGE, where the line is
                    // active, waitlisted, or pro-forma with meeting commit on pro-forma.
                    if (TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "MTG") && !TIMSS.Common.Utilities.StringsEqual(this.ProductTypeCode, "BADGE") && (TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode, "A") || TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode, "W") || (TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode, "P") && this.CommitMeetingOnPerformaFlag)) && this.OrderQuantity > Convert.ToInt32(this.GetOriginalValue("OrderQuantity")))
                    {
                        var meetingDetails = this.GetMeetingInfo(this.ProductId);
                        // The capacity override flag is set only when the line may commit (commit
                        // flag on, or status A) and CanOverrideMeetingCapacity agrees.
                        if ((this.CommitMeetingOnPerformaFlag || (!this.CommitMeetingOnPerformaFlag && TIMSS.Common.Utilities.StringInArr(this.LineStatusCode, new string[]{"A"}))) && this.CanOverrideMeetingCapacity(meetingDetails))
                        {
                            IsMeetingCapacityOverriden = true;
                        }
                        // Capacity and waitlist are checked unless the capacity was overridden or
                        // the meeting allows override, and they are always checked when the line
                        // is not active.
                        if ((!IsMeetingCapacityOverriden && meetingDetails.AllowCapacityOverride == false) || !TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode, "A"))
                        {
                            if (this.IsCapacityFilled(meetingDetails))
                            {
                                AddInvalidQuantityChangeIssue(TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.AlreadyFilled);
                                return false;
                            }
                            else if (this.IsWaitlist(meetingDetails))
                            {
                                AddInvalidQuantityChangeIssue(TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.AlreadyWaitlisted);
                                return false;
                            }
                        }
                    }
                    if (TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "INV") && !TIMSS.Common.Utilities.StringsEqual(this.ProductTypeCode, "S"))
                    {
                        // For inventory products that are not sets, SetInventoryValues decides the
                        // result. Its false return ends validation.
                        if (!this.SetInventoryValues())
                        {
                            return false;
                        }
                    }
                }
                else
                {
                    //Increasing quantities of Inventory products in process subsystem subject to PROCESS limitation
                    if (this.Subsystem == "INV" && !TIMSS.Common.Utilities.StringsEqual(this.ProductTypeCode, "S"))
                    {
                        // Pro-forma inventory lines go through the inventory check only when the
                        // quantity is increased.
                        if (Convert.ToInt32(this.GetOriginalValue("OrderQuantity")) < this.OrderQuantity)
                        {
                            if (!this.SetInventoryValues())
                            {
                                return false;
                            }
                        }
                    }
                    if (this.Subsystem == "MTG")
                    {
                        // Pro-forma meeting lines are decided by IsMeetingQuantityValid.
                        if (!IsMeetingQuantityValid)
                        {
                            return false;
                        }
                    }
                }
                break;
            // New lines always go through the inventory check or the meeting quantity check for
            // their subsystem.
            case TIMSS.Enumerations.BusinessObjectState.Added:
                if (this.Subsystem == "INV" && !TIMSS.Common.Utilities.StringsEqual(this.ProductTypeCode, "S"))
                {
                    if (!this.SetInventoryValues())
                    {
                        return false;
                    }
                }
                if (this.Subsystem == "MTG")
                {
                    if (!IsMeetingQuantityValid)
                    {
                        return false;
                    }
                }
                break;
        }
        return true;

    }
}

/// <summary>
/// Builds the message for the given reason and raises it under the single
/// ORD_INVALID_QUANTITY_CHANGE_ISSUE key, which IsQuantityChangeValid clears at the start of each
/// pass.
/// </summary>
protected virtual void AddInvalidQuantityChangeIssue(TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue issueType)
{
    // An issue type with no case below leaves the reason as an empty string.
    string restrictedReason = "";
    string pModuleDescription = Product.ShortName;
    switch (issueType)
    {
        case TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.Processed:
            restrictedReason = @"Increase of quantity for Active inventory order line restricted. Please enter a new orderline for the addtional quantity";
            break;
        case TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.AlreadyInvoiced:
            restrictedReason = pModuleDescription + " is already Invoiced. Quantity cannot be changed";
            break;
        case TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.AlreadyShipped:
            restrictedReason = pModuleDescription + " is already shipped.  Quantity cannot be changed";
            break;
        case TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.AlreadyCanceled:
            restrictedReason = pModuleDescription + " is Cancelled . Quantity cannot be changed";
            break;
        case TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.AlreadyFilled:
            restrictedReason = "Capacity has already been filled for " + pModuleDescription + ". Additional quantity will not be available.";
            break;
        case TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.AlreadyWaitlisted:
            restrictedReason = "Additional quantity are only available on waitlist for " + pModuleDescription + ". Enter a new line for the customer if you wish to waitlist.";
            break;
        case TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.InPackingSlip:
            restrictedReason = "Packing Slip process for " + pModuleDescription + " has already begun. Quantity for this line cannot be changed.";
            break;
        case TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.AlreadyPaid:
            restrictedReason = "Payment was already recieved for " + pModuleDescription + ". Quantity cannot be changed. Please remove additional item quantity.";
            break;
        case TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.AlreadyPreShipped:
            restrictedReason = pModuleDescription + " is Pre-Shipped.  Quantity cannot be changed";
            break;
        case TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.AlreadyReturned:
            restrictedReason = pModuleDescription + " has been Returned. Quantity cannot be changed";
            break;
        case TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.NotEnoughProduct:
            restrictedReason = "Quantity requested for " + pModuleDescription + " is greater than the quantity available for sale. Quantity cannot be changed";
            break;
        case TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.NotAllowedForCAC:
            restrictedReason = "Quantity cannot be changed when Associate members are linked to the order line you are trying to change.";
            break;
        case TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.NotAllowedForFoundation:
            restrictedReason = "Quantity cannot be greater than one.";
            break;
        case TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.ComponentLineAlreadyShipped:
            restrictedReason = string.Format("One or more Components of {0} is already shipped. Quantity cannot be changed", pModuleDescription);
            break;
        case TIMSS.Enumerations.OrderInfo.InvalidQuantityChangeIssue.ComponentPricedByProduct:
            restrictedReason = "Pricing method of Component line is Product Only. Quantity cannot be changed";
            break;
    }
    this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("ORD_INVALID_QUANTITY_CHANGE_ISSUE", this, null, 
        new string[]{restrictedReason}));
}

/// <summary>It will set OrderQuantity, if quantity is part of ordercontext</summary>
public override bool SetOrderQuantity(long pOrderQuantity)
{
    // Records the quantity, assigns the new one and, if it changed, marks the order for
    // recalculation, validates the quantity and pushes the change to child lines.
    var existingOrderQuantity = OrderQuantity;
    // Alway before we set quantity, preserve Quantity
    PreservedOrderData.SetValue("OrderQuantity", this.OrderLineNumber, this.OrderQuantity);
    // below functions will update much of the line attributes based on Setting above value
    // And revalidate the quantity and other related things, so separate preserve and more customization
    OrderQuantity = pOrderQuantity;
    
    // Setting the same quantity returns true without validation or recalculation, although the old
    // value has already been preserved.
    if (existingOrderQuantity == pOrderQuantity)
        return true;

    this.OrderMaster.OrderCalculationsRequired = true;
    // On failure the new quantity stays assigned and child lines are not updated.
    if (!ValidateOrderQuantity())
    {
        return false;
    }
    else
    {
        UpdateChangesToChildren("OrderQuantity");
    }
    return true;
}

/// <summary>It will set CurrencyCode, if currency is part of ordercontext</summary>
public override bool SetCurrencyCode(string pCurrencyCode)
{
    var existingCurrencyCode = this.CurrencyCode;
    // The currency is assigned before validation, so ValidateCurrencyCode compares the new value
    // against the original.
    CurrencyCode = pCurrencyCode;
    if (!ValidateCurrencyCode())
        {
        return false;
        }
    else
    {
        // Once the currency is valid, the result of the pricing refresh is the result of this
        // setter.
        return SetPricing();
    }
}

/// <summary>This will override quantity change validation to check whether ehe overrided meeting quantity is valid or not.</summary>
/// <returns>Returns true if operation is valid</returns>
public override bool ValidateOrderQuantity()
{
    // Passes unchanged quantities and return mode without further checks. Otherwise it runs
    // IsQuantityChangeValid and, if that passes, copies OrderQuantity into RequestedQuantity.
    string strKey = null;
    //Increasing quantities of Inventory products in process subsystem subject to PROCESS limitation
    if (this.OrderQuantity == Convert.ToInt32(this.get_GetOriginalPropertyValue("OrderQuantity")))
        return true;
    else if (this.IsReturnMode)
        return true;
    else if (!this.IsQuantityChangeValid)
        return false;
    else
    {
        // Both read-only settings are saved before they are lifted, so that they can be put back
        // after the copy.
        bool originalReadOnly = this.get_ReadOnly("RequestedQuantity");
        bool originalReadOnlyOnUpdate = ((Milerel.API.Core.PropertyInfoList)this.Schema)["RequestedQuantity"].IsReadOnly.OnUpdate;

        ((Milerel.API.Core.PropertyInfoList)this.Schema)["RequestedQuantity"].IsReadOnly.OnUpdate = false;
        // The instance flag and the schema's OnUpdate flag are both cleared, so the assignment
        // below is not blocked.
        this.set_ReadOnly("RequestedQuantity", false);
        this.RequestedQuantity = this.OrderQuantity;
        // The original read-only settings are restored straight after the copy.
        this.set_ReadOnly("RequestedQuantity", originalReadOnly);
        ((Milerel.API.Core.PropertyInfoList)this.Schema)["RequestedQuantity"].IsReadOnly.OnUpdate = originalReadOnlyOnUpdate;
    }
    return true;
}

/// <summary>Locate, and return the correct Product Pricing based on the Order just currency</summary>
/// <returns>If any pricing exist based on apply related date, that will be returned otherwise null</returns>
public override Milerel.API.Generated.ProductInfo.ProductPricing PriceItem
{
    // The price is looked up lazily and cached in _PriceItem. A null result is not cached, so the
    // next read looks it up again.
    get
    {
        // No lookup is made until the line has both a rate structure and a rate code.
        if (this._PriceItem == null && this.RateStructure.Length > 0 && this.RateCode.Length > 0)
        {
            bool defaultPriceForweb = false;
            // Web orders ask GetPrice for its web default pricing.
            if (TIMSS.Common.Utilities.StringsEqual(this.OrderMaster.OrderMethodCode, "WEB")) defaultPriceForweb = true;
            // The first try uses the line's rate structure and rate code in the order master's
            // currency, at the current order date.
            _PriceItem = GetPrice(RateStructure, RateCode, CurrentOrderDate(), OrderMaster.CurrencyCode, defaultPriceForweb);
            if (this._PriceItem == null)
            {
                // If nothing is found and the product is locked to another currency, a second
                // lookup is made in that currency, matched on the rate structure only.
                if (!TIMSS.Common.Utilities.StringsEqual(this.Product.CurrencyLockCode, this.OrderMaster.CurrencyCode))
                    _PriceItem = GetPrice(RateStructure, CurrentOrderDate(), this.Product.CurrencyLockCode, defaultPriceForweb);
            }
            
        }
        return _PriceItem;
    }
}

/// <summary>
/// Tries each rate structure in list order and returns the first pricing found. If none matches, it
/// falls back to a lookup with an empty rate structure.
/// </summary>
public override Milerel.API.Generated.ProductInfo.ProductPricing GetPrice(System.Collections.ArrayList rateStructures, System.DateTime priceDate, string currency, bool defaultForWeb)
{
    Milerel.API.Generated.ProductInfo.ProductPricing pricingItem = null;
	
    // A null currency falls back to the organization's base currency. If the base currency is
    // empty, the method returns null before any lookup.
    if (currency == null)
    {
        currency = this.BaseCurrency;
        if (currency.Length == 0)
            return null;
    }
    for (int i = 0; i <= rateStructures.Count - 1; i++)
    {
        // For example, with ["MEMBER", "LIST"], where only LIST has pricing, the LIST pricing is
        // returned.
        pricingItem = GetPrice(rateStructures[i].ToString(), priceDate, currency, defaultForWeb);
        if (pricingItem != null)
        {
            return pricingItem;
        }
    }
    return GetPrice(string.Empty, priceDate, currency, defaultForWeb);
}

/// <summary>
/// Matches on the rate structure alone by passing an empty rate code to the five-argument overload.
/// </summary>
public override Milerel.API.Generated.ProductInfo.ProductPricing GetPrice(string rateStructure, System.DateTime priceDate, string currencyCode, bool defaultForWeb)
{
    return GetPrice(rateStructure, string.Empty, priceDate, currencyCode, defaultForWeb);
}

/// <summary>
/// The currency of the line's organization, read from cached organization data.
/// </summary>
public virtual string BaseCurrency
{
    get
    {
        var orgCurrency = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData(this.BusinessContext, this.OrganizationId);
        return orgCurrency.CurrencyCode;
    }
}

/// <summary>
/// Returns the first cached rate from the line's CurrencyCode to BaseCurrency that is in effect on
/// the order date, or null when there is none.
/// </summary>
public virtual Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationExchangeRate GetExchangeRate(string currency)
{
	var exRates = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationExchangeRate.GetCachedData(BusinessContext, this.CurrencyCode, this.BaseCurrency);
    Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationExchangeRate exRate = null;
    if (exRates != null && exRates.Count > 0)
    {
        // A rate is in effect when its XrateDate is on or before the order date and its EndDate is
        // either DateTime.MinValue (open-ended) or on or after that date. Only date parts are
        // compared. For example, a rate starting on the first of a month with no end date covers
        // an order placed later that month.
        exRate = exRates.FirstOrDefault(r => r.XrateDate.Date <= OrderDate.Date && (r.EndDate == DateTime.MinValue || r.EndDate.Date >= OrderDate.Date));
    }
    return exRate;
}




#endregion "IsQuantityChangeValid and related functions Start Here"
        #endregion
    }
}
