/*
 * Works out which discounts apply to each line of an order and writes the resulting unit
 * discounts, agency discounts and extended amounts back onto the lines. CalculateDiscountOnOrder
 * stores the order and refetch flag in protected properties, then runs three phases in a fixed
 * order. FetchAllDiscounts collects candidate QualifiedDiscount entries for eligible lines into
 * OrderDiscounts. ValidateDiscounts marks candidates qualified or not, removes the unqualified
 * ones and clears automatic discounts left stale. ApplyDiscounts writes the first surviving
 * candidate per line through SetDetailValues and then runs SetManualDiscount on every line.
 * Failures inside SetManualDiscount only set ErrorExists, which turns the final result false,
 * while ApplicationExceptions elsewhere are rethrown as TimssException.
 */
using Milerel.API.Core;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.OrderInfo;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using TIMSS.Common;
using TIMSS.Enumerations;
using TIMSS.Exceptions;

namespace Milerel.API.Base.OrderInfo
{
    /// <summary>
    /// Holds the working state of one discount calculation in protected properties, so the phase
    /// methods depend on CalculateDiscountOnOrder, or an equivalent setup, having filled
    /// DiscountOrderMaster and OrderDiscounts first.
    /// </summary>
    [Serializable()]
    public class DiscountHelper
    {
        #region Public Properties

        /// <summary>
        /// Passed to CachedProductDiscount.GetCachedData whenever an existing discount is looked up
        /// by its id.
        /// </summary>
        public virtual BusinessContext BusinessContext { get; set; }
        /// <summary>
        /// When true, FetchDiscounts does not re-add the existing discount of an invoiced,
        /// unchanged line, and DetermineOrderLevelDiscountForLine lets every product-level
        /// candidate on an invoiced line qualify.
        /// </summary>
        protected bool RefetchDiscountOnInvoicedLine { get; set; }
        /// <summary>
        /// The order being processed; every phase reads its lines and order-level flags from here.
        /// </summary>
        protected OrderMaster DiscountOrderMaster { get; set; }
        /// <summary>
        /// Flat list of candidates for all lines, appended line by line, so one line can have
        /// several entries. Entries for the same line sit next to each other, and ApplyDiscounts
        /// uses the first one that gets through its checks.
        /// </summary>
        protected List<QualifiedDiscount> OrderDiscounts { get; set; }
        /// <summary>
        /// Reset at the start of each calculation and set only by SetManualDiscount's catch;
        /// callers check it after each step and stop early when it is set.
        /// </summary>
        protected Boolean ErrorExists { get; set; }
        protected Hashtable DiscountsFetchedFromDB { get; set; }
        #endregion Public Properties

        #region Constructor
        /// <summary>
        /// Builds the BusinessContext from the user and organization identifiers so the cached
        /// discount lookups have a context.
        /// </summary>
        public DiscountHelper(string userId, string OrgId, string OrgUnitId)
        {
            BusinessContext = new BusinessContext(userId, OrgId, OrgUnitId);
        }

        /// <summary>
        /// Leaves BusinessContext unset until a caller assigns it; the cached discount lookups
        /// receive whatever value it holds.
        /// </summary>
        public DiscountHelper()
        {

        }
        #endregion

        #region Public Methods

        /// <summary>
        /// This method executes the following steps to calculate and apply all the possible discounts to the order detail lines
        ///     1) Call FetchAllDiscounts() to collect all possible discounts that qualify for different order detail lines
        ///     2) Call ValidateDiscounts() to validate Fetched Discounts for duplications, Applicability for each Line
        ///     3) Call ApplyDiscounts() to apply discounts to the order detail lines
        /// </summary>
        /// <param name="orderMaster"></param>
        /// <param name="boolRefetchLineLevelDiscountOnInvoicedLine"></param>
        /// <returns></returns>
        public virtual bool CalculateDiscountOnOrder(OrderMaster orderMaster, bool boolRefetchLineLevelDiscountOnInvoicedLine)
        {
            // The three phases share these properties. Resetting them here lets one helper
            // instance be reused without candidates or errors from an earlier order leaking into
            // this one.
            DiscountOrderMaster = orderMaster;
            RefetchDiscountOnInvoicedLine = boolRefetchLineLevelDiscountOnInvoicedLine;
            OrderDiscounts = new List<QualifiedDiscount>();
            ErrorExists = false;

            // The order matters: validation needs the fetched candidates, and applying needs the
            // candidates that survived validation.
            FetchAllDiscounts();
            ValidateDiscounts();
            ApplyDiscounts();
            // Returns false only when SetManualDiscount recorded a failure; exceptions from the
            // other phases propagate instead of producing false.
            return !ErrorExists;
        }

        /// <summary>
        ///     Fetch all discount information at both product & order level 
        /// </summary>
        public virtual void FetchAllDiscounts()
        {
            short i = 0;
            short j = 0;
            List<QualifiedDiscount> arrDiscounts ;
            OrderDetail oDetail = null;
            try
            {
                // Walks the Details collection by index, unlike the later phases, which search the
                // expanded details by OrderLineNumber.
                for (i = 0; i <= DiscountOrderMaster.Details.Count - 1; i++)
                {
                    oDetail = (Milerel.API.Base.OrderInfo.OrderDetail)DiscountOrderMaster.Details[i];

                    // Lines that are invalid, or for which IsDiscountCalculationRequired says no,
                    // get no candidates and keep their current discount values.
                    if (oDetail.IsLineValid && IsDiscountCalculationRequired(oDetail))
                    {

                        // Excludes lines with fulfil status X or line status C or R. Because &&
                        // binds tighter than ||, non-PK lines pass this clause, and PK lines pass
                        // only when their product type is not S and their subsystem is not INV.
                        if (!Utilities.StringsEqual(oDetail.FulfillStatusCode, "X") && !Utilities.StringsEqual(oDetail.LineStatusCode, "C") && !Utilities.StringsEqual(oDetail.LineStatusCode, "R") && (!Utilities.StringsEqual(oDetail.LineTypeCode, "PK") || !Utilities.StringsEqual(oDetail.ProductTypeCode, "S") && !Utilities.StringsEqual(oDetail.Subsystem, "INV")))
                        {
                            // A line with a zero or negative base unit price gets no candidates
                            // here, so its discount fields are left as they are in this phase.
                            if (DiscountOrderMaster.Details[i].BaseUnitPrice > 0)
                            {
                                // FetchDiscounts may return an empty list, several candidates, or
                                // just the line's existing discount rebuilt from the cache.
                                arrDiscounts = FetchDiscounts(oDetail);
                                if (arrDiscounts.Count == 0)
                                {
                                        // With no candidates, an automatically applied discount (a
                                        // ProductDiscountId set without ManualDiscountFlag) is
                                        // cleared, so a discount that no longer qualifies does not
                                        // stay on the line. Manual discounts are kept.
                                        if (oDetail.ProductDiscountId.Length > 0 && !oDetail.ManualDiscountFlag)
                                    {
                                            SetDetailValues(oDetail, "", 0, false);
                                    }
                                }
                                else
                                {
                                    // Appends every candidate in the order returned, so all
                                    // entries for one line stay contiguous in OrderDiscounts.
                                    for (j = 0; j <= arrDiscounts.Count-1 ; j++)
                                    {
                                        OrderDiscounts.Add(arrDiscounts[j]);

                                    }
                                }
                            }
                        }

                    }
                }
            }
            catch (System.ApplicationException ex)
            {
                // Only ApplicationException is wrapped; any other exception type passes through
                // unchanged.
                throw new TimssException("Unexpected Error encountered in .........\nClass Name     :  API.Base.OrderInfo.ShippingCharges : \nFunction Name:  SetLineDiscountValues\nError Message :" + ex.Message, TIMSSExceptionSeverityLevel.ERROR);
            }
        }

        /// <summary>
        ///     Validate Discounts collection information for duplication, applicable for product etc.
        ///     It is expected that FetchAllDiscounts() method  will be called to prepare discounts for all the applicable lines
        /// </summary>
        public virtual void ValidateDiscounts()
        {
            int i = 0;
            OrderDetail oClonedDetail = null;
            Boolean boolEvaluate = false;
            int OrderLineNumber = 0;
            try
            {
                for (i = 0; i <= OrderDiscounts.Count - 1; i++)
                {
                    if (OrderLineNumber != OrderDiscounts[i].LineNumber)
                    {
                        // Searches the expanded details for the line that owns this candidate,
                        // matching on OrderLineNumber.
                        oClonedDetail = (Milerel.API.Base.OrderInfo.OrderDetail)DiscountOrderMaster.Details.Expand().Find(x => x.OrderLineNumber == OrderDiscounts[i].LineNumber);
                        OrderLineNumber = OrderDiscounts[i].LineNumber;

                        // Repeats the eligibility check, because the expanded detail found here is
                        // what gets evaluated, not the entry from the fetch loop.
                        if (oClonedDetail.IsLineValid && IsDiscountCalculationRequired(oClonedDetail))
                        {
                            // Sets IsQualified on every candidate belonging to this line,
                            // including candidates for other lines' quantities when the discount
                            // is order-level.
                            DetermineOrderLevelDiscountForLine(oClonedDetail);
                            if (ErrorExists == true)
                                return;

                            // Stays false when no line was evaluated; in that case nothing is
                            // removed and no line discounts are cleared below.
                            boolEvaluate = true;
                        }
                    }
                }

                if (boolEvaluate)
                {
                    // Drops every candidate whose IsQualified is false, across all lines, before
                    // the clearing pass below looks at which lines still have candidates.
                    RemoveUnQualifiedOrderLevelDiscounts();
                    if (ErrorExists == true)
                        return;

                    // Looks only at lines that carry an automatic discount id and are not in
                    // status R or C; manual discounts are never cleared here.
                    foreach (OrderDetail oOrderDetail in DiscountOrderMaster.Details.Expand().FindAll(od => od.ProductDiscountId.Length > 0 && !od.ManualDiscountFlag && !Utilities.StringInArr(od.LineStatusCode, "R", "C")))
                    {
                        if (OrderDiscounts.Count == 0)
                        {
                            // No candidate survived for any line, so every such automatic discount
                            // is cleared.
                            SetDetailValues(oOrderDetail, "", 0, false);
                        }
                        else if ((oOrderDetail.ObjectState == BusinessObjectState.Added || oOrderDetail.ObjectState == BusinessObjectState.Modified) && !oOrderDetail.FulfillStatusCode.Equals("X") && !OrderDiscounts.Any(od => od.LineNumber == oOrderDetail.OrderLineNumber))
                        {
                            // Otherwise only added or modified lines that are not fulfil-status X
                            // and have no remaining candidate are cleared; unchanged lines keep
                            // the discount already stored on them.
                            SetDetailValues(oOrderDetail, "", 0, false);
                        }
                    }
                }
            }
            catch (System.ApplicationException ex)
            {
                // Wraps ApplicationException only, the same way as the other phases.
                throw new TimssException("Unexpected Error encountered in .........\nClass Name     :  API.Base.OrderInfo.ShippingCharges : \nFunction Name:  RecalculateDiscounts\nError Message :" + ex.Message, TIMSSExceptionSeverityLevel.ERROR);
            }
        }

        /// <summary>
        ///     Apply the qualified discounts to the order detail lines, one discount per line, and then evaluate manual discounts
        /// </summary>
        public virtual void ApplyDiscounts()
        {
            int i = 0;
            OrderDetail oDetail = null;
            // Records line numbers as strings so that each line receives at most one candidate,
            // namely the first one that passes the check below.
            ArrayList arrProcessedLines = new ArrayList();
            try
            {
                for (i = 0; i <= OrderDiscounts.Count - 1; i++)
                {
                    oDetail = (Milerel.API.Base.OrderInfo.OrderDetail)DiscountOrderMaster.Details.Expand().Find(x => x.OrderLineNumber == OrderDiscounts[i].LineNumber);

                    if ((!oDetail.IsReturnMode || DiscountOrderMaster.IsRecomputeFromReturn) && oDetail.IsLineValid && (arrProcessedLines.Count == 0 || !arrProcessedLines.Contains(Convert.ToString(OrderDiscounts[i].LineNumber))))
                    {
                        arrProcessedLines.Add(Convert.ToString(OrderDiscounts[i].LineNumber));
                        if (oDetail != null && IsDiscountCalculationRequired(oDetail))
                        {
                            // Candidates with an empty id or a zero percentage leave the line
                            // unchanged; even flat-amount candidates need a nonzero percentage to
                            // be applied here.
                            if (OrderDiscounts[i].DiscountID.Length != 0 && OrderDiscounts[i].DiscountPercentage != 0)
                            {
                                // Passes the candidate's manual override, flat flag and flat
                                // amount through, so SetDetailValues can pick between the flat and
                                // percentage calculations.
                                SetDetailValues(oDetail, OrderDiscounts[i].DiscountID, OrderDiscounts[i].DiscountPercentage, OrderDiscounts[i].IsManualOverride, OrderDiscounts[i].IsFlatAmountFlag, OrderDiscounts[i].DiscountAmount);
                            }
                            if (ErrorExists == true)
                                return;
                        }
                    }
                }

                // The second pass runs for every valid, non-return line not in status R or C,
                // whether or not it received a candidate. It handles package components, manual
                // discounts and the clearing of discounts that do not apply.
                for (i = 0; i <= DiscountOrderMaster.Details.Count - 1; i++)
                {
                    oDetail = (Milerel.API.Base.OrderInfo.OrderDetail)DiscountOrderMaster.Details[i];
                    if (!oDetail.IsReturnMode && oDetail.IsLineValid && !Utilities.StringInArr(oDetail.LineStatusCode, "R", "C"))
                    {
                        SetManualDiscount(oDetail);
                        // The first line that fails stops the pass; lines after it are not
                        // processed.
                        if (ErrorExists == true)
                            return;
                    }
                }
            }
            catch (System.ApplicationException ex)
            {
                throw new TimssException("Unexpected Error encountered in .........\nClass Name     :  API.Base.OrderInfo.ShippingCharges : \nFunction Name:  ApplyDiscountForDetails\nError Message :" + ex.Message, TIMSSExceptionSeverityLevel.ERROR);
            }
        }

        /// <summary>
        ///     Call this method to get collection of qualifed discounts for Order Detail line
        ///     Call this method to get Order level promotion data by setting OrderQuantity to 0 for one time call so that it does not depend on line level item data
        /// </summary>
        /// <param name="CurrentOrderDetail"></param>
        /// <returns>All Qualifying Discounts</returns>
        public virtual List<QualifiedDiscount> FetchDiscounts(OrderDetail CurrentOrderDetail)
        {
            List<QualifiedDiscount> arrDiscounts = new List<QualifiedDiscount>();
            List<GetQualifyingDiscountsForOrderLineOutput> oDiscounts;
            QualifiedDiscount arrDis;
            QualifiedDiscount orderDis;
            try
            {
                // When the order ignores refetching, the qualifying-discount query is skipped and
                // only the line's existing discount, rebuilt from the cache, is returned.
                if (!(DiscountOrderMaster.IgnoreRefetchOfDiscount)) 
                {                    
                    // Each output row is wrapped as a QualifiedDiscount tied to this line.
                    oDiscounts = OrderCommon.HelperObject.GetQualifyingDiscounts(CurrentOrderDetail);
                    foreach (GetQualifyingDiscountsForOrderLineOutput oDis in oDiscounts)
                    {

                        arrDis = new QualifiedDiscount(CurrentOrderDetail, oDis);
                        arrDiscounts.Add(arrDis);
                    }

                    // For an existing order whose line is unchanged, invoiced, and carries an
                    // automatic discount the query no longer returned, the existing discount is
                    // added back so the invoiced line can keep it. Setting
                    // RefetchDiscountOnInvoicedLine turns this off.
                    if (!(RefetchDiscountOnInvoicedLine))
                    {
                        if (!(DiscountOrderMaster.IsNewObjectFlag))
                        {
                            if (CurrentOrderDetail.ProductDiscountId.Length > 0 && (CurrentOrderDetail.ManualDiscountFlag == false))
                            {
                                if (!(CurrentOrderDetail.IsDirty))
                                {
                                        if (CurrentOrderDetail.InvoiceNumber.Length > 0)
                                        {
                                            if (arrDiscounts.Exists(dis => dis.DiscountID == CurrentOrderDetail.ProductDiscountId) == false)
                                            {
                                                FindDiscountAlreadyAppliedOnLine(CurrentOrderDetail, ref arrDiscounts);
                                            }
                                        }
                                }
                            }
                        }
                    }
                }
                else
                {
                    orderDis = new QualifiedDiscount();
                    // The result holds at most the one discount the line already carries, or
                    // nothing if the line has none or the cache has no record for it.
                    FindDiscountAlreadyAppliedOnLine(CurrentOrderDetail, ref arrDiscounts);
                }

                // The caller receives a new list on every call, so adding to it does not affect
                // OrderDiscounts until FetchAllDiscounts copies the entries in.
                return arrDiscounts;
            }
            catch (System.ApplicationException ex)
            {
                throw new TimssException("Unexpected Error encountered in .........\nClass Name     :  API.Base.OrderInfo.ShippingCharges : \nFunction Name:  FetchDiscounts\nError Message :" + ex.Message, TIMSSExceptionSeverityLevel.ERROR);
            }
        }

        /// <summary>
        ///     Method to determine whether the discount calculation required for the order detail (product)
        /// </summary>
        /// <param name="oDetail"></param>
        /// <returns></returns>
        public virtual bool IsDiscountCalculationRequired(OrderDetail oDetail)
        {
            //Suppose last time line level discount was calculated and since then certain changes were made to the line, 
            //hence RequiresDiscountCalculation property was set to true
            if (!(oDetail.IsNewObjectFlag))
            {
                // New lines skip this flag check; existing lines are recalculated only when
                // something marked them as needing it.
                if (oDetail.RequiresDiscountCalculation == false)
                {
                    return false;
                }
            }

            // Each subsystem can turn discounting off, and this check comes before any
            // product-level check.
            if (!(oDetail.IsDiscountForSubsystemRequired(oDetail.Subsystem))) {

                return false;
            }

            // Products flagged for exclusion never receive an automatic discount.
            if (oDetail.Product.ExcludeFromDiscountFlag == true)
            return false;

            //Set discount of component item to blank/0 when package discount 
            if(Utilities.StringsEqual(oDetail.LineTypeCode, "PK")) 
        {
            return false;
        }
            // Lines whose product type code is CAC are excluded.
            if (Utilities.StringsEqual(oDetail.Product.ProductTypeCode, "CAC"))
        {
            return false;
        }


            // Package component lines that carry a package discount, outside FND and not manually
            // discounted, are left out here; SetManualDiscount gives them the package discount
            // under the id SYS_PCK_DISC.
            if (Utilities.StringsEqual(oDetail.LineTypeCode, "PC") && !Utilities.StringsEqual(oDetail.Subsystem, "FND") && oDetail.PackageDiscount > 0 && oDetail.ManualDiscountFlag == false)
        {
            return false;
        }




        // Discounts changed by hand, FND lines and lines where a coupon suppresses discounts are
        // not recalculated automatically.
        if (oDetail.IsDiscountManuallyChanged || Utilities.StringsEqual(oDetail.Subsystem, "FND") || oDetail.IsSkipDiscountWhenCouponApplied)
        {
            return false;
        }
        // A manual discount is kept as it is; SetManualDiscount recomputes the amounts for it
        // instead.
        if (oDetail.ManualDiscountFlag == true)
        {
            return false;
        }

        // When the price cannot be recalculated, only INV lines with fulfil status S or P still
        // qualify for a discount calculation.
        if (!(oDetail.CanRecalculatePrice))
        {
            if (Utilities.StringsEqual(oDetail.Subsystem, "INV") && Utilities.StringInArr(oDetail.FulfillStatusCode, "S", "P"))
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        // The check order matters: the first rule that applies decides, and a line reaches this
        // point only when none of the exclusions matched.
        return true;

    }

        #endregion Public Methods

        #region Private Methods

        /// <summary>
        ///     Method to capture the Discount Id for an Order Line with Discount Fetch (Scope) set to "No Automatic Discounts" so that we can reuse 
        ///     the same discount to populate the list of QualifiedDiscount
        /// </summary>
        /// <param name="CurrentOrderDetail"></param>
        /// <param name="oReturnLineDiscounts"></param>
        protected virtual void FindDiscountAlreadyAppliedOnLine(OrderDetail CurrentOrderDetail, ref List<QualifiedDiscount> oReturnLineDiscounts)
        {
            Boolean boolApplyAlreadyAppliedDiscount;
            CachedProductDiscount oDiscount = null;
            // Nothing is added for a null line, a line without a discount id, or an id the cache
            // cannot find.
            if (CurrentOrderDetail != null)
            {
                if (CurrentOrderDetail.ProductDiscountId.Length > 0)
                {
                    // Looks up the discount by organization, organization unit and discount id in
                    // the cached product discounts.
                    oDiscount = CachedProductDiscount.GetCachedData(this.BusinessContext, CurrentOrderDetail.OrganizationId, CurrentOrderDetail.OrganizationUnitId, CurrentOrderDetail.ProductDiscountId);
                    if (oDiscount != null)
                    {
                        // When the order ignores refetching, the existing discount is always
                        // reused.
                        boolApplyAlreadyAppliedDiscount = DiscountOrderMaster.IgnoreRefetchOfDiscount;
                        if (!boolApplyAlreadyAppliedDiscount)
                        {
                            if (oDiscount.OrderLevelFlag == true)
                            {
                                // An order-level discount is reused only if neither the order
                                // master nor this line changed. Its qualification depends on
                                // quantities summed across lines in
                                // DetermineOrderLevelDiscountForLine.
                                boolApplyAlreadyAppliedDiscount = DiscountOrderMaster.IsOrderMasterChange == false && CurrentOrderDetail.IsDirty == false;
                            }
                            else
                            {
                                // A product-level discount is always reused.
                                boolApplyAlreadyAppliedDiscount = true;
                            }
                        }
                        if (boolApplyAlreadyAppliedDiscount == true)
                        {
                            // Builds the candidate from the cached record instead of a query row
                            // and appends it to the caller's list.
                            QualifiedDiscount oQualifiedDiscount = new QualifiedDiscount(CurrentOrderDetail, oDiscount);
                            oReturnLineDiscounts.Add(oQualifiedDiscount);
                        }
                    }
                }
            }

        }

        /// <summary>
        ///     Method to set the order detail with appropriate discount values
        /// </summary>
        /// <param name="oDetail">Order Detail object</param>
        /// <param name="DiscountId">Discount ID associated with the Order Detail object</param>
        /// <param name="DiscountPct">Discount Percentage associated with the Order Detail object</param>
        /// <param name="ManualOverride">Flag indicating the manual override</param>
        /// <param name="IsFlatAmount"></param>
        /// <param name="FlatAmount"></param>
        public virtual void SetDetailValues(OrderDetail oDetail, String DiscountId, decimal DiscountPct, Boolean ManualOverride, Boolean IsFlatAmount = false, decimal FlatAmount = 0)
        {
            decimal TempAmt;
            TempAmt = new decimal();
            decimal TempAmountActual;
            TempAmountActual = new decimal();
            Boolean blnEvaluate = false;
            try
            {
                // With a zero or negative base unit price, the else branch zeroes every discount
                // and extended amount and clears the discount id and override flag.
                if (oDetail.BaseUnitPrice > 0)
                
                {
                    //when Discount percentage is coming as 0 and discount amount is coming as -Ve value then setting the discount
                    //rate as 100 which is the existing logic of adjustment. This will ensure that the value for DiscontPct will
                    //return 100 and inturn BaseExtendedAmt and ActualExtendedAmt will be set to 0.
                    if (oDetail.ManualDiscountOverrideFlag && oDetail.BaseExtendedAmount < 0)
                    {
                        // Together with a FlatAmount of 0, this sends the calculation to the
                        // percentage formula inside the flat branch. For a base unit price of 50,
                        // the unit discount becomes 50 × 100/100 = 50, the full price.
                        DiscountPct = 100;
                        IsFlatAmount = true;
                    }

                    //Specific code to set agency fee to 0 when discount is 100% (For cases: ManualOverride flag N->Y and agency fee exists)
                    if (DiscountPct == 100)
                    {
                        oDetail.AgencyDiscountPercent = 0;
                        oDetail.AgencyUnitDiscount = 0;
                        oDetail.ActualAgencyUnitDiscount = 0;
                        oDetail.BaseCouponAmount = 0;
                        oDetail.ActualCouponAmount = 0;
                        oDetail.BaseAdjustment = 0;
                        oDetail.ActualAdjustment = 0;
                        oDetail.BaseSpaceCreditAmount = 0;
                        oDetail.ActualSpaceCreditAmount = 0;
                        oDetail.BaseTradeForServiceAmount = 0;
                        oDetail.ActualTradeForServiceAmount = 0;
                        // A line whose parent is another line with status A, while the line itself
                        // has status P, is moved to status A and flagged CanMoveBackToProforma.
                        if (!Utilities.StringsEqual(oDetail.ParentDetail.Guid, oDetail.Guid) && Utilities.StringsEqual(oDetail.ParentDetail.LineStatusCode, "A") && Utilities.StringsEqual(oDetail.LineStatusCode, "P"))
                        {
                            oDetail.LineStatusCode = "A";
                            oDetail.CanMoveBackToProforma = true;
                        }
                    }
                    // A positive flat amount becomes the base unit discount directly. The actual
                    // amount is scaled by Xrate when the line currency differs from the order's
                    // base currency; for example a flat 5 at Xrate 1.2 gives an actual of 6.
                    if (IsFlatAmount)
                    {
                        if (FlatAmount > 0)
                        {
                            TempAmt = FlatAmount;
                            TempAmountActual = FlatAmount;

                            if (oDetail.CurrencyCode != oDetail.OrderMaster.BaseCurrency)
                            {
                                TempAmountActual = TempAmt * oDetail.Xrate;
                            }
                        }
                        else
                        {
                        // A zero or negative flat amount falls back to a straight percentage of
                        // the unit prices, without the adjustment share used in the percentage
                        // branch.
                        TempAmt = oDetail.BaseUnitPrice * (DiscountPct / 100);
                            TempAmountActual = oDetail.ActualUnitPrice * (DiscountPct / 100);
                        }
                    }
                    else
                    {
                        // Adds each unit's share of adjustment minus trade-for-service before
                        // applying the percentage. For a price of 100, adjustment 20, quantity 4
                        // and 10%, this gives (100 + 20/4) × 0.1 = 10.5. A zero quantity leaves
                        // both amounts at 0 and avoids division by zero.
                        if (oDetail.OrderQuantity > 0)
                        {
                            //discount, which is not associated with gd event record 
                            TempAmt = (oDetail.BaseUnitPrice + (oDetail.BaseAdjustment - oDetail.BaseTradeForServiceAmount) / oDetail.OrderQuantity) * (DiscountPct / 100);
                            TempAmountActual = (oDetail.ActualUnitPrice + (oDetail.ActualAdjustment - oDetail.ActualTradeForServiceAmount) / oDetail.OrderQuantity) * (DiscountPct / 100);
                        }
                    }

                    if (oDetail.CurrencyCode != oDetail.OrderMaster.BaseCurrency && !IsFlatAmount)
                    {                        
                        TempAmt = TempAmt * oDetail.Xrate;
                        TempAmt = TempAmt / oDetail.Xrate;


                    }

                    // When the manual override flag is set, the extended amount is not negative,
                    // and the line's original discount id equals the one being applied, a positive
                    // unit discount that differs from the computed value is replaced only if it
                    // was changed by hand. In both cases blnEvaluate skips the standard update
                    // below, so the extended amounts are not recomputed.
                    if(oDetail.BaseExtendedAmount >= 0 && oDetail.ManualDiscountOverrideFlag && !string.IsNullOrEmpty(Convert.ToString(oDetail.get_GetOriginalPropertyValue("ProductDiscountId"))) && Convert.ToString(oDetail.get_GetOriginalPropertyValue("ProductDiscountId")) == DiscountId)
                    {
                        if (oDetail.BaseUnitDiscount > 0 && TempAmt != oDetail.BaseUnitDiscount)
                        {
                            if (oDetail.IsDiscountManuallyChanged == true)
                            {
                                oDetail.BaseUnitDiscount = TIMSS.Common.Currency.Round(TempAmt, DiscountOrderMaster.BaseCurrency);
                                oDetail.ActualUnitDiscount = TIMSS.Common.Currency.Round(TempAmountActual, DiscountOrderMaster.CurrencyCode);
                            }
                            blnEvaluate = true;
                        }
                    }
                    if (!blnEvaluate)
                    {
                        // Unit discounts are rounded in their own currency before the agency
                        // discount and extended amounts are derived from them.
                        oDetail.BaseUnitDiscount = TIMSS.Common.Currency.Round(TempAmt, DiscountOrderMaster.BaseCurrency);
                        oDetail.ActualUnitDiscount = TIMSS.Common.Currency.Round(TempAmountActual, DiscountOrderMaster.CurrencyCode);

                        // Agency discounts set by hand are left alone. Otherwise the agency
                        // discount is taken on the price after the unit discount, plus each unit's
                        // share of the adjustment. For a price of 100, unit discount 10, no
                        // adjustment, quantity 2 and 5%, this is 90 × 0.05 = 4.5.
                        if (oDetail.ManualAgencyDiscountFlag == false)
                        {
                        if (oDetail.AgencyDiscountPercent > 0 && oDetail.OrderQuantity > 0)
                        {

                            //discount, which is not associated with gd event record 
                                oDetail.AgencyUnitDiscount = (oDetail.BaseUnitPrice - oDetail.BaseUnitDiscount + (oDetail.BaseAdjustment - oDetail.BaseTradeForServiceAmount) / oDetail.OrderQuantity) * oDetail.AgencyDiscountPercent / 100;
                                oDetail.AgencyUnitDiscount = TIMSS.Common.Currency.Round(oDetail.AgencyUnitDiscount, DiscountOrderMaster.BaseCurrency);
                                oDetail.ActualAgencyUnitDiscount = (oDetail.ActualUnitPrice - oDetail.ActualUnitDiscount + (oDetail.ActualAdjustment - oDetail.ActualTradeForServiceAmount) / oDetail.OrderQuantity) * oDetail.AgencyDiscountPercent / 100;
                                oDetail.ActualAgencyUnitDiscount = TIMSS.Common.Currency.Round(oDetail.ActualAgencyUnitDiscount, DiscountOrderMaster.CurrencyCode);

                        }
                        else
                        {
                            // No agency percentage, or a zero quantity, gives no agency discount.
                            oDetail.AgencyUnitDiscount = 0;
                            oDetail.ActualAgencyUnitDiscount = 0;
                        }
                    }

                        // The id and override flag change only when the id changes, and the
                        // override flag can be true only when the new id is not empty.
                        if (!Utilities.StringsEqual(oDetail.ProductDiscountId, DiscountId))
                    {
                        oDetail.ProductDiscountId = DiscountId;
                            oDetail.ManualDiscountOverrideFlag = DiscountId.Length > 0 & ManualOverride;
                        }
                        // The extended amount is (price − unit discount − agency discount) ×
                        // quantity − coupon; with the values above, (100 − 10 − 4.5) × 2 − 0 =
                        // 171. Unlike SetManualDiscount, this value is not rounded here.
                        oDetail.BaseExtendedAmount = (oDetail.BaseUnitPrice - oDetail.BaseUnitDiscount - oDetail.AgencyUnitDiscount) * oDetail.OrderQuantity - oDetail.BaseCouponAmount;
                        oDetail.ActualExtendedAmount = (oDetail.ActualUnitPrice - oDetail.ActualUnitDiscount - oDetail.ActualAgencyUnitDiscount) * oDetail.OrderQuantity - oDetail.ActualCouponAmount;
                    }
                    
                }
                else
                {
                    // A line without a positive price carries no discount at all.
                    oDetail.BaseUnitDiscount = 0;
                    oDetail.ActualUnitDiscount = 0;
                    oDetail.AgencyUnitDiscount = 0;
                    oDetail.ActualAgencyUnitDiscount = 0;
                    oDetail.ProductDiscountId = "";
                    oDetail.ManualDiscountOverrideFlag = false;
                    oDetail.BaseExtendedAmount = 0;
                    oDetail.ActualExtendedAmount = 0;
                }
            }
            catch (ApplicationException exc)
            {

                // Only ApplicationException is wrapped; when called from SetManualDiscount, the
                // resulting TimssException is caught there and recorded in ErrorExists.
                throw new TimssException("Unexpected Error encountered in .........\nClass Name     :  API.Base.OrderInfo.QualifiedDiscounts : \nFunction Name:  SetDetailValues\nError Message :" + exc.Message, TIMSSExceptionSeverityLevel.ERROR);
            }


        }

        /// <summary>
        ///     Method to determine the Order level discounts that qualify for each Order Detail line
        /// </summary>
        /// <param name="oDetail"></param>
        protected virtual void DetermineOrderLevelDiscountForLine(OrderDetail oDetail)
        {
            try
            {
                // Iterates over a snapshot of this line's candidates so that setting IsQualified
                // cannot disturb the enumeration.
                foreach (QualifiedDiscount oDiscount in OrderDiscounts.Where(odis => odis.LineNumber == oDetail.OrderLineNumber).ToList())
                {
                    if (oDiscount.IsOrderLevelDiscount == true)
                    {
                        Int32 QuantityTo;
                        Int32 QuantityFrom = 0;
                        Int32 TotalLineQuantity;

                        // A QuantityTo of 0 means no upper limit and is replaced by 9999999.
                        if ((int)(oDiscount.QuantityTo) == 0)
                        {
                            QuantityTo = 9999999;
                        }
                        else
                        {
                            QuantityTo = oDiscount.QuantityTo;
                        }

                        QuantityFrom = oDiscount.QuantityFrom;

                        // Lines that disallow refetching of order-level discounts start out
                        // qualified, so failing the quantity range below cannot disqualify them;
                        // other lines start unqualified.
                        if (oDetail.DisallowOrderLevelDiscountRefetch == true)
                        {
                            oDiscount.IsQualified = true;
                        }
                        else
                        {
                            oDiscount.IsQualified = false;
                        }

                        // Sums LineQuantity over every candidate in the whole order with the same
                        // DiscountID, since the IsOrderLevelDiscount term is always true in this
                        // branch. With quantities 3 and 4 on two lines and a range of 5 to 10, the
                        // total of 7 qualifies both lines; with a range starting at 10, neither
                        // qualifies.
                        TotalLineQuantity = OrderDiscounts.Where(o => oDiscount.DiscountID == o.DiscountID && oDiscount.IsOrderLevelDiscount).Sum(o => o.LineQuantity);
                        if (TotalLineQuantity >= QuantityFrom && TotalLineQuantity <= QuantityTo)
                        {
                            oDiscount.IsQualified = true;
                        }
                    }
                    else
            {
                        // For an invoiced, unchanged line on an unchanged order, when refetching
                        // is neither ignored nor forced by RefetchDiscountOnInvoicedLine, only the
                        // candidate matching the line's current ProductDiscountId qualifies. In
                        // every other case, product-level candidates qualify.
                        if (
                             //new product discount is being fetched for the line. 
                             DiscountOrderMaster.IgnoreRefetchOfDiscount == false &&
                              
                              DiscountOrderMaster.IsOrderMasterChange == false &&
                              
                              oDetail.InvoiceNumber.Length > 0 && oDetail.IsDirty == false &&
                              !(oDetail.InvoiceNumber.Length > 0 && RefetchDiscountOnInvoicedLine))
                        {
                            //product level discount & is different to what exists in the order detail. Then it cannot qualify
                            oDiscount.IsQualified = oDetail.InvoiceNumber.Length > 0 && Utilities.StringsEqual(oDiscount.DiscountID,  oDetail.ProductDiscountId);
                        }
                        else
                        {
                            oDiscount.IsQualified = true;
                        }
                    }
                }
            }
            catch (ApplicationException ex)
            {
                // Wraps ApplicationException only.
                throw new TimssException("Unexpected Error encountered in .........\nClass Name     :  API.Base.OrderInfo.ShippingCharges : \nFunction Name:  DetermineOrderLevelDiscountForLine\nError Message :" + ex.Message, TIMSSExceptionSeverityLevel.ERROR);
            }
        }

        /// <summary>
        ///     Remove unqualified discounts from the collection with IsQualified flag set to false
        /// </summary>
        protected virtual void RemoveUnQualifiedOrderLevelDiscounts()
        {
            int i = 0;
            // Walks backwards so that RemoveAt does not shift the indices still to be visited.
            for (i = OrderDiscounts.Count - 1; i >= 0; i += -1)
            {
                if (OrderDiscounts[i].IsQualified == false)
                {
                    OrderDiscounts.RemoveAt(i);
                }
            }
        }

        /// <summary>
        ///     Validate Order Detail line implemented for use on generation of reverse transfer
        /// </summary> 
        /// <param name="oDetail"></param>
        protected virtual void SetManualDiscount(OrderDetail oDetail)
        {
            CachedProductDiscount oDiscount = null;
            decimal TempAmount;
            TempAmount = new decimal();
            decimal TempAmountActual;
            TempAmountActual = new decimal();
            decimal tempDiscount;
            tempDiscount = new decimal();
            try
            {

                //Set package discount to the component line 
                if (Utilities.StringsEqual(oDetail.LineTypeCode, "PC") && !Utilities.StringsEqual(oDetail.Subsystem, "FND") && oDetail.PackageDiscount > 0 && oDetail.ManualDiscountFlag == false && oDetail.IsDiscountForSubsystemRequired("PCK"))
                {
                    // Branches are checked in order and the first match wins. A package component
                    // with a package discount, outside FND, not manually discounted, and with PCK
                    // discounts enabled gets PackageDiscount as a percentage under the id
                    // SYS_PCK_DISC.
                    SetDetailValues(oDetail, "SYS_PCK_DISC", oDetail.PackageDiscount, false);
                }
                else if (oDetail.IsDiscountManuallyChanged == true)
                {
                    // For a discount changed by hand, the unit discount is kept; only the agency
                    // discount (when its percentage is positive) and the extended amounts are
                    // recomputed from it.
                    if (oDetail.AgencyDiscountPercent > 0)
                    {
                        oDetail.AgencyUnitDiscount = (oDetail.BaseUnitPrice - oDetail.BaseUnitDiscount + (oDetail.BaseAdjustment - oDetail.BaseTradeForServiceAmount) / oDetail.OrderQuantity) * oDetail.AgencyDiscountPercent / 100;
                        oDetail.AgencyUnitDiscount = TIMSS.Common.Currency.Round(oDetail.AgencyUnitDiscount, DiscountOrderMaster.BaseCurrency);
                        oDetail.ActualAgencyUnitDiscount = (oDetail.ActualUnitPrice - oDetail.ActualUnitDiscount + (oDetail.ActualAdjustment - oDetail.ActualTradeForServiceAmount) / oDetail.OrderQuantity) * oDetail.AgencyDiscountPercent / 100;
                        oDetail.ActualAgencyUnitDiscount = TIMSS.Common.Currency.Round(oDetail.ActualAgencyUnitDiscount, DiscountOrderMaster.CurrencyCode);

                    }
                    // The extended amounts are rounded before the coupon is subtracted, unlike the
                    // calculation in SetDetailValues.
                    oDetail.BaseExtendedAmount = TIMSS.Common.Currency.Round((oDetail.BaseUnitPrice - oDetail.BaseUnitDiscount - oDetail.AgencyUnitDiscount) * oDetail.OrderQuantity, DiscountOrderMaster.BaseCurrency) - oDetail.BaseCouponAmount;
                    oDetail.ActualExtendedAmount = TIMSS.Common.Currency.Round((oDetail.ActualUnitPrice - oDetail.ActualUnitDiscount - oDetail.ActualAgencyUnitDiscount) * oDetail.OrderQuantity, DiscountOrderMaster.CurrencyCode) - oDetail.ActualCouponAmount;
                }
                else if (oDetail.ManualDiscountFlag == true || oDetail.ManualDiscountOverrideFlag == true)
                {
                    // Lines that are not part of a transfer are always recalculated. Transferred
                    // lines are recalculated only when they are existing lines whose discount id
                    // differs from its original value.
                    if (!(!string.IsNullOrEmpty(oDetail.TransferFromOrder) || !string.IsNullOrEmpty(oDetail.TransferToOrder)) || ( (!oDetail.IsNewObjectFlag) && oDetail.ProductDiscountId !=  Convert.ToString(oDetail.get_GetOriginalPropertyValue("ProductDiscountId"))))
                    {

                        if (oDetail.ProductDiscountId.Length == 0)
                        {
                            // A manual flag with no discount id clears all discount values.
                            SetDetailValues(oDetail, "", 0, false);
                        }
                        else
                        {
                            //Assuming that there will be always Manual Overridable discount
                            oDiscount = CachedProductDiscount.GetCachedData(BusinessContext, oDetail.OrganizationId, oDetail.OrganizationUnitId, oDetail.ProductDiscountId);
                            // If the cache has no record for the id, the line is left unchanged.
                            if (oDiscount != null)
                            {
                                // A flat discount is turned into a percentage of the base unit
                                // price. A flat amount above the price becomes 100% and the full
                                // price. Otherwise, for example, a flat 15 on a price of 60 is
                                // 25%, and with no adjustment and quantity 1 the amount is 15.
                                if (oDiscount.FlatAmountFlag == true)
                                {
                                    if (oDiscount.FlatDiscountAmount > oDetail.BaseUnitPrice)
                                    {
                                        TempAmount = oDetail.BaseUnitPrice;
                                        TempAmountActual = oDetail.ActualUnitPrice;
                                        tempDiscount = 100;
                                    }
                                    else
                                    {
                                        tempDiscount = oDiscount.FlatDiscountAmount * 100 / oDetail.BaseUnitPrice;
                                        TempAmount = (oDetail.BaseUnitPrice + (oDetail.BaseAdjustment - oDetail.BaseTradeForServiceAmount) / oDetail.OrderQuantity) * tempDiscount / 100;
                                        TempAmount = TIMSS.Common.Currency.Round(TempAmount, DiscountOrderMaster.BaseCurrency);
                                        // A non-positive result drops both the amount and the
                                        // percentage to zero.
                                        if (TempAmount <= 0)
                                        {
                                            TempAmount = 0;
                                            tempDiscount = 0;
                                        }
                                        else if (Math.Abs(TempAmount - oDiscount.FlatDiscountAmount) <= .03M)
                                        {
                                            // A result within 0.03 of the flat amount, such as
                                            // 10.02 against a flat 10.00, is snapped back to the
                                            // flat amount, so converting to a percentage and back
                                            // does not change it.
                                            TempAmount = oDiscount.FlatDiscountAmount;
                                        }

                                        TempAmountActual = (oDetail.ActualUnitPrice + (oDetail.ActualAdjustment - oDetail.ActualTradeForServiceAmount) / oDetail.OrderQuantity) * tempDiscount / 100;
                                        TempAmountActual = TIMSS.Common.Currency.Round(TempAmountActual, DiscountOrderMaster.CurrencyCode);
                                        if (TempAmountActual <= 0)
                                        {
                                            TempAmountActual = 0;
                                            tempDiscount = 0;
                                        }
                                    }
                                }
                                else
                                {                                    
                                    // For a percentage discount, each unit's share of adjustment
                                    // minus trade-for-service is included in the amounts, then
                                    // each amount is rounded in its own currency.
                                    tempDiscount = oDiscount.DiscountPercentage;                                    
                                    TempAmount = (oDetail.BaseUnitPrice + (oDetail.BaseAdjustment - oDetail.BaseTradeForServiceAmount) / oDetail.OrderQuantity) * (oDiscount.DiscountPercentage / 100) ;
                                    TempAmount = TIMSS.Common.Currency.Round(TempAmount, DiscountOrderMaster.BaseCurrency);
                                    TempAmountActual = (oDetail.ActualUnitPrice + (oDetail.ActualAdjustment - oDetail.ActualTradeForServiceAmount) / oDetail.OrderQuantity) * (oDiscount.DiscountPercentage / 100) ;
                                    TempAmountActual = TIMSS.Common.Currency.Round(TempAmountActual,DiscountOrderMaster.CurrencyCode);                                    
                                }
                                if (oDetail.IsAdjustment)
                                {
                                    // TempAmount is passed as the flat amount. When the flag is
                                    // set, SetDetailValues uses a positive value directly, and a
                                    // percentage of 100 also zeroes agency, coupon, adjustment,
                                    // space credit and trade-for-service amounts.
                                    SetDetailValues(oDetail, oDetail.ProductDiscountId, tempDiscount, oDiscount.ManualOverrideFlag, oDiscount.FlatAmountFlag, TempAmount);
                                }
                                else
                                {
                                    SetDetailValues(oDetail, oDetail.ProductDiscountId, tempDiscount, oDiscount.ManualOverrideFlag, oDiscount.FlatAmountFlag, TempAmount);
                                }
                            }
                        }
                    }
                }
                else
                {
                    // Discounts are cleared for FND lines, donations, zero-price lines, lines
                    // whose subsystem is disabled and that are not flagged for recalculation, and
                    // adjustment lines without a discount id.
                    if (Utilities.StringsEqual(oDetail.Subsystem, "FND") || oDetail.IsRecordTypeDonation || oDetail.BaseUnitPrice == 0 || !(oDetail.IsDiscountForSubsystemRequired(oDetail.Subsystem) || oDetail.RequiresDiscountCalculation) || (oDetail.IsAdjustment && oDetail.ProductDiscountId.Length == 0))
                    {
                        SetDetailValues(oDetail, "", 0, false);
                    }

                }
            }
            catch (Exception)
            {
                // Any exception, including the TimssException thrown by SetDetailValues, is
                // absorbed here and only recorded. ApplyDiscounts then stops, and
                // CalculateDiscountOnOrder returns false.
                if (!ErrorExists)
                    ErrorExists = true;
            }
            finally
            {

            }
        }
        #endregion Private Methods
    }
}
