/*
 * Recomputes an order line's state when it is transferred to another product or order. It checks
 * that a revenue distribution and a price are in effect on the transfer date, and splits the
 * original unit discount between the transferred line and the target line. It derives subscription
 * cycle begin and end dates and issue sequences, either from the product's issue list or by
 * querying SUB_ISSUE. It also validates the transfer date, zeroes the transferred line's amounts
 * and clears earlier transfer validation issues. The methods share the class's transfer state
 * (TransferInput, TransferProcessInfo, OriginalOrderDetail, TransferRequestedDetail,
 * TransferredNewOrderDetail). ValidateTransferDate assigns TransferredNewOrderDetail from
 * NewOrderLineNumber, and the cycle and price methods read that field afterwards.
 */
using System;
using System.Collections;
using System.Data;
using System.Text;
using Milerel.API.Core;
using Milerel.DataAccess;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated.SubscriptionInfo;
using TIMSS.Common;
using TIMSS.Enumerations;

namespace Milerel.API.Base.OrderInfo
{

    public partial class TransferHelper
    {
        #region Fields
        /// <summary>
        /// Names the kinds of order object: OrderMaster, OrderDetail, FarTxn, and Other as the
        /// catch-all for anything else.
        /// </summary>
        public enum OrderObjectTypeEnum
        {
            OrderMaster,
            OrderDetail,
            FarTxn,
            Other
        }

        /// <summary>
        /// Line number of the new line inside the target order master. ValidateTransferDate looks
        /// it up among that master's details, so it must be set before that call.
        /// </summary>
        public int NewOrderLineNumber;
        #endregion

        /// <summary>
        /// Starts with the fraction-of-service cache marked as not computed and its value at zero.
        /// </summary>
        public TransferHelper()
        {
            _IsFractionOfServiceComputed = false;
            _FractionOfService = 0;
        }

        /// <summary>
        /// Returns true only when two things hold on the transfer date: some revenue distribution
        /// master of the new line's product is in effect, and the new line's price item is in
        /// effect. Both checks use inclusive date bounds, and an end date of DateTime.MinValue
        /// counts as open-ended.
        /// </summary>
        protected bool IsPriceAndRevenueDistributionAvailable()
        {
            ProductRevenueDistributionMasters lstProductRevDistMstrs = null;
            ProductPricing price;
            bool blnRevenuDistrAvailable = false;

            lstProductRevDistMstrs = TransferredNewOrderDetail.Product.RevenueDistributionMasters.Expand();
            // One master in effect is enough, so the loop stops at the first match.
            foreach (ProductRevenueDistributionMaster mstr in lstProductRevDistMstrs)
            {
                // Example: a master that began before the transfer date and has EffectiveEndDate
                // == MinValue matches whatever later date is used. A master that ended the day
                // before the transfer does not match.
                if (TransferInput.TransferDate >= mstr.EffectiveBeginDate && (TransferInput.TransferDate <= mstr.EffectiveEndDate || mstr.EffectiveEndDate == DateTime.MinValue))
                {
                    blnRevenuDistrAvailable = true;
                    break;
                }
            }

            // The price is checked only after a distribution was found, so a missing distribution
            // returns false whatever the price.
            if (blnRevenuDistrAvailable)
            {
                price = TransferredNewOrderDetail.PriceItem;
                // A null price item yields false rather than an exception.
                blnRevenuDistrAvailable = price != null && price.PriceBeginDate <= TransferInput.TransferDate && (price.PriceEndDate == DateTime.MinValue || price.PriceEndDate >= TransferInput.TransferDate);
            }
            return blnRevenuDistrAvailable;
        }

        /// <summary>
        /// Splits the original line's unit discount between transferredDetail and transferToDetail
        /// (which may be null). The split uses the discount found by
        /// transferredDetail.ProductDiscountId and depends on whether that discount is flat,
        /// whether the line carries a manual discount, and blnComputeManually. When the lookup does
        /// not return exactly one discount, neither line is changed.
        /// </summary>
        private void ComputeDiscountsAfterTransfer(OrderDetail transferredDetail, OrderDetail transferToDetail)
        {
            // The original line's discount and prices are snapshotted first, because the calls
            // below overwrite discounts on the details being computed.
            decimal decBaseUnitDiscount = OriginalOrderDetail.BaseUnitDiscount;
            decimal decActualUnitDiscount = OriginalOrderDetail.ActualUnitDiscount;
            decimal decOldBaseUnitPrice = OriginalOrderDetail.BaseUnitPrice;
            decimal decOldActualUnitPrice = OriginalOrderDetail.ActualUnitPrice;
            bool blnComputeManually = false;
            decimal decNewBaseDiscount;
            decimal decNewActualDiscount;

            ProductDiscounts lstNewDiscounts = null;

            // The discount collection is filled by the transferred line's discount id plus its
            // organization and organization unit.
            lstNewDiscounts = (ProductDiscounts)Global.GetCollection(Context, NamespaceEnum.ProductInfo, "ProductDiscounts");
            lstNewDiscounts.Fill(transferredDetail.ProductDiscountId, transferredDetail.OrganizationId, transferredDetail.OrganizationUnitId);

            //Recompute Discount for Transferred Detail
            if (lstNewDiscounts.Count == 1)
            {
                // blnComputeManually is only ever set to true, never back to false. Any one of the
                // rules below is enough to make the target receive the remainder of the discount
                // and the transferred line receive the original minus that remainder.
                if (lstNewDiscounts[0].ManualFlag)
                    blnComputeManually = true;
                else
                {
                    // Turns on manual computation when the discount is tied to the requested
                    // line's product class and parent product, or to the original line's rate
                    // structure and rate code.
                    if ((lstNewDiscounts[0].ProductClassCode == TransferRequestedDetail.ProductCode && lstNewDiscounts[0].ParentProduct == TransferRequestedDetail.ParentProduct) ||
                        (lstNewDiscounts[0].RateStructure == OriginalOrderDetail.RateStructure && lstNewDiscounts[0].RateCode == OriginalOrderDetail.RateCode))
                        blnComputeManually = true;

                }
                // A discount restricted to a customer (by master customer id, customer class or
                // customer status) also forces manual computation. It is skipped only when all
                // three are empty.
                if (!(string.IsNullOrEmpty(lstNewDiscounts[0].MasterCustomerId) && string.IsNullOrEmpty(lstNewDiscounts[0].CustomerClassCode)
                    && string.IsNullOrEmpty(lstNewDiscounts[0].CustomerStatusCode)))
                    blnComputeManually = true;

                // Transferring to the same product, rate structure and rate code as the original
                // line forces manual computation as well.
                if (OriginalOrderDetail.ProductId == TransferredNewOrderDetail.ProductId && OriginalOrderDetail.RateStructure == TransferredNewOrderDetail.RateStructure
                      && OriginalOrderDetail.RateCode == TransferredNewOrderDetail.RateCode)
                    blnComputeManually = true;

                // Base-currency rounding uses the master the target line belongs to: the new order
                // master when a new order was requested, otherwise the existing one.
                OrderMaster OrderMaster = TransferInput.IsTransferToNewOrderRequested ? TransferredNewOrderMaster : TransferredExistingOrderMaster;


                // This branch is for a transferred line that already carries a manual discount.
                // The else branch below handles non-manual lines and acts only for a flat discount
                // with a target line.
                if (transferredDetail.ManualDiscountFlag)
                {
                    //if FLAT AMOUNT
                    if (lstNewDiscounts[0].FlatAmountFlag)
                    {
                        // With a flat discount, the target line takes over the manual flag and the
                        // same discount id.
                        if (transferToDetail != null)
                        {
                            transferToDetail.ManualDiscountFlag = true;
                            transferToDetail.ProductDiscountId = transferredDetail.ProductDiscountId;
                        }
                        // Both amounts must be nonzero: a zero discount leaves nothing to split,
                        // and a zero old base price would divide by zero in the proportional step
                        // below.
                        if (decBaseUnitDiscount != decimal.Zero && decOldBaseUnitPrice != decimal.Zero)
                        {
                            // When the transferred line's base price is zero, it keeps none of the
                            // discount. Under manual computation the target receives the whole
                            // base discount, and its actual discount is that amount times the
                            // target's Xrate, rounded in the target currency.
                            if (transferredDetail.BaseUnitPrice == decimal.Zero)
                            {
                                if (blnComputeManually && transferToDetail != null)
                                    SetBaseActualUnitDiscount(null, transferToDetail, decBaseUnitDiscount, Currency.Round((decBaseUnitDiscount * transferToDetail.Xrate), transferToDetail.CurrencyCode));
                            }
                            else
                            {
                                // The transferred line keeps a share of the discount proportional
                                // to its new price. Example: discount 20, old base price 100, new
                                // base price 60 gives 20 × 60 / 100 = 12.00, which leaves 8 for
                                // the target.
                                decNewBaseDiscount = decimal.Round(decBaseUnitDiscount * transferredDetail.BaseUnitPrice / decOldBaseUnitPrice, 2);
                                decNewActualDiscount = decimal.Round(decActualUnitDiscount * transferredDetail.ActualUnitPrice / decOldActualUnitPrice, 2);
                                if (transferToDetail != null)
                                {
                                    // The target's remainder is capped at the target's own base
                                    // price. If the 8 left over exceeds a target base price of 5,
                                    // the target's discount equals its full base and actual price,
                                    // so its net price is zero.
                                    if ((decBaseUnitDiscount - decNewBaseDiscount) > transferToDetail.BaseUnitPrice)
                                    {
                                        if (blnComputeManually)
                                            SetBaseActualUnitDiscount(null, transferToDetail, Currency.Round(transferToDetail.BaseUnitPrice, OrderMaster.BaseCurrency),
                                                        Currency.Round(transferToDetail.ActualUnitPrice, transferToDetail.CurrencyCode));
                                    }
                                    else
                                    {
                                        {
                                            if (blnComputeManually)
                                                SetBaseActualUnitDiscount(null, transferToDetail, Currency.Round(decBaseUnitDiscount - decNewBaseDiscount, OrderMaster.BaseCurrency),
                                                    Currency.Round(((decBaseUnitDiscount - decNewBaseDiscount) * transferToDetail.Xrate), transferToDetail.CurrencyCode));
                                        }
                                    }

                                }
                                // The transferred line takes the original discount minus whatever
                                // the target just received, so the two add back to the original.
                                // In the example it is 20 − 8 = 12, or 20 − 5 = 15 when capped.
                                // Its actual amount is that difference times the transferred
                                // line's Xrate, without rounding.
                                if (blnComputeManually && transferToDetail != null)
                                {
                                    SetBaseActualUnitDiscount(transferredDetail, null,
                                        (decBaseUnitDiscount - transferToDetail.BaseUnitDiscount), (decBaseUnitDiscount - transferToDetail.BaseUnitDiscount) * transferredDetail.Xrate);
                                }
                                else
                                {
                                    // With no manual computation or no target, the transferred
                                    // line keeps the proportional amounts from above.
                                    SetBaseActualUnitDiscount(transferredDetail, null, decNewBaseDiscount, decNewActualDiscount);
                                }



                            }
                        }
                    }
                    else
                    {
                        // This branch handles a non-flat discount on a manually discounted line,
                        // and only the target line is updated.
                        if (transferToDetail != null)
                        {
                            // The target inherits the transferred line's discount id when the
                            // source discount is not manual and the two lines have the same parent
                            // product, product code, rate code and rate structure but different
                            // discount ids.
                            if (!lstNewDiscounts[0].FlatAmountFlag && !SourceDiscount.ManualFlag && transferredDetail.ProductDiscountId != transferToDetail.ProductDiscountId &&
                                transferToDetail.ParentProduct == transferredDetail.ParentProduct &&
                                transferToDetail.ProductCode == transferredDetail.ProductCode && transferToDetail.RateCode == transferredDetail.RateCode &&
                                 transferToDetail.RateStructure == transferredDetail.RateStructure)
                                transferToDetail.ProductDiscountId = transferredDetail.ProductDiscountId;

                            // When the discount itself is transferred, it is scaled by the target
                            // price against the old price. Example: discount 20, old base price
                            // 100, target base price 150 gives 30.00. A zero old base price leaves
                            // the target untouched.
                            if (TransferInput.IsTransferDiscount)
                            {
                                if (decOldBaseUnitPrice != decimal.Zero)
                                {
                                    decNewBaseDiscount = decimal.Round(decBaseUnitDiscount * transferToDetail.BaseUnitPrice / decOldBaseUnitPrice, 2);
                                    decNewActualDiscount = decimal.Round(decActualUnitDiscount * transferToDetail.ActualUnitPrice / decOldActualUnitPrice, 2);
                                    SetBaseActualUnitDiscount(null, transferToDetail, decNewBaseDiscount, decNewActualDiscount);
                                }
                            }
                            else if (SourceDiscount.ManualFlag && string.IsNullOrEmpty(transferToDetail.ProductDiscountId))
                            {

                                // A manual source discount that the target has no discount id for
                                // is not carried over, so the target's discounts are set to zero.
                                SetBaseActualUnitDiscount(null, transferToDetail, decimal.Zero, decimal.Zero);
                            }
                        }
                    }
                }
                else
                {
                    if (transferToDetail != null)
                    {
                        //if FLAT AMOUNT
                        if (lstNewDiscounts[0].FlatAmountFlag)
                        {
                            // A flat discount on a non-manual line still marks the target line's
                            // discount as manual.
                            if (transferToDetail != null)
                                transferToDetail.ManualDiscountFlag = true;

                            // This block follows the flat-amount steps of the manual branch. The
                            // differences are that the base amounts are rounded in the base
                            // currency, the cap copies the target's prices unrounded, and the
                            // transferred line's share is rounded in the original master's base
                            // currency and its own currency.
                            if (decBaseUnitDiscount != decimal.Zero && decOldBaseUnitPrice != decimal.Zero)
                            {
                                if (transferredDetail.BaseUnitPrice == decimal.Zero)
                                {
                                    if (blnComputeManually && transferToDetail != null)
                                        SetBaseActualUnitDiscount(null, transferToDetail, Currency.Round(decBaseUnitDiscount, OrderMaster.BaseCurrency),
                                              Currency.Round((decBaseUnitDiscount * transferToDetail.Xrate), transferToDetail.CurrencyCode));
                                }
                                else
                                {
                                    decNewBaseDiscount = decimal.Round(decBaseUnitDiscount * transferredDetail.BaseUnitPrice / decOldBaseUnitPrice, 2);
                                    decNewActualDiscount = decimal.Round(decActualUnitDiscount * transferredDetail.ActualUnitPrice / decOldActualUnitPrice, 2);

                                    if (blnComputeManually && transferToDetail != null)
                                    {
                                        // The cap keeps the target's discount from exceeding its
                                        // own base price. In that case the target's discount
                                        // equals its base and actual prices.
                                        if ((decBaseUnitDiscount - decNewBaseDiscount) > transferToDetail.BaseUnitPrice)
                                            SetBaseActualUnitDiscount(null, transferToDetail, transferToDetail.BaseUnitPrice, transferToDetail.ActualUnitPrice);
                                        else
                                        {
                                            SetBaseActualUnitDiscount(null, transferToDetail, Currency.Round(decBaseUnitDiscount - decNewBaseDiscount, OrderMaster.BaseCurrency),
                                                Currency.Round(((decBaseUnitDiscount - decNewBaseDiscount) * transferToDetail.Xrate), transferToDetail.CurrencyCode));
                                        }
                                    }

                                    // Under manual computation the transferred line gets the
                                    // remainder left after the target's discount. Otherwise it
                                    // keeps the proportional amounts.
                                    if (blnComputeManually && transferToDetail != null)
                                        SetBaseActualUnitDiscount(transferredDetail, null, Currency.Round(decBaseUnitDiscount - transferToDetail.BaseUnitDiscount, OriginalOrderMaster.BaseCurrency),
                                            Currency.Round(((decBaseUnitDiscount - transferToDetail.BaseUnitDiscount) * transferredDetail.Xrate), transferredDetail.CurrencyCode));
                                    else
                                        SetBaseActualUnitDiscount(transferredDetail, null, decNewBaseDiscount, decNewActualDiscount);

                                }
                            }
                        }
                    }
                }
            }
            lstNewDiscounts = null;
        }

        /// <summary>
        /// Writes the two unit discounts to whichever detail is non-null, and transferredDetail
        /// wins if both are given. Callers pass null for the side they do not mean to change. If
        /// both are null, nothing is written.
        /// </summary>
        private void SetBaseActualUnitDiscount(OrderDetail transferredDetail, OrderDetail transferToDetail, decimal decBaseUnitDiscount, decimal decActualUnitDiscount)
        {
            if (transferredDetail != null)
            {
                transferredDetail.BaseUnitDiscount = decBaseUnitDiscount;
                transferredDetail.ActualUnitDiscount = decActualUnitDiscount;
            }
            else if (transferToDetail != null)
            {
                transferToDetail.BaseUnitDiscount = decBaseUnitDiscount;
                transferToDetail.ActualUnitDiscount = decActualUnitDiscount;
            }
        }

        /// <summary>
        /// Finds where the new line's subscription cycle begins. It walks the product's issues in
        /// list order, takes the first issue dated on or after the transfer date, and records that
        /// issue's sequence as the new line's StartIssue and as TargetLineStartIssue. Returns
        /// DateTime.MinValue when the product has no subscription or no issue qualifies.
        /// </summary>
        private DateTime GetCycleBeginDate()
        {
            DateTime CycleBeginDate = DateTime.MinValue;
            bool _blnIssueFound = false;

            if (TransferredNewOrderDetail.Product.SubscriptionProduct != null)
            {
                SubscriptionIssues lstIssues = TransferredNewOrderDetail.Product.SubscriptionProduct.Issues.Expand();

                for (int i = 0; i <= lstIssues.Count - 1; i++)
                {
                    if (TransferInput.TransferDate <= lstIssues[i].IssueDate)
                    {
                        _blnIssueFound = true;
                        // With start issue code CURRENT, the issue before the first upcoming one
                        // is used, so the cycle starts with the issue already under way. For
                        // issues A < B with the transfer date between them, CURRENT gives A and
                        // any other code gives B. The first issue in the list has no predecessor
                        // and is used itself.
                        if (TransferredNewOrderDetail.Product.SubscriptionProduct.StartIssueCode == "CURRENT" && i > 0)
                        {
                            CycleBeginDate = lstIssues[i - 1].IssueDate;
                            TransferredNewOrderDetail.StartIssue = lstIssues[i - 1].IssueSeq;
                            TransferProcessInfo.TargetLineStartIssue = lstIssues[i - 1].IssueSeq;
                            break;

                        }
                        else
                        {
                            CycleBeginDate = lstIssues[i].IssueDate;
                            TransferProcessInfo.TargetLineStartIssue = lstIssues[i].IssueSeq;
                            TransferredNewOrderDetail.StartIssue = lstIssues[i].IssueSeq;
                            break;

                        }
                    }
                    else if (TransferInput.TransferDate == lstIssues[i].IssueDate && i == lstIssues.Count - 1)
                    {
                        _blnIssueFound = true;
                        CycleBeginDate = lstIssues[i - 1].IssueDate;
                        TransferredNewOrderDetail.StartIssue = lstIssues[i - 1].IssueSeq;
                        TransferProcessInfo.TargetLineStartIssue = lstIssues[i - 1].IssueSeq;
                    }
                }
            }
            // MinValue is the sentinel meaning no begin date could be found.
            if (_blnIssueFound)
                return CycleBeginDate;
            else
                return DateTime.MinValue;
        }

        /// <summary>
        /// Mirrors GetCycleBeginDate for the end of the cycle. It compares the new line's
        /// CycleEndDate with each issue's IssueEndDate and records the chosen issue as EndIssue and
        /// TargetLineEndIssue. The new line's CycleEndDate must therefore be set before this is
        /// called.
        /// </summary>
        private DateTime GetCycleEndDate()
        {
            DateTime CycleEndDate = DateTime.MinValue;
            bool _blnIssueFound = false;

            if (TransferredNewOrderDetail.Product.SubscriptionProduct != null)
            {
                SubscriptionIssues lstIssues = TransferredNewOrderDetail.Product.SubscriptionProduct.Issues.Expand();

                for (int i = 0; i <= lstIssues.Count - 1; i++)
                {
                    if (TransferredNewOrderDetail.CycleEndDate <= lstIssues[i].IssueEndDate)
                    {
                        _blnIssueFound = true;
                        // The CURRENT start issue code also shifts the end back by one issue, to
                        // the one before the first issue ending on or after the cycle end date.
                        if (TransferredNewOrderDetail.Product.SubscriptionProduct.StartIssueCode == "CURRENT" && i > 0)
                        {
                            CycleEndDate = lstIssues[i - 1].IssueEndDate;
                            TransferredNewOrderDetail.EndIssue = lstIssues[i - 1].IssueSeq;
                            TransferProcessInfo.TargetLineEndIssue = lstIssues[i - 1].IssueSeq;
                            break;

                        }
                        else
                        {
                            CycleEndDate = lstIssues[i].IssueEndDate;
                            TransferredNewOrderDetail.EndIssue = lstIssues[i].IssueSeq;
                            TransferProcessInfo.TargetLineEndIssue = lstIssues[i].IssueSeq;
                            break;

                        }
                    }
                    else if (TransferredNewOrderDetail.CycleEndDate == lstIssues[i].IssueEndDate && i == lstIssues.Count - 1)
                    {
                        _blnIssueFound = true;
                        CycleEndDate = lstIssues[i - 1].IssueEndDate;
                        TransferredNewOrderDetail.EndIssue = lstIssues[i - 1].IssueSeq;
                        TransferProcessInfo.TargetLineEndIssue = lstIssues[i - 1].IssueSeq;
                    }
                }
            }
            if (_blnIssueFound)
                return CycleEndDate;
            else
                return DateTime.MinValue;
        }

        /// <summary>
        /// Passing 0 makes the worker resolve the product from the transfer state instead.
        /// </summary>
        protected virtual DateTime GetStartDateForTransferToSubscription(BusinessContext businessContext)
        {
            return GetStartDateForTransferToSubscription(businessContext, 0);
        }

        /// <summary>
        /// Returns the date of the earliest unfulfilled regular issue (supplement_seq 0,
        /// fulfill_date null) dated on or after the transfer date. It also stores that issue's
        /// sequence in TargetLineStartIssue when TransferProcessInfo exists. Returns
        /// DateTime.MinValue when the query finds no such issue.
        /// </summary>
        protected virtual DateTime GetStartDateForTransferToSubscription(BusinessContext businessContext, long productID)
        {
            //New product start date will be the issue date of the first occurring issue for the transfer date
            DateTime startDate = DateTime.MaxValue;
            SimpleRequest req = null;
            DataSet ds = null;
            long lngProductID;
            if (productID == 0)
            {
                // When no product id is given, the product is resolved in this order:
                // TransferProcessInfo's target product, then TransferInput.NewProductId if
                // positive, then the requested line's product.
                lngProductID = TransferProcessInfo != null ? TransferProcessInfo.TargetProductId : TransferInput.NewProductId > 0 ? TransferInput.NewProductId : TransferRequestedDetail.ProductId;
            }
            else
            {
                lngProductID = productID;
            }
            StringBuilder sbCommand = new StringBuilder();
            sbCommand.Append(" SELECT ISSUE_DATE, ISSUE_SEQ ");
            // The (nolock) hint lets SQL Server read without taking shared locks, so the query can
            // see rows that are not yet committed.
            sbCommand.Append(" FROM  SUB_ISSUE  (nolock)");
            sbCommand.Append(" WHERE PRODUCT_ID =  ");
            sbCommand.Append(lngProductID);
            sbCommand.Append(" AND   supplement_seq = 0  ");
            // The inner query picks the lowest qualifying sequence, and the outer query reads that
            // issue's date and sequence.
            sbCommand.Append(" AND   ISSUE_SEQ = (  ");
            sbCommand.Append(" select MIN(issue_SEQ) ");
            sbCommand.Append(" FROM   sub_issue  (nolock)   ");
            sbCommand.Append(" where  product_id = ");
            sbCommand.Append(lngProductID);
            sbCommand.Append(" and    issue_date >=   ");
            // The transfer date comes from TransferProcessInfo when present, otherwise from
            // TransferInput, and it is written in invariant format as a quoted literal.
            sbCommand.Append(Functions.QuoteString(Functions.InvariantDateFormat(TransferProcessInfo != null ? TransferProcessInfo.TransferDate : TransferInput.TransferDate)));
            sbCommand.Append(" and  supplement_seq  = 0 ");
            sbCommand.Append(" and fulfill_date is null )");
            req = new SimpleRequest("StartDate", sbCommand.ToString());
            ds = OrderCommon.ReturnDataTableQuery(businessContext, req);

            // No data set, no table or no row all map to MinValue rather than the initial
            // MaxValue.
            if (ds == null || ds.Tables.Count == 0 || ds.Tables[0].Rows.Count == 0)
            {
                startDate = DateTime.MinValue;
            }
            else
            {
                if (TransferProcessInfo != null)
                {
                    TransferProcessInfo.TargetLineStartIssue = Convert.ToInt64(ds.Tables[0].Rows[0]["ISSUE_SEQ"]);
                }
                startDate = (System.DateTime)(ds.Tables[0].Rows[0]["ISSUE_DATE"]);
            }

            return startDate;
        }

        /// <summary>
        /// Finds where the source line's subscription ends. If the transfer falls exactly on
        /// cycleBeginDate and startIssue is non-negative, the source ends there with startIssue as
        /// its end issue, and no query runs. Otherwise it locates the issue right after the last
        /// regular issue before asOfDate. It returns that issue's date minus one day and its
        /// sequence minus one, and records the sequence as SourceLineEndIssue.
        /// </summary>
        private DateTime GetSubscriptionEndDate(BusinessContext businessContext, long productId, DateTime cycleBeginDate, long startIssue, DateTime asOfDate)
        {
            DateTime endDate = new DateTime();

            SimpleRequest req = null;
            DataSet ds = null;

            if (TransferProcessInfo.TransferDate == cycleBeginDate && startIssue >= 0)
            {
                TransferProcessInfo.SourceLineEndIssue = startIssue;
                return cycleBeginDate;
            }
            else
            {
                StringBuilder sbCommand = new StringBuilder();
                // Example: the last regular issue before asOfDate is seq 4 and seq 5 follows. The
                // row for seq 5 yields the day before issue 5 and the sequence 4. If no issue
                // follows, the query returns no row.
                sbCommand.Append(" SELECT ISSUE_DATE -1, ISSUE_SEQ -1 ");
                sbCommand.Append(" FROM  SUB_ISSUE  (nolock)");
                sbCommand.Append(" WHERE PRODUCT_ID =  ");
                sbCommand.Append(productId);
                sbCommand.Append(" AND   supplement_seq = 0  ");
                sbCommand.Append(" AND   ISSUE_SEQ = (  ");
                sbCommand.Append(" select MAX(issue_SEQ) + 1 ");
                sbCommand.Append(" FROM   sub_issue  (nolock)   ");
                sbCommand.Append(" where  product_id = ");
                sbCommand.Append(productId);
                // The strict bound applies only when asOfDate is the transfer date, so an issue
                // dated exactly on the transfer date does not count as one before it.
                if (asOfDate == TransferProcessInfo.TransferDate)
                {
                    sbCommand.Append(" and    issue_date <   ");
                }
                else
                {
                    sbCommand.Append(" and    issue_date < =  ");
                }
                sbCommand.Append(Functions.QuoteString(Functions.InvariantDateFormat(asOfDate)));
                sbCommand.Append(" and  supplement_seq  = 0 ) ");

                req = new SimpleRequest("StartDate", sbCommand.ToString());
                ds = OrderCommon.ReturnDataTableQuery(businessContext, req);



                // An empty result gives DateTime.MinValue, and SourceLineEndIssue is left
                // unchanged.
                if (ds == null || ds.Tables.Count == 0 || ds.Tables[0].Rows.Count == 0)
                {
                    endDate = DateTime.MinValue;
                }
                else
                {
                    // Column 1 is ISSUE_SEQ − 1 and column 0 is ISSUE_DATE − 1 from the query
                    // above.
                    TransferProcessInfo.SourceLineEndIssue = Convert.ToInt64(ds.Tables[0].Rows[0][1]);
                    if (asOfDate == TransferProcessInfo.TransferDate)
                    {
                        TransferProcessInfo.SourceLineEndIssue = Convert.ToInt64(ds.Tables[0].Rows[0][1]);
                    }
                    endDate = (System.DateTime)(ds.Tables[0].Rows[0][0]);
                }

                return endDate;
            }
        }

        /// <summary>
        /// Returns true when the last entry in the requested line's issue fulfillments has an issue
        /// date on or after the given transfer date, meaning an issue at or after the transfer has
        /// already been fulfilled. A line with no fulfillments returns false.
        /// </summary>
        protected bool IsIssueFulfilledForTransferDate(DateTime NewTransferDate)
        {
            int intFulfillmentCount = 0;
            bool CreateBaseJournalFlag = false;

            if (TransferRequestedDetail.SubscriptionIssueFulfillments.Expand().Count > 0)
            {
                // Only the last entry in collection order is examined.
                intFulfillmentCount = TransferRequestedDetail.SubscriptionIssueFulfillments.Count - 1;

                if (TransferRequestedDetail.SubscriptionIssueFulfillments[intFulfillmentCount].IssueDate >= NewTransferDate)
                    CreateBaseJournalFlag = true;
                else
                    CreateBaseJournalFlag = false;
            }
            else
                CreateBaseJournalFlag = false;

            return CreateBaseJournalFlag;
        }

        /// <summary>
        /// Moves the payment schedule to the target line and then empties the transferred line. The
        /// copy happens only when a target exists, the transferred line has schedules, and its pay
        /// frequency is not SCHEDULE (case-insensitive). After that, all of the transferred line's
        /// schedules and actual amounts are cleared regardless of the copy.
        /// </summary>
        protected void UpdateMeeting(OrderDetail transferredDetail, OrderDetail transferToDetail)
        {
            if (transferToDetail != null && transferredDetail.PaymentSchedules.Expand().Count > 0)
            {
                // Previous due dates and percentages are collected before RemoveAll below discards
                // the schedules they come from.
                SortedList srtList = GetPreviousDueDatesAndPercentages((Milerel.API.Base.OrderInfo.OrderPaymentSchedules)transferredDetail.PaymentSchedules);
                if (srtList != null && !string.Equals(transferredDetail.PayFrequencyCode.ToUpper(), "SCHEDULE", StringComparison.InvariantCultureIgnoreCase))
                {
                    CopySchedule(srtList, transferToDetail);
                }
            }

            transferredDetail.PaymentSchedules.RemoveAll();
            transferredDetail.ActualTaxAmount = decimal.Zero;
            transferredDetail.ActualUnitPrice = decimal.Zero;
            transferredDetail.ActualUnitDiscount = decimal.Zero;
            transferredDetail.ActualCouponAmount = decimal.Zero;
            transferredDetail.ActualShipAmount = decimal.Zero;
            transferredDetail.ActualAgencyUnitDiscount = decimal.Zero;
            transferredDetail.ActualAdjustment = decimal.Zero;
            transferredDetail.ActualSpaceCreditAmount = decimal.Zero;
            transferredDetail.ActualTradeForServiceAmount = decimal.Zero;
            transferredDetail.ActualExtendedAmount = decimal.Zero;
            transferredDetail.ActualTotalAmount = decimal.Zero;
            // SetBaseAmounts is called last, after every actual amount has been set to zero.
            SetBaseAmounts(transferredDetail);

        }

        /// <summary>
        /// Removes transfer validation issues left by an earlier run from the requested line and
        /// the new line. Each key is built from the issue code and the detail it was asserted on,
        /// and a null detail is skipped.
        /// </summary>
        private void RemoveIssue()
        {
            if (TransferRequestedDetail != null)
            {
                // The last three keys in this group match the issues ValidateTransferDate asserts
                // against the requested line.
                TransferRequestedDetail.ValidationIssues.Remove((Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_XFR_UNABLE_TO_PREPARE_ORDER_ISSUE", TransferRequestedDetail)));
                TransferRequestedDetail.ValidationIssues.Remove((Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_XFR_TRANSFER_DATE_CANNOT_BE_LESS_THAN_MTG_INV_DATE_ISSUE", TransferRequestedDetail)));
                TransferRequestedDetail.ValidationIssues.Remove((Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_XFR_TRANSFER_DATE_CANNOT_BE_LESS_THAN_ORIGINAL_BEGIN_DATE_ISSUE", TransferRequestedDetail)));
                TransferRequestedDetail.ValidationIssues.Remove((Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_XFR_TRANSFER_DATE_GREATER_THAN_END_DATE_ISSUE", TransferRequestedDetail)));
                // This key is built from the requested detail, on which it is asserted in
                // ValidateTransferDate.
                TransferRequestedDetail.ValidationIssues.Remove((Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_XFR_SUB_ISSUE_FULFILLED_ON_TRANSFER_DATE_ISSUE", TransferRequestedDetail)));
            }
            if (TransferredNewOrderDetail != null)
            {
                // These keys are removed from the new line's issues, not the requested line's.
                TransferredNewOrderDetail.ValidationIssues.Remove((Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_XFR_REVENUE_DISTRIBUTION_NOT_EXISTS", TransferredNewOrderDetail)));
                TransferredNewOrderDetail.ValidationIssues.Remove((Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_XFR_UNABLE_TO_DETERMINE_BEGIN_DATE_SUB_PRODUCT", TransferredNewOrderDetail)));
                TransferredNewOrderDetail.ValidationIssues.Remove((Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_XFR_UNABLE_TO_DETERMINE_END_DATE_ISSUE", TransferredNewOrderDetail)));
                TransferredNewOrderDetail.ValidationIssues.Remove((Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_XFR_UNABLE_TO_DETERMINE_BEGIN_DATE_NEW_PRODUCT_ISSUE", TransferredNewOrderDetail)));
            }
        }

        /// <summary>
        /// Validates the transfer date. It first sets TransferredNewOrderDetail to the target
        /// master's detail whose line number equals NewOrderLineNumber, or null if none matches.
        /// Each failure sets TransferProcessResult.Success to false, asserts one issue on the
        /// requested line and returns false.
        /// </summary>
        private bool ValidateTransferDate()
        {
            TransferredNewOrderDetail = TransferProcessInfo.TargetOrderMaster.Details.Expand().Find(x => x.OrderLineNumber == this.NewOrderLineNumber) as OrderDetail;
            DateTime dtTransferDate = TransferInput.TransferDate;
            // MTG lines are checked only against their invoice date, and only when one is set, so
            // the cycle date checks below never apply to them. This comparison is case-sensitive,
            // while the SUB check below ignores case.
            if (TransferRequestedDetail.Subsystem == "MTG")
            {
                if (TransferRequestedDetail.InvoiceDate != DateTime.MinValue)
                {
                    if (dtTransferDate < TransferRequestedDetail.InvoiceDate)
                    {
                        this.TransferProcessResult.Success = false;
                        TransferRequestedDetail.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("ORD_XFR_TRANSFER_DATE_CANNOT_BE_LESS_THAN_MTG_INV_DATE_ISSUE", TransferRequestedDetail, null, null));
                        return false;
                    }
                }
                return true;
            }
            else if (dtTransferDate < OriginalOrderDetail.CycleBeginDate)
            {
                this.TransferProcessResult.Success = false;
                TransferRequestedDetail.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("ORD_XFR_TRANSFER_DATE_CANNOT_BE_LESS_THAN_ORIGINAL_BEGIN_DATE_ISSUE", TransferRequestedDetail, null, null));
                return false;
            }
            else if (dtTransferDate > OriginalOrderDetail.CycleBeginDate && dtTransferDate > OriginalOrderDetail.CycleEndDate)
            {
                this.TransferProcessResult.Success = false;
                TransferRequestedDetail.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("ORD_XFR_TRANSFER_DATE_GREATER_THAN_END_DATE_ISSUE", TransferRequestedDetail, null, null));
                return false;
            }
            else
            {
                // Subscription lines are rejected when an issue on or after the transfer date has
                // already been fulfilled.
                if (TransferRequestedDetail.Subsystem.Equals("SUB", StringComparison.InvariantCultureIgnoreCase))
                {
                    if (IsIssueFulfilledForTransferDate(dtTransferDate))
                    {
                        this.TransferProcessResult.Success = false;
                        TransferRequestedDetail.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("ORD_XFR_SUB_ISSUE_FULFILLED_ON_TRANSFER_DATE_ISSUE", TransferRequestedDetail, null, null));
                        return false;
                    }
                }

                return true;
            }
        }



        /// <summary>
        /// Cached fraction of service and the flag that says whether it holds a computed value. The
        /// constructor sets them to false and zero.
        /// </summary>
        private bool _IsFractionOfServiceComputed;
        private decimal _FractionOfService;
    }

}
