/*
 * Builds a cancellation, return or standing-order termination for the lines of an order,
 * recalculates it after the user edits it, and then posts it. CreateCancellation fills a
 * CancellationDTO with one CancellationDetailDTO per line, holding exclusion reasons, mode, AR
 * totals and default fee and write-off. RecalculateCancellationAmount pushes parent values to sub
 * lines, clears and re-raises validation issues, and reprices returns and prorated lines.
 * ProcessCancellation runs that recalculation again, checks issues, dates and card authorisations,
 * and then posts reversal, write-off, fee and recognition ARTransaction rows and inventory
 * receipts before saving the order. Every public entry point first sets CancellationOrderMaster
 * and Cancellation, which all the helpers read.
 */
namespace Milerel.API.Base.OrderInfo
{
	using System;
	using TIMSS.Common;
	using System.Linq;
	using System.Collections;
	using System.Collections.Generic;
	using Milerel.API.Core;
	using Milerel.API.Generated.AccountingInfo;
	using Milerel.API.Generated.CreditCardInfo;
	using Milerel.API.Generated.CustomerInfo;
	using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
	using Milerel.API.Generated.ExhibitionInfo;
	using Milerel.API.Generated.GeneralLedgerInfo;
	using Milerel.API.Generated.InventoriedProductInfo;
	using Milerel.API.Generated.MeetingInfo;
	using Milerel.API.Generated.OrderInfo;
	using Milerel.API.Generated.ProductInfo;
	using Milerel.API.Generated.GlobalDataCacheInfo;
	using Milerel.API.Core.Validation;
	using TIMSS.SqlObjects;
	using Enums = TIMSS.Enumerations;
	using Currency = TIMSS.Common.Currency;

	/// <summary>
	/// Builds, recalculates and posts cancellations, terminations and returns for the lines of one
	/// order. The order and the DTO are held in properties and shared by every step, so a single
	/// instance should serve one order at a time.
	/// </summary>
	[Serializable]
    public class CancellationHelper
    {
        /// <summary>
        /// The order being worked on. Each public entry point assigns it before any helper runs,
        /// and many helpers dereference it without a null check, so a helper must not be called on
        /// its own before an entry point has set it.
        /// </summary>
        protected OrderMaster CancellationOrderMaster { get; set; }
        /// <summary>
        /// The DTO for the current run. CreateCancellation makes a new one, while
        /// RecalculateCancellationAmount and ProcessCancellation take the DTO from the caller, so
        /// requested values the user edited between calls are what those methods work on.
        /// </summary>
        protected CancellationDTO Cancellation { get; set; }
        /// <summary>
        /// Line numbers picked for cancellation, made up of the requested line and its related or
        /// standing-order lines. When it is null, every line of the order is considered.
        /// </summary>
        protected List<int> LinesBeingCancelled { get; set; }

        /// <summary>
        /// Sets up the recompute-discount option. It can only be turned on when a shipped or picked
        /// inventory line, not yet cancelled or returned, carries a discount that is order level.
        /// Otherwise it stays false and read-only.
        /// </summary>
        protected virtual void SetDiscountRecalcullation()
        {
            // The defaults are written first, so the option stays off and locked whenever no
            // qualifying discount id is found or the lookup finds no order-level row.
            this.Cancellation.RequestedRecomputeDiscountFlag = false;
            this.Cancellation.IsRecomputeDiscountReadOnly = true;
            // Only stock lines that are picked or shipped, not cancelled or returned, and that
            // carry a discount id count. Duplicate ids are removed, so several lines sharing one
            // discount give a single entry in the filter.
            var discountIds = this.CancellationOrderMaster.Details.Expand()
                            .Where(a => ((OrderDetail)a).Subsystem.StringsEqual("INV") && !((OrderDetail)a).LineStatusCode.StringInArr("C", "R") && ((OrderDetail)a).FulfillStatusCode.StringInArr("P", "S") && !string.IsNullOrEmpty(((OrderDetail)a).ProductDiscountId))
                            .Select(a => ((OrderDetail)a).ProductDiscountId).Distinct().ToList();
            // When no line qualifies, no discount query is run and the option keeps the off,
            // read-only values set above.
            if (discountIds.Count > 0)
            {
                // Each id and org value has its quotes doubled before going into the filter text.
                // Dropping that would let a quote inside a value break the IN clause.
                var query = string.Format("PRODUCT_DISCOUNT_ID in ('{0}') and ORG_ID='{1}' and ORG_UNIT_ID='{2}'", string.Join("','", discountIds.Select(a => a.Replace("'", "''"))), (CancellationOrderMaster.OrganizationId ?? string.Empty).Replace("'", "''"), (CancellationOrderMaster.OrganizationUnitId ?? string.Empty).Replace("'", "''"));
                // A read-only collection is enough here, because the discounts are only read for
                // their OrderLevelFlag and never changed.
                var productDiscounts = this.CancellationOrderMaster.GetCollectionReadOnly(Enums.NamespaceEnum.ProductInfo, "ProductDiscounts") as ProductDiscounts;
                // The filter has to be added before Fill, which loads only the discount rows for
                // the listed ids within the order's organisation and unit.
                productDiscounts.Filter.Add(new FilterItem(query));
                productDiscounts.Fill();
                // One order-level discount among the loaded rows is enough to turn the option on
                // and unlock it for the user.
                if (productDiscounts.Expand().Where(a => ((ProductDiscount)a).OrderLevelFlag).ToList().Count > 0)
                {
                    this.Cancellation.RequestedRecomputeDiscountFlag = true;
                    this.Cancellation.IsRecomputeDiscountReadOnly = false;
                }
            }
        }

        /// <summary>
        /// Must run before AddNewCancellationDetails. That method copies DefaultWriteOffFlag and
        /// CancellationDate into each line and adds lines to the list created here.
        /// </summary>
        protected virtual void AssignCancellationValues(OrderMaster oOrderMaster, CancellationDTO oCancellation)
        {
            // Runs first so that RequestedRecomputeDiscountFlag is known before
            // CreateCancellationForReturn reads it in a later step. It reads the class properties
            // rather than the parameters, so CreateCancellation must set both properties before
            // this call.
            SetDiscountRecalcullation();
            // A new empty list replaces any earlier details, so AddNewCancellationDetails always
            // starts from nothing for this DTO.
            oCancellation.CancellationDetails = new List<CancellationDetailDTO>();
            // The DTO keeps the order number, and RecalculateCancellationAmount and
            // ProcessCancellation compare it with the order they are given, doing nothing when the
            // two differ.
            oCancellation.OrderNumber = oOrderMaster.OrderNumber;
            // InvoiceCurrency is the currency code that most Currency.Round calls in this class
            // use, so it must be set before any amount is prorated.
            oCancellation.InvoiceCurrency = oOrderMaster.CurrencyCode;
            // Last day of the current server month: go back to the first of the month, add one
            // month, then step back one day. Example: on 14 March, 1 April minus 1 day gives
            // 31 March. On 31 January, 1 February minus 1 day gives 31 January.
            oCancellation.CancellationDate = Global.ServerDateTime.Date.AddDays(1 - Global.ServerDateTime.Date.Day).AddMonths(1).AddDays(-1);
            // A boolean application parameter. AddNewCancellationDetails copies it into each
            // line's RequestedWriteOffFlag, and AssignCancellationDetailValues uses it to decide
            // whether to fill a default write-off.
            oCancellation.DefaultWriteOffFlag = CachedApplicationParameter.GetParameterValue<bool>("ORD", "DEFAULT_WRITE_OFF_ON_CANCEL");
        }

        /// <summary>
        /// Returns the reason a line cannot be cancelled, or an empty string when it can. A later
        /// matching check overwrites an earlier reason. An active FND cash or matching-gift line
        /// returns straight away and takes priority over the others.
        /// </summary>
        protected virtual string GetExclusionReason(OrderDetail orderDetail)
        {
            // Starts empty, and an empty result means the line can be cancelled.
            // AddNewCancellationDetails tests it with string.IsNullOrEmpty.
            string invalidCancellationReason = string.Empty;
            // A line in status H cannot be cancelled until it is moved to proforma or active.
            if (orderDetail.LineStatusCode.StringsEqual("H"))
            {
                invalidCancellationReason = "Line Status must be either Proforma or Active before canceling the order line.";
            }

            // Only a parent line is checked here (its own line number equals the related line
            // number). Sub lines are checked against their parent during recalculation.
            if (orderDetail.Subsystem.StringsEqual("INV") && orderDetail.FulfillStatusCode.StringInArr("S", "P") && orderDetail.OrderLineNumber == orderDetail.RelatedLineNumber && !orderDetail.Product.ReturnableFlag)
            {
                invalidCancellationReason = string.Format("{0} has been shipped and is not returnable,therefore product cannot be returned.", orderDetail.ProductCode);
            }

            // FND cash and matching-gift lines are checked last. Only an active one (status A) is
            // excluded here, and lines in other statuses fall through with whatever reason the
            // earlier checks set.
            if (orderDetail.Subsystem.StringsEqual("FND") && (orderDetail.ProductTypeCode.StringInArr("CASH", "MATCHING_GIFT")))
            {
                if (orderDetail.LineStatusCode.StringsEqual("A"))
                {
                    return "Active cash and matching gift orders can not be cancelled without full refund.";
                }
            }
            return invalidCancellationReason;
        }

        /// <summary>
        /// Runs in two passes. The first handles returns, which recompute the order copy held in
        /// computableOrderMaster. The second prices the other lines, and it reads from that
        /// recomputed copy whenever any return was found.
        /// </summary>
        protected virtual void AssignCancellationDetailValues(OrderMaster oOrderMaster, CancellationDTO oCancellation, OrderMaster computableOrderMaster)
        {
            // Set when any cancellable line is a return. The second loop then prices the other
            // lines from the computable copy instead of the real order.
            bool performReturn = false;

            // First pass: it spreads sub-line invalidity to parents and sets up every cancellable
            // return on the computable copy.
            foreach (var cancelDetail in oCancellation.CancellationDetails)
            {
                if (cancelDetail.IsCancellationValid)
                {
                    // A parent line becomes invalid when any of its sub lines is invalid, so a
                    // group is never partly cancelled. This only covers sub lines whose entries
                    // appear earlier in the list or were already marked.
                    var invalidSubLineDetails = oCancellation.CancellationDetails.Where(a => !a.IsCancellationValid && cancelDetail.SubLines.Contains(a.OrderLineNumber)).ToList();
                    if (invalidSubLineDetails != null && invalidSubLineDetails.Count > 0)
                    {
                        // CanCancel is cleared as well, so the parent drops out of the second pass
                        // here and out of every later step that checks CanCancel.
                        cancelDetail.IsCancellationValid = false;
                        cancelDetail.InvalidCancellationReason = "One of the sub line is invalid for cancellation.";
                        cancelDetail.CanCancel = false;
                    }
                }

                // Only cancellable returns are set up here. A return marked invalid keeps the
                // values AddNewCancellationDetails gave it.
                if (cancelDetail.CanCancel && cancelDetail.CancellationMode == CancelMode.RETURN)
                {
                    performReturn = true;
                    // Without a computable copy no return gets its defaults, but performReturn is
                    // still true, so the second loop finds om null and prices no line.
                    if (computableOrderMaster != null)
                    {
                        // The line is looked up by number in the copy rather than in the real
                        // order, because CreateCancellationForReturn may reprice the copy when
                        // discounts are recomputed.
                        var oOrderDetail = computableOrderMaster.Details.Expand().Find(a => ((OrderDetail)a).OrderLineNumber == cancelDetail.OrderLineNumber) as OrderDetail;
                        if (oOrderDetail != null)
                        {
                            // Fills the return defaults, such as full quantity, original bin and
                            // warehouse, kept shipping, fee and refund, and may reprice the copy
                            // to find the new discount.
                            CreateCancellationForReturn(oOrderDetail, cancelDetail, computableOrderMaster);
                        }
                        // With no LinesBeingCancelled list nothing is preselected here. Only lines
                        // in a list built by CreateCancellation are marked selected.
                        if (LinesBeingCancelled != null)
                        {
                            if (LinesBeingCancelled.Contains(cancelDetail.OrderLineNumber))
                            {
                                cancelDetail.IsSelectedForCancellation = true;
                            }
                        }
                    }
                }
            }

            // Second pass: non-return lines. It runs after every return was set up, because those
            // setups may have changed figures on the computable copy.
            foreach (var cancelDetail in oCancellation.CancellationDetails)
            {
                if (cancelDetail.CanCancel && !(cancelDetail.CancellationMode == CancelMode.RETURN))
                {
                    OrderMaster om = oOrderMaster;

                    // After a return has recomputed the order copy, the other lines must be priced
                    // from that copy so both sets of figures agree.
                    if (performReturn)
                    {
                        om = computableOrderMaster;
                    }

                    if (om != null)
                    {
                        // calculatedOrderDetail comes from om, which may be the computable copy,
                        // so its prices and quantities can differ from the real line.
                        OrderDetail calculatedOrderDetail = om.Details.Expand().Find(a => ((OrderDetail)a).OrderLineNumber == cancelDetail.OrderLineNumber) as OrderDetail;

                        if (calculatedOrderDetail != null)
                        {
                            // The product account set in effect on the order date supplies the
                            // write-off and cancellation accounts used below.
                            ProductAccount productAccount = calculatedOrderDetail.GetProductAccountForDate(calculatedOrderDetail.OrderDate);
                            // Write-off and cancellation accounts are only taken for priced
                            // products. Zero-price products are left out, and so are inventory
                            // products of type S that use COMP pricing.
                            if (productAccount != null && calculatedOrderDetail.Product != null && (!calculatedOrderDetail.Product.ZeroPriceFlag) && ((!(calculatedOrderDetail.Product.IsINVProduct && calculatedOrderDetail.Product.ProductTypeCode.StringsEqual("S")) || !calculatedOrderDetail.Product.PricingMethodCode.StringsEqual("COMP"))))
                            {
                                cancelDetail.WriteOffAccount = productAccount.WriteOffAccount;

                                // The company lookup queries the GL accounts and asserts an issue
                                // for a missing account, so it is only made when the account is
                                // not empty.
                                if (!string.IsNullOrEmpty(cancelDetail.WriteOffAccount))
                                    cancelDetail.WriteoffCompany = GetCompanyForAccount(cancelDetail.WriteOffAccount);

                                cancelDetail.CancellationAccount = productAccount.CancellationAccount;
                            }

                            // Proforma lines skip the revenue and tax calculation, so the balances
                            // below use whatever revenue and tax the DTO already holds for them.
                            if (!cancelDetail.IsProformaCancellation)
                            {
                                this.SetRevenueAndTaxAmountForLine(calculatedOrderDetail, cancelDetail);
                            }

                            // MBR and SUB lines get a comment with the effective date in it. Other
                            // lines get a plain adjustment comment with the order and line
                            // numbers.
                            cancelDetail.RequestedComment = this.GetDefaultComment(cancelDetail);
                            if (oCancellation.DefaultWriteOffFlag)
                            {
                                // Default write-off = paid - refunded - revenue - tax - fee,
                                // capped at zero, so only a shortfall (a debit balance) is written
                                // off. Example: paid 100, revenue 60, tax 10, fee 50 gives -20. If
                                // the fee were 20, the result would be +10, which becomes 0.
                                var balanceAmount = cancelDetail.LinePaidAmount - cancelDetail.LineRefundedAmount - cancelDetail.LineRevenueAmount - cancelDetail.LineTaxAmount - cancelDetail.RequestedLineCancellationFeeAmount;
                                if (balanceAmount > 0)
                                    balanceAmount = 0;

                                // The default is kept apart from the requested amount, so
                                // RecalculateCancellationAmount can apply the default again
                                // whenever the line's write-off flag is on.
                                cancelDetail.LineDefaultWriteOffAmount = balanceAmount;
                                cancelDetail.RequestedLineWriteOffAmount = balanceAmount;
                            }
                            // Credit the customer is owed after the write-off.
                            // LineCancellationBalance below is the same figure with the sign
                            // flipped.
                            cancelDetail.SuggestedCreditAmount = cancelDetail.LinePaidAmount - cancelDetail.LineRefundedAmount - cancelDetail.LineRevenueAmount - cancelDetail.LineTaxAmount - cancelDetail.RequestedLineCancellationFeeAmount - cancelDetail.RequestedLineWriteOffAmount;
                            cancelDetail.LineCancellationBalance = cancelDetail.LineRevenueAmount + cancelDetail.LineTaxAmount + cancelDetail.RequestedLineCancellationFeeAmount + cancelDetail.RequestedLineWriteOffAmount - (cancelDetail.LinePaidAmount - cancelDetail.LineRefundedAmount);
                            if (LinesBeingCancelled != null)
                            {
                                if (LinesBeingCancelled.Contains(cancelDetail.OrderLineNumber))
                                {
                                    cancelDetail.IsSelectedForCancellation = true;
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Adds up this line's AR transactions into paid, balance, refunded, write-off, adjustment,
        /// invoiced and receipt totals. The amounts are added to whatever the DTO already holds, so
        /// the method must run only once per fresh DTO.
        /// </summary>
        protected virtual void SetAmountsFromTransaction(CancellationDetailDTO cancelDetail)
        {
            // Every AR transaction of the order is scanned and matched by line number. The
            // transactions are only read here, never changed.
            foreach (var txn in this.CancellationOrderMaster.Transactions.Expand())
            {
                var oTxn = txn as ARTransaction;
                if (oTxn.OrderLineNumber == cancelDetail.OrderLineNumber)
                {
                    // Types 1 and 3 feed the paid total, which has its sign flipped at the end.
                    if ((oTxn.TransactionTypeCode.StringInArr("1", "3")))
                    {
                        cancelDetail.LinePaidAmount = cancelDetail.LinePaidAmount + oTxn.ActualAmount;
                    }

                    // Types 9 and 5 are the only ones left out of the running balance. Every other
                    // type counts, including receipts.
                    if (!(oTxn.TransactionTypeCode.StringInArr("9", "5")))
                    {
                        cancelDetail.LineBalanceAmount = cancelDetail.LineBalanceAmount + oTxn.ActualAmount;
                    }

                    // One transaction can feed several totals. For example, a type 2 adds to the
                    // balance, refunded and receipt totals at the same time.
                    if (oTxn.TransactionTypeCode.StringsEqual("2"))
                    {
                        cancelDetail.LineRefundedAmount = cancelDetail.LineRefundedAmount + oTxn.ActualAmount;
                    }

                    // Type 5 adds to the write-off total but, as set above, not to the running
                    // balance.
                    if (oTxn.TransactionTypeCode.StringsEqual("5"))
                    {
                        cancelDetail.LineWriteOffAmount = cancelDetail.LineWriteOffAmount + oTxn.ActualAmount;
                    }

                    if (oTxn.TransactionTypeCode.StringsEqual("6"))
                    {
                        cancelDetail.LineAdjustmentAmount = cancelDetail.LineAdjustmentAmount + oTxn.ActualAmount;
                    }

                    if (oTxn.TransactionTypeCode.StringsEqual("4"))
                    {
                        // Type 4 feeds the invoiced total, which
                        // ValidateCancellationFeeAndWriteOffs uses with the adjustment total as
                        // the upper limit for a fee.
                        cancelDetail.LineInvoicedAmount = cancelDetail.LineInvoicedAmount + oTxn.ActualAmount;
                        // When a line has several type 4 transactions, the sale date comes from
                        // the last one in collection order.
                        cancelDetail.SaleDate = oTxn.TransactionDate;
                    }

                    if ((oTxn.TransactionTypeCode.StringInArr("1", "2", "3")))
                    {
                        // The receipt total covers types 1, 2 and 3, so it differs from the paid
                        // total by the type 2 amounts. ProcessCancellation sums its absolute value
                        // to decide whether card checks are needed.
                        cancelDetail.ReceiptTotalAmount = cancelDetail.ReceiptTotalAmount + oTxn.ActualAmount;
                    }
                }
            }

            // Receipts are stored as negative amounts. Flipping the sign makes paid and receipt
            // totals positive. Example: a receipt of -100 gives LinePaidAmount 100.
            cancelDetail.LinePaidAmount = cancelDetail.LinePaidAmount * -1m;
            cancelDetail.ReceiptTotalAmount = cancelDetail.ReceiptTotalAmount * -1m;
        }

        /// <summary>
        /// Builds one DTO entry for each order line, or only for the lines in LinesBeingCancelled
        /// when that list is set. Lines already cancelled (C) or returned (R) are kept in the list
        /// but marked CanCancel = false.
        /// </summary>
        protected virtual void AddNewCancellationDetails(bool TerminateStandingOrder, bool IncludeStandingOrderUnshippedLines)
        {
            // The guard returns only when both are null. If just one of them is null, the code
            // below still runs and will fail.
            if (this.Cancellation == null && this.CancellationOrderMaster == null)
                return;

            // Lines are visited in collection order, and the DTO list keeps that order for every
            // later pass.
            foreach (var cOrderDetail in this.CancellationOrderMaster.Details.Expand())
            {
                var orderDetail = (OrderDetail)cOrderDetail;
                if (LinesBeingCancelled != null)
                {
                    // A line outside the selected set gets no DTO entry at all, so no later step
                    // can see it or post for it.
                    if (!LinesBeingCancelled.Contains(orderDetail.OrderLineNumber))
                    {
                        continue;
                    }
                }

                var cancelDetail = Global.GetHelperObject<CancellationDetailDTO>(Enums.NamespaceEnum.OrderInfo, "CancellationDetailDTO");
                cancelDetail.OrderLineNumber = orderDetail.OrderLineNumber;

                // Lines already cancelled or returned stay in the list for display but cannot be
                // cancelled again.
                cancelDetail.CanCancel = !orderDetail.LineStatusCode.StringInArr("R", "C");
                // A line starts valid and loses that only through an exclusion reason below or,
                // later, through an invalid sub line.
                cancelDetail.IsCancellationValid = true;
                cancelDetail.RequestedWriteOffFlag = this.Cancellation.DefaultWriteOffFlag;
                cancelDetail.LineTotalAmont = orderDetail.ActualTotalAmount;
                // The exclusion reason is read before sub lines and amounts are worked out, but a
                // line with a reason still gets its full amounts below.
                string invalidCancellationReason = GetExclusionReason(orderDetail);

                if (!string.IsNullOrEmpty(invalidCancellationReason))
                {
                    cancelDetail.IsCancellationValid = false;
                    cancelDetail.CanCancel = false;
                    cancelDetail.InvalidCancellationReason = invalidCancellationReason;
                }

                // Works out the sub lines. Normally these are the related lines. For a
                // standing-order termination they are either the line alone or, when unshipped
                // lines are included, the standing-order lines.
                var subLines = (!TerminateStandingOrder) ? this.CancellationOrderMaster.GetRelatedLineNos(cancelDetail.OrderLineNumber) : (!IncludeStandingOrderUnshippedLines ? cancelDetail.OrderLineNumber.ToString() : this.CancellationOrderMaster.StandingOrderLineNos(cancelDetail.OrderLineNumber, true, false));
                if (!string.IsNullOrEmpty(subLines))
                {
                    // The text is split on commas and each part is compared with a line number's
                    // ToString, so a part only matches when its text is exactly that number.
                    var lineList = subLines.Split(",".ToCharArray()).ToList();
                    // The related-line text is comma separated. Only numbers that match a real
                    // line of this order are kept.
                    cancelDetail.SubLines = this.CancellationOrderMaster.Details.Expand().Where(a => lineList.Contains(((OrderDetail)a).OrderLineNumber.ToString())).Select(a => ((OrderDetail)a).OrderLineNumber).ToList();
                }

                // Proforma cancellations post no reversals. They cover pending, waitlisted and
                // backordered lines, uninvoiced INV/ADV/ECD lines, P/cash/matching-gift types, and
                // free lines that have not shipped. Transferring orders never qualify.
                cancelDetail.IsProformaCancellation = this.CancellationOrderMaster.IsTransferringOrder
                    ? false
                    : orderDetail.LineStatusCode.StringInArr("P", "W", "B")
                        || (!orderDetail.InvoicePostedFlag && orderDetail.Subsystem.StringInArr("INV", "ADV", "ECD"))
                        || orderDetail.ProductTypeCode.StringInArr("P", "CASH", "MATCHING_GIFT")
                        || (orderDetail.ActualTotalAmount == decimal.Zero && orderDetail.ActualUnitPrice == decimal.Zero && !(orderDetail.Subsystem.StringsEqual("INV") && orderDetail.FulfillStatusCode.StringInArr("P", "S")));

                // The original total is kept on the DTO apart from the line, so it still shows the
                // amount after the line itself has been zeroed.
                cancelDetail.OriginalLineAmount = orderDetail.ActualTotalAmount;

                // Paid, refunded, balance, invoiced and receipt totals must be in place before
                // AssignCancellationDetailValues works out the write-off and the suggested credit.
                SetAmountsFromTransaction(cancelDetail);

                // The status is kept as it was before cancellation, because ValidateFulfillStatus
                // later tests it for L even after the line has changed.
                cancelDetail.OriginalFulFillStatusCode = orderDetail.FulfillStatusCode;

                OrderDetail oOrderDetail = (OrderDetail)cOrderDetail;

                // A parent stores zero, while a sub line stores the number of the line it relates
                // to.
                cancelDetail.ParentLineNumber = (oOrderDetail.OrderLineNumber == oOrderDetail.RelatedLineNumber) ? 0 : oOrderDetail.RelatedLineNumber;
                cancelDetail.Subsystem = oOrderDetail.Subsystem;

                cancelDetail.OriginalLineStatusCode = oOrderDetail.LineStatusCode;
                cancelDetail.ProductTypeCode = oOrderDetail.ProductTypeCode;
                cancelDetail.ARAccount = oOrderDetail.ARAccount;
                // NONE makes GetFractionOfService return 0, so nothing is recognised until the
                // user picks a recognition method.
                cancelDetail.RequestedRecognitionCode = "NONE";
                 
                if (!string.IsNullOrEmpty(cancelDetail.ARAccount))
                    cancelDetail.ARCompany = this.GetCompanyForAccount(cancelDetail.ARAccount);

                // The proration date starts at the DTO's cancellation date, which
                // CreateCancellation has already set to month end or to the date passed in.
                cancelDetail.RequestedProrationDate = this.Cancellation.CancellationDate;
                // Effective date for membership and subscription lines is the proration date
                // clamped to the cycle. Example: cycle 1 Jan to 31 Dec with proration 30 June
                // gives 30 June; proration 15 Feb of the next year gives 31 Dec. Other subsystems
                // get MinValue.
                cancelDetail.CancellationDetailEffectiveDate = (oOrderDetail != null && oOrderDetail.Subsystem.StringInArr("MBR", "SUB"))
                                                                  ? (oOrderDetail.CycleEndDate < cancelDetail.RequestedProrationDate ? oOrderDetail.CycleEndDate : (oOrderDetail.CycleBeginDate > cancelDetail.RequestedProrationDate ? oOrderDetail.CycleBeginDate : cancelDetail.RequestedProrationDate))
                                                                   : DateTime.MinValue;

                // MBR and SUB lines become MBR_SUB, picked or shipped stock lines become RETURN,
                // and all others become OTHER. Only RETURN lines are repriced by quantity, and
                // only MBR and SUB lines can get a fraction of service other than 0.
                cancelDetail.CancellationMode = (oOrderDetail.Subsystem.StringInArr("MBR", "SUB"))
                                                ? CancelMode.MBR_SUB
                                                : (oOrderDetail.Subsystem.StringsEqual("INV") && oOrderDetail.FulfillStatusCode.StringInArr("P", "S"))
                                                    ? CancelMode.RETURN
                                                    : CancelMode.OTHER;

                // Sums PPL detail amounts for the line with the sign flipped. A positive total
                // means prepaid liability is held, and then the fee becomes read-only.
                decimal accountReceivableAmount = this.CancellationOrderMaster.Transactions.Expand().Cast<ARTransaction>().SelectMany(farTxn => farTxn.Details.Expand(), (farTxn, txnDetial) => (ARTransactionDetail)txnDetial).Where(farTxnDetail => farTxnDetail.OrderLineNumber == cancelDetail.OrderLineNumber && farTxnDetail.TransactionFunctionCode.StringsEqual("PPL")).Sum(farTxnDetail => farTxnDetail.BaseAmount * -1);
                cancelDetail.IsCancellationFeeReadOnly = accountReceivableAmount > 0;
                // In return mode a line holding prepaid liability gets no default fee. Otherwise
                // the fee comes from the line's own fee rule.
                cancelDetail.LineDefaultCancellationFeeAmount = ((cancelDetail.IsCancellationFeeReadOnly && this.Cancellation.IsReturnMode)) ? 0 : oOrderDetail.GetCancellationFeeForLine();
                // The requested fee starts equal to the default. For returns,
                // CreateCancellationForReturn copies it to PreviousDefaultCancellationFeeAmount,
                // which RecomputeReturn compares against to see whether the user changed the fee.
                cancelDetail.RequestedLineCancellationFeeAmount = cancelDetail.LineDefaultCancellationFeeAmount;
                this.Cancellation.CancellationDetails.Add(cancelDetail);
            }
        }

        /// <summary>
        /// Entry point for building a cancellation. When orderLineNo is positive, only that line
        /// and its sub lines are selected. A MinValue cancellationDate keeps the default month-end
        /// date. IsReturnMode is not read by this method.
        /// </summary>
        public virtual CancellationProcessResult CreateCancellation(OrderMaster oOrderMaster, OrderMaster computableOrderMaster, int? orderLineNo, DateTime cancellationDate, bool IsReturnMode = false, bool TerminateStandingOrder = false, bool IncludeStandingOrderUnshippedLines = false)
        {
            var oCancellation = Global.GetHelperObject<CancellationDTO>(Enums.NamespaceEnum.OrderInfo, "CancellationDTO");
            var oResult = Global.GetHelperObject<CancellationProcessResult>(Enums.NamespaceEnum.OrderInfo, "CancellationProcessResult");
            // Both properties are set before any helper runs, because the helpers read them rather
            // than the method parameters.
            this.CancellationOrderMaster = oOrderMaster;
            this.Cancellation = oCancellation;

            // AssignCancellationValues overwrites CancellationDate with month end, so a date
            // passed in here is set again after that method runs.
            if (cancellationDate != DateTime.MinValue)
                this.Cancellation.CancellationDate = cancellationDate;

            // Without a positive line number, LinesBeingCancelled is not set by this call.
            if (orderLineNo.HasValue && orderLineNo.Value > 0)
            {
                // Uses the same sub-line rule as AddNewCancellationDetails, so the selected set
                // matches the SubLines built there for the same line.
                var subLines = (!TerminateStandingOrder) ? this.CancellationOrderMaster.GetRelatedLineNos(orderLineNo.Value) : (!IncludeStandingOrderUnshippedLines ? orderLineNo.ToString() : this.CancellationOrderMaster.StandingOrderLineNos(orderLineNo.Value, true, false));
                if (!string.IsNullOrEmpty(subLines))
                {
                    var lineList = subLines.Split(",".ToCharArray()).ToList();
                    // Only numbers that match a real line of the order are kept, so text parts
                    // that name no line are dropped.
                    this.LinesBeingCancelled = this.CancellationOrderMaster.Details.Expand().Where(a => lineList.Contains(((OrderDetail)a).OrderLineNumber.ToString())).Select(a => ((OrderDetail)a).OrderLineNumber).ToList();
                }
            }

            
            // The order matters: header values and the discount setting first, then the line
            // entries, then the amounts that depend on both.
            AssignCancellationValues(oOrderMaster, oCancellation);
            if (cancellationDate != DateTime.MinValue)
                this.Cancellation.CancellationDate = cancellationDate;
            AddNewCancellationDetails(TerminateStandingOrder, IncludeStandingOrderUnshippedLines);
            AssignCancellationDetailValues(oOrderMaster, oCancellation, computableOrderMaster);

            // The result carries the DTO and the same order object that was passed in. Nothing is
            // saved by this method.
            oResult.CancellationValue = this.Cancellation;
            oResult.ResultOrderMaster = this.CancellationOrderMaster;
            return oResult;
        }

        /// <summary>
        /// Overload for the whole order: no selected line, and the default month-end cancellation
        /// date.
        /// </summary>
        public virtual CancellationProcessResult CreateCancellation(OrderMaster oOrderMaster, OrderMaster computableOrderMaster, bool IsReturnMode = false, bool TerminateStandingOrder = false, bool IncludeStandingOrderUnshippedLines = false)
        {
            return CreateCancellation(oOrderMaster, computableOrderMaster, null, DateTime.MinValue, IsReturnMode, TerminateStandingOrder, IncludeStandingOrderUnshippedLines);
        }

        /// <summary>
        /// Membership and subscription comments include the effective date in dd-MMM-yyyy with
        /// invariant culture, so month names do not depend on the server locale.
        /// </summary>
        protected virtual string GetDefaultComment(CancellationDetailDTO cancelDetail)
        {
            string defaultComment = string.Empty;
            OrderDetail oOrderDetail = this.CancellationOrderMaster.Details.Expand().Find(a => ((OrderDetail)a).OrderLineNumber == cancelDetail.OrderLineNumber) as OrderDetail;
            if (oOrderDetail.Subsystem.StringInArr("MBR", "SUB"))
            {
                defaultComment = string.Format("Cancellation as of {0}. Adjustment for Cancelled Order No. {1} Line No. {2}", cancelDetail.CancellationDetailEffectiveDate.ToString("dd-MMM-yyyy", System.Globalization.DateTimeFormatInfo.InvariantInfo), oOrderDetail.OrderNumber, oOrderDetail.OrderLineNumber);
            }
            else
            {
                defaultComment = string.Format("Adjustment to Order No. {0} Line No. {1}", oOrderDetail.OrderNumber, oOrderDetail.OrderLineNumber);
            }

            return defaultComment;
        }

        /// <summary>
        /// An open ADJUSTMENT batch dates the cancellation with its batch date. Otherwise the
        /// server date is used.
        /// </summary>
        protected virtual DateTime GetEffectiveDateForCancellation()
        {
            // ValidateSaleDate compares each selected line's sale date against this value to
            // decide whether to ask about future sales.
            return (this.CancellationOrderMaster != null && this.CancellationOrderMaster.CurrentOpenBatchInfo != null && this.CancellationOrderMaster.CurrentOpenBatchInfo.BatchTypeCode == "ADJUSTMENT") ? this.CancellationOrderMaster.CurrentOpenBatchInfo.BatchDate : Global.ServerDateTime.Date;
        }

        /// <summary>
        /// Finds the line by number in the given order, which may be the computable copy, and
        /// prices it through the other overload. It does nothing for proforma lines or when the
        /// order, the DTO, the detail or the copy is null.
        /// </summary>
        protected virtual void SetRevenueAndTaxAmountForLine(CancellationDetailDTO cancelDetail, OrderMaster computableOrderMaster)
        {
            if (this.CancellationOrderMaster != null && this.Cancellation != null && cancelDetail != null && !cancelDetail.IsProformaCancellation && computableOrderMaster != null)
            {
                OrderDetail oOrderDetail = computableOrderMaster.Details.Expand().Find(a => a.OrderLineNumber == cancelDetail.OrderLineNumber) as OrderDetail;
                SetRevenueAndTaxAmountForLine(oOrderDetail, cancelDetail);
            }
        }

        /// <summary>
        /// Prorates the line by FractionOfService and fills revenue, discount, coupon, shipping and
        /// tax for the cancellation. A fraction of 0 recognises nothing; 1 recognises the whole
        /// line.
        /// </summary>
        protected virtual void SetRevenueAndTaxAmountForLine(OrderDetail orderDetail, CancellationDetailDTO cancelDetail)
        {
            // Proforma lines keep their earlier figures, because nothing here runs for them.
            if (this.Cancellation != null && cancelDetail != null && !cancelDetail.IsProformaCancellation)
            {
                // The fraction is stored on the DTO because
                // CreateCancellationTransactionsAndUpdateOrderValues passes it on to
                // UpdateCancellationOrderValues, and DistributeTransaction reads it for
                // foreign-currency amounts.
                cancelDetail.FractionOfService = GetFractionOfService(orderDetail, cancelDetail.RequestedProrationDate, cancelDetail.RequestedRecognitionCode);
                decimal lineShippingTax = 0;
                decimal lineShippingAmount = 0;
                decimal lineRevenueAmount = 0;
                decimal fraction = cancelDetail.FractionOfService;

                // Coupon, discount, agency discount and shipping are each prorated by the same
                // fraction and rounded in the invoice currency.
                cancelDetail.ActualLineCoupopnAmount = Currency.Round(orderDetail.ActualCouponAmount * fraction, Cancellation.InvoiceCurrency);
                cancelDetail.ActualLineDiscountAmount = Currency.Round(orderDetail.ActualUnitDiscount * orderDetail.OrderQuantity * fraction, Cancellation.InvoiceCurrency);
                cancelDetail.ActualLineAgencyDiscountAmount = Currency.Round(orderDetail.ActualAgencyUnitDiscount * orderDetail.OrderQuantity * fraction, Cancellation.InvoiceCurrency);
                cancelDetail.ActualLineShippingAmount = Currency.Round(orderDetail.ActualShipAmount * fraction, Cancellation.InvoiceCurrency);

                // lineShippingAmount holds fraction × (unit price × quantity + adjustment) and is
                // not rounded.
                lineShippingAmount = fraction * (orderDetail.ActualUnitPrice * orderDetail.OrderQuantity + orderDetail.ActualAdjustment);
                // The shipping amount is added and then subtracted, so it cancels out. Revenue is
                // price times quantity plus adjustment, less discount and agency discount, all
                // times the fraction.
                lineRevenueAmount = lineShippingAmount + cancelDetail.ActualLineShippingAmount - cancelDetail.ActualLineDiscountAmount - cancelDetail.ActualLineAgencyDiscountAmount - cancelDetail.ActualLineShippingAmount;


                // The base-currency parts are prorated the same way, and DistributeTransaction
                // posts these base figures to the ledger.
                cancelDetail.BaseLineCoupopnAmount = Currency.Round(orderDetail.BaseCouponAmount * fraction, Cancellation.InvoiceCurrency);
                cancelDetail.BaseLineDiscountAmount = Currency.Round(orderDetail.BaseUnitDiscount * orderDetail.OrderQuantity * fraction, Cancellation.InvoiceCurrency);
                cancelDetail.BaseLineAgencyDiscountAmount = Currency.Round(orderDetail.AgencyUnitDiscount * orderDetail.OrderQuantity * fraction, Cancellation.InvoiceCurrency);
                cancelDetail.BaseLineShippingAmount = Currency.Round(orderDetail.BaseShipAmount * fraction, Cancellation.InvoiceCurrency);


                // Tax is worked out only for taxable lines without a sales-tax block. Otherwise
                // lineShippingTax stays 0, LineTaxAmount is left unchanged, and revenue takes the
                // whole prorated total through the correction term.
                if ((!orderDetail.BlockSalesTaxFlag) && orderDetail.TaxableFlag)
                {
                    decimal actualTaxableAmount = 0;
                    decimal baseTaxableAmount = 0;

                    // Taxable amount is price less both unit discounts, times quantity, less
                    // coupon, plus adjustment net of trade-for-service, all times the fraction.
                    // Example: price 100, discount 10, quantity 2, coupon 20, no adjustment and
                    // fraction 0.5 give (90 × 2 − 20) × 0.5 = 80.
                    actualTaxableAmount = ((orderDetail.ActualUnitPrice - orderDetail.ActualUnitDiscount - orderDetail.ActualAgencyUnitDiscount) * orderDetail.OrderQuantity - orderDetail.ActualCouponAmount + (orderDetail.ActualAdjustment - orderDetail.ActualTradeForServiceAmount)) * fraction;
                    baseTaxableAmount = ((orderDetail.BaseUnitPrice - orderDetail.BaseUnitDiscount - orderDetail.AgencyUnitDiscount) * orderDetail.OrderQuantity - orderDetail.BaseCouponAmount + (orderDetail.BaseAdjustment - orderDetail.BaseTradeForServiceAmount)) * fraction;

                    // The taxable base is capped at what the taxable unit price would give, so any
                    // part of the price that is not taxable is left out. Example: price 100,
                    // taxable price 80, quantity 1, fraction 0.5 gives a taxable amount of 40.
                    if (actualTaxableAmount > ((orderDetail.ActualUnitPriceTaxable - orderDetail.ActualUnitDiscount - orderDetail.ActualAgencyUnitDiscount) * orderDetail.OrderQuantity - orderDetail.ActualCouponAmount + (orderDetail.ActualAdjustment - orderDetail.ActualTradeForServiceAmount)) * fraction)
                    {
                        actualTaxableAmount = ((orderDetail.ActualUnitPriceTaxable - orderDetail.ActualUnitDiscount - orderDetail.ActualAgencyUnitDiscount) * orderDetail.OrderQuantity - orderDetail.ActualCouponAmount + (orderDetail.ActualAdjustment - orderDetail.ActualTradeForServiceAmount)) * fraction;
                    }

                    if (baseTaxableAmount > ((orderDetail.BaseUnitPriceTaxable - orderDetail.BaseUnitDiscount - orderDetail.AgencyUnitDiscount) * orderDetail.OrderQuantity - orderDetail.BaseCouponAmount + (orderDetail.BaseAdjustment - orderDetail.BaseTradeForServiceAmount)) * fraction)
                    {
                        baseTaxableAmount = ((orderDetail.BaseUnitPriceTaxable - orderDetail.BaseUnitDiscount - orderDetail.AgencyUnitDiscount) * orderDetail.OrderQuantity - orderDetail.BaseCouponAmount + (orderDetail.BaseAdjustment - orderDetail.BaseTradeForServiceAmount)) * fraction;
                    }

                    // Element 0 is the total actual tax, item and shipping together. DistributeTax
                    // also fills the per-rate tax lists and LineTaxAmount on the DTO.
                    lineShippingTax = this.DistributeTax(orderDetail, actualTaxableAmount, baseTaxableAmount, cancelDetail.ActualLineShippingAmount, cancelDetail.BaseLineShippingAmount, cancelDetail)[0];
                }

                // The correction term pulls revenue to total × fraction − tax. Rounding and any
                // items the revenue formula leaves out end up in revenue, so revenue plus tax adds
                // back to the prorated line total.
                cancelDetail.RoundingCorrectionValue = orderDetail.ActualTotalAmount * fraction - lineRevenueAmount - lineShippingTax;

                // Example: total 110, fraction 0.5 and tax 5 give a corrected revenue of 55 − 5 =
                // 50, whatever the separate parts added up to before the correction.
                cancelDetail.LineRevenueAmount = Currency.Round(lineRevenueAmount + cancelDetail.RoundingCorrectionValue, Cancellation.InvoiceCurrency);
            }
        }

        /// <summary>
        /// Returns 0 unless this is a SUB or MBR line with a recognition code other than NONE or
        /// empty. A result of 0 means the whole remaining amount is reversed and none is
        /// recognised.
        /// </summary>
        protected virtual decimal GetFractionOfService(OrderDetail orderDetail, DateTime cancellationDate, string strRecognizedCode)
        {
            decimal dblFraction = 0;
            if (orderDetail != null && this.Cancellation != null)
            {
                if (orderDetail.Subsystem.StringInArr("SUB", "MBR") && !(strRecognizedCode.StringsEqual("NONE")) && !(string.IsNullOrEmpty(strRecognizedCode)))
                {
                    switch (strRecognizedCode)
                    {
                        case "AMOUNT_PAID":
                            // Net paid comes from this line's DTO entries, so
                            // SetAmountsFromTransaction must already have filled them.
                            var paidAmount = this.Cancellation.CancellationDetails.Where(a => a.OrderLineNumber == orderDetail.OrderLineNumber).Sum(a => a.LinePaidAmount - a.LineRefundedAmount);
                            // AMOUNT_PAID recognises net paid ÷ line total. Example: 30 paid on a
                            // 120 line gives 0.25. A line total of zero throws
                            // DivideByZeroException.
                            dblFraction = paidAmount / orderDetail.ActualTotalAmount;
                            break;
                        case "RECOGNIZEALL":
                            dblFraction = 1;
                            break;
                        // Any other non-empty code falls to the line's own date-based fraction for
                        // the given proration date.
                        default:
                            DateTime dtCancellationDate = cancellationDate;
                            dblFraction = orderDetail.GetFractionOfServiceForCancellation(dtCancellationDate);
                            break;
                    }
                }
            }
            return dblFraction;
        }

        /// <summary>
        /// Returns {actual tax, base tax}. Item tax uses rate type "0" and shipping tax uses "1".
        /// Each rate is rounded on its own and then summed, so the total can differ from rounding
        /// the combined rate once.
        /// </summary>
        protected virtual decimal[] DistributeTax(OrderDetail orderDetail, decimal actualTaxableAmount, decimal baseTaxableAmount, decimal actualShippingAmount, decimal baseShippingAmount, CancellationDetailDTO cancelDetail)
        {
            if (orderDetail != null && CancellationOrderMaster != null)
            {
                // Blocked or non-taxable lines return {0, 0} and leave the DTO's tax amounts and
                // tax lists as they were.
                if (orderDetail.BlockSalesTaxFlag || !orderDetail.IsLineTaxable)
                {
                    return new decimal[2];
                }

                decimal actualAmount = 0;
                decimal baseAmount = 0;

                // Both lists are replaced on each call, so a repeated recalculation does not pile
                // up tax rows from earlier passes.
                cancelDetail.TaxDetails = new List<TaxDetail>();
                cancelDetail.ShipTaxDetails = new List<TaxDetail>();
                // Item tax is worked out only when the base taxable amount is not zero. Otherwise
                // the item tax totals stay at the local zero.
                if (baseTaxableAmount != decimal.Zero)
                {
                    // The rates depend on the tax level of the line's organisation unit, read from
                    // cached unit data.
                    var lstLineTax = OrderCommon.HelperObject.GetOrderLineTaxPct(orderDetail, CachedApplicationOrganizationUnit.GetCachedData(this.CancellationOrderMaster.BusinessContext, orderDetail.OrganizationId, orderDetail.OrganizationUnitId).TaxLevelCode, "0", 1);
                    foreach (var oTax in lstLineTax)
                    {
                        var taxDetail = Global.GetHelperObject<TaxDetail>(Enums.NamespaceEnum.OrderInfo, "TaxDetail");
                        taxDetail.LiablityAccount = oTax.LiabilityAccount;
                        taxDetail.FunctionCode = oTax.IsTax ? "TAX" : "VAT";
                        // Actual tax is rounded in the invoice currency and base tax in the
                        // order's base currency. Example: a taxable 80 at 7.5% gives 6.00.
                        taxDetail.ActualTaxAmount = Currency.Round(actualTaxableAmount * oTax.TaxPercent / 100, Cancellation.InvoiceCurrency);
                        taxDetail.BaseTaxAmount = Currency.Round(baseTaxableAmount * oTax.TaxPercent / 100, CancellationOrderMaster.BaseCurrency);
                        cancelDetail.TaxDetails.Add(taxDetail);
 
                        actualAmount = actualAmount + taxDetail.ActualTaxAmount;
                        baseAmount = baseAmount + taxDetail.BaseTaxAmount;
                    }

                    // The first rate decides whether the whole item total is stored as sales tax
                    // or as VAT. This assumes one kind per line. With an empty rate list the index
                    // throws.
                    if (lstLineTax[0].IsTax)
                    {
                        cancelDetail.ActualLineSaleTaxAmount = actualAmount;
                        cancelDetail.BaseLineSaleTaxAmount = baseAmount;
                    }
                    else
                    {
                        cancelDetail.ActualLineVatTaxAmount = actualAmount;
                        cancelDetail.BaseLineVatTaxAmount = baseAmount;
                    }

                }

                // Shipping tax is worked out only for a positive base shipping amount. Otherwise
                // the DTO's shipping tax fields keep whatever they held.
                if (baseShippingAmount > decimal.Zero)
                {
                    IList<GetTaxRatesForProductOutput> lstShippingTax = OrderCommon.HelperObject.GetOrderLineTaxPct(orderDetail, CachedApplicationOrganizationUnit.GetCachedData(this.CancellationOrderMaster.BusinessContext, orderDetail.OrganizationId, orderDetail.OrganizationUnitId).TaxLevelCode, "1", 1);
                    // Reset so that the sums below start from zero on every call.
                    cancelDetail.ActualLineShipTaxAmount = decimal.Zero;
                    cancelDetail.BaseLineShipTaxAmount = decimal.Zero;
                    foreach (var oTax in lstShippingTax)
                    {
                        var taxDetail = Global.GetHelperObject<TaxDetail>(Enums.NamespaceEnum.OrderInfo, "TaxDetail");
                        taxDetail.LiablityAccount = oTax.LiabilityAccount;
                        taxDetail.FunctionCode = oTax.IsTax ? "TAX" : "VAT";
                        taxDetail.ActualTaxAmount = Currency.Round(actualShippingAmount * oTax.TaxPercent / 100, Cancellation.InvoiceCurrency);
                        taxDetail.BaseTaxAmount = Currency.Round(baseShippingAmount * oTax.TaxPercent / 100, CancellationOrderMaster.BaseCurrency);
                        cancelDetail.ShipTaxDetails.Add(taxDetail);

                        cancelDetail.ActualLineShipTaxAmount = cancelDetail.ActualLineShipTaxAmount + taxDetail.ActualTaxAmount;
                        cancelDetail.BaseLineShipTaxAmount = cancelDetail.BaseLineShipTaxAmount + taxDetail.BaseTaxAmount;
                    }
                }

                // Total tax is item tax plus shipping tax. Example: item 6.00 and shipping 0.75
                // give 6.75.
                cancelDetail.LineTaxAmount = actualAmount + cancelDetail.ActualLineShipTaxAmount;
                cancelDetail.BaseLineTaxAmount = baseAmount + cancelDetail.BaseLineShipTaxAmount;

            }
            // When orderDetail or the order is null, this returns whatever tax figures the DTO
            // already holds and does not recalculate.
            return new decimal[] { cancelDetail.LineTaxAmount, cancelDetail.BaseLineTaxAmount };
        }

        /// <summary>
        /// Looks up the GL company for an account in the order's organisation. It asserts an issue
        /// and returns null when no account is found.
        /// </summary>
        protected virtual string GetCompanyForAccount(string pstrAccount)
        {
            string strReturnValue = null;
            if (this.CancellationOrderMaster != null)
            {
                var glAccountMasters = this.CancellationOrderMaster.GetCollection(Enums.NamespaceEnum.GeneralLedgerInfo, "GLAccountMasters") as GLAccountMasters;
                glAccountMasters.Fill(this.CancellationOrderMaster.BusinessContext.OrgId, pstrAccount);
                this.CancellationOrderMaster.ValidationIssues.Assert(glAccountMasters.Count == 0, new IssueBase("INVALID_GL_ACCOUNT_SETUP_ISSUE", this.CancellationOrderMaster, "pstrAccount"));
                // When several accounts match, the company of the first one is used.
                strReturnValue = glAccountMasters.Count > 0 ? glAccountMasters[0].CompanyNumber : null;
            }

            return strReturnValue;
        }

        /// <summary>
        /// Checks the warehouse and bin requested for a return. It only records an issue and
        /// returns nothing, so RecalculateCancellationAmount carries on with the return whatever
        /// the result.
        /// </summary>
        protected virtual void ValidateWarehouseBin(OrderDetail orderDetail, CancellationDetailDTO cancelDetail)
        {
            // Returning to stock with no warehouse and no bin counts as valid without a lookup.
            // Otherwise the pair is checked against PRODUCT_WAREHOUSE_BIN.
            bool isValidForReturn = (cancelDetail.RequestedReturnToInventoryFlag && string.IsNullOrEmpty(cancelDetail.RequestedWarehouse) && string.IsNullOrEmpty(cancelDetail.RequestedBin)) ? true : false;
            if (!isValidForReturn)
            {
                if (cancelDetail.RequestedReturnToInventoryFlag)
                {
                    // The existence query filters PRODUCT_WAREHOUSE_BIN by the line's organisation
                    // and unit and by the requested warehouse and bin.
                    var request = new TIMSS.SqlObjects.ExistsRequest("PRODUCT_WAREHOUSE_BIN");
                    request.Tables.Add("PRODUCT_WAREHOUSE_BIN");
                    request.QueryParameters.Add("PRODUCT_WAREHOUSE_BIN", "ORG_ID", "ORG_ID", orderDetail.BusinessContext.OrgId);
                    request.QueryParameters.Add("PRODUCT_WAREHOUSE_BIN", "ORG_UNIT_ID", "ORG_UNIT_ID", orderDetail.BusinessContext.OrgUnitId);
                    request.QueryParameters.Add("PRODUCT_WAREHOUSE_BIN", "WAREHOUSE_ID", "WAREHOUSE_ID", cancelDetail.RequestedWarehouse);
                    request.QueryParameters.Add("PRODUCT_WAREHOUSE_BIN", "BIN_LOCATION", "BIN_LOCATION", cancelDetail.RequestedBin);
                    var result = Global.App.Execute(orderDetail.BusinessContext, request);
                    if (result != null && result.Success)
                    {
                        // The Assert calls here raise their issue when the condition is true. An
                        // empty result, meaning the bin does not exist, is what makes this valid,
                        // so the meaning is reversed from the name.
                        isValidForReturn = result.DataSet.Tables[0].Rows.Count == 0;
                    }
                }
            }
            // When the lookup fails or returns no result, isValidForReturn keeps its earlier
            // value.
            orderDetail.ValidationIssues.Assert(isValidForReturn, new IssueBase("INVALID_WAREHOUSE_BIN_FOR_RETURN", orderDetail, null, orderDetail.OrderLineNumber.ToString()));

        }

        /// <summary>
        /// Clears every per-line issue before revalidation so that issues from an earlier pass do
        /// not carry over. Prompt issues answered by the user are only cleared for lines that are
        /// not selected.
        /// </summary>
        protected virtual void RemoveIssues(OrderDetail orderDetail, CancellationDetailDTO cancelDetail)
        {
            // Each key is built from the issue name and this line, so only this line's copies of
            // the issue are removed.
            orderDetail.ValidationIssues.Remove(IssueBase.GetIssueKey("INVALID_CREDIT_BALANCE_WRITE_OFF_AMOUNT_ISSUE", orderDetail));
            orderDetail.ValidationIssues.Remove(IssueBase.GetIssueKey("INVALID_DEBIT_BALANCE_WRITE_OFF_AMOUNT_ISSUE", orderDetail));
            orderDetail.ValidationIssues.Remove(IssueBase.GetIssueKey("CANCELATION_FEE_APPLIED_ON_PREPAID_LIABLITY_ISSUE", orderDetail));
            orderDetail.ValidationIssues.Remove(IssueBase.GetIssueKey("CANCELLATION_FEE_GREATER_THAN_ORDER_TOTAL_ISSUE", orderDetail));
            orderDetail.ValidationIssues.Remove(IssueBase.GetIssueKey("INVALID_RECOGNITION_METHOD_ISSUE", orderDetail));
            orderDetail.ValidationIssues.Remove(IssueBase.GetIssueKey("INVALID_RETURN_QUANTITY_ISSUE", orderDetail));
            orderDetail.ValidationIssues.Remove(IssueBase.GetIssueKey("INVALID_CANCELLATION_REASON_CODE_ISSUE", orderDetail));
            orderDetail.ValidationIssues.Remove(IssueBase.GetIssueKey("INVALID_WAREHOUSE_BIN_FOR_RETURN", orderDetail));
            orderDetail.ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_NOT_RETURNABLE_ISSUE", orderDetail));
            // This issue sits on the order rather than on the line, so it is removed again for
            // each line visited.
            this.CancellationOrderMaster.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_AUTHORIZATION_FAILED_ISSUE", this.CancellationOrderMaster));

            if (!cancelDetail.IsSelectedForCancellation)
            {
                orderDetail.ValidationIssues.Remove(IssueBase.GetIssueKey("PAID_AMOUNT_LESS_THAN_CANCELLATION_FEE_ISSUE", orderDetail));
                this.CancellationOrderMaster.ValidationIssues.Remove(IssueBase.GetIssueKey("FUTURE_SALES_EXISTS_ISSUE", this.CancellationOrderMaster));
                orderDetail.ValidationIssues.Assert(false, new IssueBase("PACKING_SLIP_ALREADY_PRINTED_ISSUE", orderDetail));
            }
        }

        /// <summary>
        /// Validates the requested values and recalculates amounts for every selected line. Prices
        /// come from computableOrder when a selected return exists, because that copy holds the
        /// recomputed quantities; without a copy the returns are recomputed on the order itself.
        /// </summary>
        public virtual CancellationProcessResult RecalculateCancellationAmount(CancellationDTO oCancellation, OrderMaster oOrderMaster, OrderMaster computableOrder)
        {
            // Both properties are overwritten, so the class now works on the caller's DTO and
            // order.
            this.CancellationOrderMaster = oOrderMaster;
            this.Cancellation = oCancellation;
            // om starts as the real order and switches to the computable copy only when a
            // selected, cancellable return exists and a copy was passed.
            OrderMaster om = this.CancellationOrderMaster;
            bool shouldComputeValues = false;
            // Nothing is computed when the DTO belongs to a different order number.
            if (this.CancellationOrderMaster != null && this.Cancellation != null && this.Cancellation.OrderNumber == this.CancellationOrderMaster.OrderNumber)
            {
                // Only returns that are both cancellable and selected make the copy the pricing
                // source.
                var calculateAmounts = this.Cancellation.CancellationDetails.Exists(a => a.CancellationMode == CancelMode.RETURN && a.IsSelectedForCancellation && a.CanCancel);
                if (calculateAmounts && computableOrder != null)
                {
                    om = computableOrder;
                }
                if (om != null)
                {
                    shouldComputeValues = true;
                }
            }

            if (shouldComputeValues)
            {
                // First pass: push parent values to sub lines, clear old issues, validate the
                // requests and recompute returns.
                foreach (var cancelDetail in Cancellation.CancellationDetails)
                {
                    // od comes from the real order, so issues and the reason code go onto the real
                    // line even when prices come from the copy.
                    OrderDetail od = this.CancellationOrderMaster.Details.Expand().Find(a => a.OrderLineNumber == cancelDetail.OrderLineNumber) as OrderDetail;

                    if (cancelDetail.CanCancel && cancelDetail.IsSelectedForCancellation)
                    {
                        // Parent values are pushed to sub lines before validation, so sub lines
                        // are checked against what the parent requested.
                        this.PropogateRequetedValuesToSubLines(cancelDetail);
                    }

                    if (od != null)
                    {
                        this.RemoveIssues(od, cancelDetail);
                    }

                    if (cancelDetail.CanCancel && cancelDetail.IsSelectedForCancellation)
                    {
                        // An empty code counts as valid. Otherwise the code must appear in the
                        // code list of the line's LineStatusReasonCode property.
                        bool isValidReasonCode = string.IsNullOrEmpty(cancelDetail.RequestedReasonCode) ||
                            od.GetCodeList(((OrderDetail)od).Schema["LineStatusReasonCode"] as CodePropertyInfo).CodeList.Any(a => a.Code.StringsEqual(cancelDetail.RequestedReasonCode));

                        // Assert raises the issue when its condition is true. Here that means the
                        // reason code was given but is not in the line-status reason code list.
                        od.ValidationIssues.Assert(!isValidReasonCode, new IssueBase("INVALID_CANCELLATION_REASON_CODE_ISSUE", od, null, od.OrderLineNumber.ToString()));
                        // Only a non-empty, valid code is written to the real line.
                        if (!string.IsNullOrEmpty(cancelDetail.RequestedReasonCode) && isValidReasonCode)
                        {
                            od.LineStatusReasonCode = cancelDetail.RequestedReasonCode;
                        }
                    }

                    if (cancelDetail.CanCancel && cancelDetail.IsSelectedForCancellation && cancelDetail.CancellationMode == CancelMode.RETURN)
                    {
                        // Raised when the return quantity is 0 or larger than the quantity
                        // ordered.
                        od.ValidationIssues.Assert(cancelDetail.RequestedReturnQuantity == 0 || cancelDetail.OriginalQuantity < cancelDetail.RequestedReturnQuantity, new IssueBase("INVALID_RETURN_QUANTITY_ISSUE", od, null, od.OrderLineNumber.ToString()));

                        // The bin check records an issue only and does not stop the return from
                        // being recomputed below.
                        this.ValidateWarehouseBin(od, cancelDetail);

                        // Only sub lines get the returnable check here, since a parent line that
                        // cannot be returned was already excluded when the DTO was built.
                        if (od.OrderLineNumber != od.RelatedLineNumber)
                        {
                            var parentLineDetail = this.Cancellation.CancellationDetails.Find(a => a.OrderLineNumber == od.RelatedLineNumber);
                            // If the cancellation is of sub line and the valid parent line is not selected then the sub line needs to be validated for return
                            bool noActionNeeded = true;
                            // A sub line returned on its own, with its cancellable parent not
                            // selected, must itself be returnable. When the parent is selected,
                            // the parent's check covers the sub line.
                            if (parentLineDetail.CanCancel && !parentLineDetail.IsSelectedForCancellation)
                            {
                                noActionNeeded = (od.Product.ReturnableFlag) ? true : false;
                            }
                            od.ValidationIssues.Assert(!noActionNeeded, new IssueBase("PRODUCT_NOT_RETURNABLE_ISSUE", od, null, od.ProductCode, od.OrderLineNumber.ToString()));
                        }

                        // The return is repriced on om. ProcessCancellation repeats this on the
                        // real order before anything is posted.
                        this.RecomputeReturn(om, cancelDetail);
                    }
                }

                // Second pass: non-return lines, priced after every return has been repriced.
                foreach (var cancelDetail in Cancellation.CancellationDetails)
                {
                    // Looked up in om so that the prices reflect any return repricing done in the
                    // first pass.
                    OrderDetail calculatedOrderDetail = om.Details.Expand().Find(a => a.OrderLineNumber == cancelDetail.OrderLineNumber) as OrderDetail;

                    if (cancelDetail.CanCancel && cancelDetail.IsSelectedForCancellation)
                    {
                        if (!(cancelDetail.CancellationMode == CancelMode.RETURN))
                        {
                            if (cancelDetail.IsProformaCancellation)
                            {
                                // Proforma lines carry no write-off, fee or recognition, since
                                // nothing was posted to reverse.
                                cancelDetail.RequestedLineWriteOffAmount = 0;
                                cancelDetail.RequestedLineCancellationFeeAmount = 0;
                                cancelDetail.RequestedRecognitionCode = "NONE";
                            }
                            else
                            {
                                // The effective date is worked out again from the current
                                // RequestedProrationDate, with the same cycle clamp that
                                // AddNewCancellationDetails uses.
                                cancelDetail.CancellationDetailEffectiveDate = (calculatedOrderDetail != null && calculatedOrderDetail.Subsystem.StringInArr("MBR", "SUB"))
                                                                                  ? (calculatedOrderDetail.CycleEndDate < cancelDetail.RequestedProrationDate ? calculatedOrderDetail.CycleEndDate : (calculatedOrderDetail.CycleBeginDate > cancelDetail.RequestedProrationDate ? calculatedOrderDetail.CycleBeginDate : cancelDetail.RequestedProrationDate))
                                                                                   : DateTime.MinValue;
                                // Uses the overload that finds this line in om.
                                this.SetRevenueAndTaxAmountForLine(cancelDetail, om);
                            }

                            // Same default write-off rule as when the DTO was built: only a
                            // shortfall, capped at zero.
                            var balanceAmount = cancelDetail.LinePaidAmount - cancelDetail.LineRefundedAmount - cancelDetail.LineRevenueAmount - cancelDetail.LineTaxAmount - cancelDetail.RequestedLineCancellationFeeAmount;
                            if (balanceAmount > 0)
                                balanceAmount = 0;

                            cancelDetail.LineDefaultWriteOffAmount = balanceAmount;

                            // The default replaces the requested write-off only while the line's
                            // write-off flag is on. Otherwise the amount the user entered stays.
                            if (cancelDetail.RequestedWriteOffFlag)
                            {
                                cancelDetail.RequestedLineWriteOffAmount = cancelDetail.LineDefaultWriteOffAmount;
                            }

                            cancelDetail.SuggestedCreditAmount = cancelDetail.LinePaidAmount - cancelDetail.LineRefundedAmount - cancelDetail.LineRevenueAmount - cancelDetail.LineTaxAmount - cancelDetail.RequestedLineCancellationFeeAmount - cancelDetail.RequestedLineWriteOffAmount;
                            cancelDetail.LineCancellationBalance = cancelDetail.LineRevenueAmount + cancelDetail.LineTaxAmount + cancelDetail.RequestedLineCancellationFeeAmount + cancelDetail.RequestedLineWriteOffAmount - (cancelDetail.LinePaidAmount - cancelDetail.LineRefundedAmount);

                            // Validation uses the real order's line, the same line RemoveIssues
                            // cleared, so old and new issues stay on one object.
                            OrderDetail od = this.CancellationOrderMaster.Details.Expand().Find(a => ((OrderDetail)a).OrderLineNumber == cancelDetail.OrderLineNumber) as OrderDetail;
                            if (od != null)
                            {
                                // The return value is not used. The call raises or clears the
                                // packing-slip issue on the line.
                                this.ValidateFulfillStatus(od, cancelDetail);
                                if (!cancelDetail.IsProformaCancellation)
                                {
                                    // Fee and write-off checks are skipped for proforma lines,
                                    // whose fee and write-off were set to zero above.
                                    this.ValidateCancellationFeeAndWriteOffs(od, cancelDetail);
                                    // AMOUNT_PAID recognition is rejected for non-return lines
                                    // that have a negative balance.
                                    od.ValidationIssues.Assert(TIMSS.Common.Utilities.StringsEqual(cancelDetail.RequestedRecognitionCode, "AMOUNT_PAID") && cancelDetail.LineBalanceAmount < 0 && cancelDetail.CancellationMode != CancelMode.RETURN, new IssueBase("INVALID_RECOGNITION_METHOD_ISSUE", od, null, od.OrderLineNumber.ToString()));
                                }
                            }
                        }
                    }
                }
            }

            // The result carries the caller's order, not om, so the computable copy is never
            // handed back from here.
            CancellationProcessResult oResult = Global.GetHelperObject<CancellationProcessResult>(Enums.NamespaceEnum.OrderInfo, "CancellationProcessResult");
            oResult.CancellationValue = Cancellation;
            oResult.ResultOrderMaster = oOrderMaster;

            return oResult;
        }

        /// <summary>
        /// Copies the parent's selection and requested values to its sub lines. A return parent's
        /// selection is not forced onto return sub lines, so each return is selected on its own.
        /// </summary>
        protected virtual void PropogateRequetedValuesToSubLines(CancellationDetailDTO cancelDetail)
        {
            // The parent itself is left out in case its SubLines list contains its own number.
            var subLines = this.Cancellation.CancellationDetails.Where(a => a.OrderLineNumber != cancelDetail.OrderLineNumber && cancelDetail.SubLines.Contains(a.OrderLineNumber)).ToList();
            foreach (var cancellationDetail in subLines)
            {
                // Selection flows from parent to sub line, except when both are returns.
                if (!(cancelDetail.CancellationMode == CancelMode.RETURN && cancellationDetail.CancellationMode == CancelMode.RETURN))
                {
                    cancellationDetail.IsSelectedForCancellation = cancelDetail.IsSelectedForCancellation;
                }

                // Proforma parents pass on only their selection, not their reason, dates or
                // quantities.
                if (cancelDetail.IsProformaCancellation)
                {
                    continue;
                }

                // An MBR_SUB parent passes its reason code to every sub line, its proration date
                // and recognition code to MBR_SUB sub lines, and a full return quantity to return
                // sub lines.
                if (cancelDetail.CancellationMode == CancelMode.MBR_SUB)
                {
                    cancellationDetail.RequestedReasonCode = cancelDetail.RequestedReasonCode;
                    if (cancellationDetail.CancellationMode == CancelMode.MBR_SUB)
                    {
                        cancellationDetail.RequestedProrationDate = cancelDetail.RequestedProrationDate;
                        cancellationDetail.RequestedRecognitionCode = cancelDetail.RequestedRecognitionCode;
                    }

                    if (cancellationDetail.CancellationMode == CancelMode.RETURN)
                    {
                        cancellationDetail.RequestedReturnQuantity = cancellationDetail.OriginalQuantity;
                    }
                }
                // An OTHER parent passes its reason code to every sub line and a full return
                // quantity to return sub lines.
                if (cancelDetail.CancellationMode == CancelMode.OTHER)
                {
                    cancellationDetail.RequestedReasonCode = cancelDetail.RequestedReasonCode;
                    if (cancellationDetail.CancellationMode == CancelMode.RETURN)
                    {
                        cancellationDetail.RequestedReturnQuantity = cancellationDetail.OriginalQuantity;
                    }
                }

                // A return parent passes its reason code to every sub line except a return sub
                // line that is not selected, and scales the quantity only for selected return sub
                // lines.
                if (cancelDetail.CancellationMode == CancelMode.RETURN)
                {
                    if (!(cancellationDetail.CancellationMode == CancelMode.RETURN && !cancellationDetail.IsSelectedForCancellation))
                    {
                        cancellationDetail.RequestedReasonCode = cancelDetail.RequestedReasonCode;
                    }
                    if (cancellationDetail.CancellationMode == CancelMode.RETURN && cancellationDetail.IsSelectedForCancellation)
                    {
                        // Sub-line return quantity is scaled by the parent's ratio. Example: sub
                        // 4, parent 2, parent returning 1 gives 4 × 1 / 2 = 2. These are long
                        // integers, so the multiplication comes first and only the final division
                        // truncates: sub 3 with parent 2 gives 3 × 1 / 2 = 1.
                        cancellationDetail.RequestedReturnQuantity = cancellationDetail.OriginalQuantity * cancelDetail.RequestedReturnQuantity / cancelDetail.OriginalQuantity;
                    }
                }
            }
        }

        /// <summary>
        /// A packing slip already printed (fulfil status L) asks the user to confirm. The issue is
        /// raised until the prompt is answered with something other than "no". The method returns
        /// false in either case.
        /// </summary>
        protected virtual bool ValidateFulfillStatus(OrderDetail orderDetail, CancellationDetailDTO cancelDetail)
        {
            // True means the line may go ahead with no packing-slip prompt.
            bool retVal = true;
            if (cancelDetail.OriginalFulFillStatusCode.StringsEqual("L"))
            {
                string key = IssueBase.GetIssueKey("PACKING_SLIP_ALREADY_PRINTED_ISSUE", orderDetail);
                if (!orderDetail.ValidationIssues.HandleResponseRequiredIssue(key, new string[] { "no" }))
                {
                    orderDetail.ValidationIssues.Assert(true, new IssueBase("PACKING_SLIP_ALREADY_PRINTED_ISSUE", orderDetail, null, orderDetail.OrderLineNumber.ToString()));
                }
                retVal = false;
            }
            else
            {
                orderDetail.ValidationIssues.Assert(false, new IssueBase("PACKING_SLIP_ALREADY_PRINTED_ISSUE", orderDetail));
            }
            return retVal;
        }

        /// <summary>
        /// Checks fee and write-off limits against what was paid, invoiced and recognised. Each
        /// breach raises its own issue, so the user sees every problem at once.
        /// </summary>
        protected virtual bool ValidateCancellationFeeAndWriteOffs(OrderDetail orderDetail, CancellationDetailDTO cancelDetail)
        {
            if (cancelDetail != null && orderDetail != null)
            {
                // isValid starts true, and each failed check below clears it without stopping the
                // later checks.
                bool isValid = true;
                // A positive write-off must not be more than the net paid. Example: paid 50,
                // refunded 10, write-off 45 fails.
                if (isValid && cancelDetail.RequestedLineWriteOffAmount > decimal.Zero && cancelDetail.LinePaidAmount >= cancelDetail.LineRefundedAmount && (cancelDetail.RequestedLineWriteOffAmount) > (cancelDetail.LinePaidAmount - cancelDetail.LineRefundedAmount))
                {
                    orderDetail.ValidationIssues.Assert(true, new IssueBase("INVALID_CREDIT_BALANCE_WRITE_OFF_AMOUNT_ISSUE", orderDetail, null, orderDetail.OrderLineNumber.ToString()));
                    isValid = false;
                }

                // A fee is refused on a line holding prepaid liability. AddNewCancellationDetails
                // marked such lines by setting IsCancellationFeeReadOnly.
                if (cancelDetail.RequestedLineCancellationFeeAmount > decimal.Zero && cancelDetail.IsCancellationFeeReadOnly)
                {
                    orderDetail.ValidationIssues.Assert(true, new IssueBase("CANCELATION_FEE_APPLIED_ON_PREPAID_LIABLITY_ISSUE", orderDetail, null, orderDetail.OrderLineNumber.ToString()));
                    isValid = false;
                }
                // The fee cannot be more than invoiced plus adjustments for the line.
                if (cancelDetail.RequestedLineCancellationFeeAmount > (cancelDetail.LineInvoicedAmount + cancelDetail.LineAdjustmentAmount))
                {
                    orderDetail.ValidationIssues.Assert(true, new IssueBase("CANCELLATION_FEE_GREATER_THAN_ORDER_TOTAL_ISSUE", orderDetail, null, orderDetail.OrderLineNumber.ToString()));
                    isValid = false;
                }

                // Net paid must cover fee, revenue and tax. Example: paid 50, refunded 0, fee 20,
                // revenue 25 and tax 10 give 50 < 55, so the prompt is raised unless it was
                // already answered other than no.
                if (cancelDetail.RequestedLineCancellationFeeAmount > decimal.Zero && ((cancelDetail.LinePaidAmount - cancelDetail.LineRefundedAmount) < (cancelDetail.RequestedLineCancellationFeeAmount + cancelDetail.LineRevenueAmount + cancelDetail.LineTaxAmount)))
                {
                    string key = IssueBase.GetIssueKey("PAID_AMOUNT_LESS_THAN_CANCELLATION_FEE_ISSUE", orderDetail);

                    if (!orderDetail.ValidationIssues.HandleResponseRequiredIssue(key, new string[] { "no" }))
                    {
                        orderDetail.ValidationIssues.Assert(true, new IssueBase("PAID_AMOUNT_LESS_THAN_CANCELLATION_FEE_ISSUE", orderDetail, null, orderDetail.OrderLineNumber.ToString()));
                    }
                    // Even an answered prompt makes the method return false.
                    isValid = false;
                }
                else
                {
                    orderDetail.ValidationIssues.Assert(false, new IssueBase("PAID_AMOUNT_LESS_THAN_CANCELLATION_FEE_ISSUE", orderDetail));
                }

                // A negative write-off must not be more than fee + revenue + tax.
                if (cancelDetail.RequestedLineWriteOffAmount < decimal.Zero && (cancelDetail.RequestedLineWriteOffAmount * -1) > (cancelDetail.RequestedLineCancellationFeeAmount + cancelDetail.LineRevenueAmount + cancelDetail.LineTaxAmount))
                {
                    // Example: fee 10, revenue 30 and tax 5 allow a write-off down to −45, while
                    // −50 raises the debit-balance issue.
                    orderDetail.ValidationIssues.Assert(true, new IssueBase("INVALID_DEBIT_BALANCE_WRITE_OFF_AMOUNT_ISSUE", orderDetail, null, orderDetail.OrderLineNumber.ToString()));
                    isValid = false;
                }

                return isValid;
            }
            return false;
        }

        /// <summary>
        /// A selected line with a sale date after the effective date needs confirmation. Answering
        /// "yes" makes new transactions use the sale date.
        /// </summary>
        protected virtual bool ValidateSaleDate()
        {
            if (this.Cancellation != null && this.CancellationOrderMaster != null)
            {
                bool isValid = true;

                var isFutureSaleExists = this.Cancellation.CancellationDetails.Exists(a =>
                        a.CanCancel == true && a.IsSelectedForCancellation == true && a.SaleDate > GetEffectiveDateForCancellation());

                // isValid is never cleared here, so the method returns true whenever both
                // properties are set, whatever the future-sale outcome.
                if (isFutureSaleExists)
                {
                    string key = IssueBase.GetIssueKey("FUTURE_SALES_EXISTS_ISSUE", this.CancellationOrderMaster);
                    string futureSalesResponse = "";
                    // An answer of yes, in any letter case, switches new transactions to the sale
                    // date. Any other answer leaves their dates alone.
                    if (this.CancellationOrderMaster.ValidationIssues.HandleResponseRequiredIssue(key, ref futureSalesResponse))
                    {
                        if (futureSalesResponse.ToLower() == "yes")
                        {
                            CancellationOrderMaster.OverrideTransactionDateWithSaleDate = true;
                        }
                    }
                    else
                    {
                        this.CancellationOrderMaster.ValidationIssues.Assert(true, new IssueBase("FUTURE_SALES_EXISTS_ISSUE", this.CancellationOrderMaster));
                    }
                }
                else
                {
                    // With no future sale, any earlier future-sale prompt is removed from the
                    // order.
                    this.CancellationOrderMaster.ValidationIssues.Remove(IssueBase.GetIssueKey("FUTURE_SALES_EXISTS_ISSUE", this.CancellationOrderMaster));
                }

                return isValid;
            }
            return false;
        }

        /// <summary>
        /// Builds the transactions without saving by turning _SaveOrder off around
        /// ProcessCancellation. An exception escaping from there leaves the flag false on this
        /// instance.
        /// </summary>
        public virtual CancellationProcessResult GenerateCancellationTransactions(CancellationDTO oCancellation, OrderMaster oOrderMaster)
        {
            _SaveOrder = false;
            // A null computable order means RecalculateCancellationAmount reprices returns
            // directly on the real order.
            var result = this.ProcessCancellation(oCancellation, oOrderMaster, null);
            _SaveOrder = true;
            return result;
        }

        /// <summary>
        /// Main posting flow. The order is: recalculate, validate, recompute returns against the
        /// real order, settle pending card authorisations, post returns, post other cancellations,
        /// intercompany entries, order status, exhibition cleanup, save. It returns Success = false
        /// with no changes when validation fails.
        /// </summary>
        public virtual CancellationProcessResult ProcessCancellation(CancellationDTO oCancellation, OrderMaster oOrderMaster, OrderMaster computableOrder)
        {
            var oResult = Global.GetHelperObject<CancellationProcessResult>(Enums.NamespaceEnum.OrderInfo, "CancellationProcessResult");
            decimal receiptTotalAmount = 0;
            // Success starts false and is set true only at the end, either by the save or by the
            // path that skips saving.
            oResult.Success = false;

            if (oCancellation != null && oOrderMaster != null)
            {
                // The order is attached to the result before any early return, so callers can read
                // its issues whatever the outcome.
                oResult.ResultOrderMaster = oOrderMaster;

                // A DTO from another order is refused before either property is changed.
                if (oCancellation.OrderNumber != oOrderMaster.OrderNumber)
                {
                    oResult.Success = false;
                    return oResult;
                }

                this.Cancellation = oCancellation;
                this.CancellationOrderMaster = oOrderMaster;

                // The return value is not used. The call refreshes amounts and issues on the
                // shared DTO and order.
                RecalculateCancellationAmount(Cancellation, CancellationOrderMaster, computableOrder);

                // Both prompt issues are passed to HandleResponseRequiredIssue for each line
                // before the error count is taken.
                foreach (var cancelDetail in oCancellation.CancellationDetails)
                {
                    OrderDetail od = this.CancellationOrderMaster.Details.Expand().Find(a => ((OrderDetail)a).OrderLineNumber == cancelDetail.OrderLineNumber) as OrderDetail;
                    if (od != null)
                    {
                        od.ValidationIssues.HandleResponseRequiredIssue(IssueBase.GetIssueKey("PAID_AMOUNT_LESS_THAN_CANCELLATION_FEE_ISSUE", od));
                        od.ValidationIssues.HandleResponseRequiredIssue(IssueBase.GetIssueKey("PACKING_SLIP_ALREADY_PRINTED_ISSUE", od));
                    }
                }

                // Uses a non-short-circuit &, so ValidateSaleDate always runs and raises its
                // prompt even when other errors already exist.
                bool isValid = this.CancellationOrderMaster.ValidationIssues.ErrorCount() == 0 & ValidateSaleDate();
                bool isCancellationDateValid = false;
                foreach (var cancelDetail in oCancellation.CancellationDetails)
                {
                    if (cancelDetail.CanCancel && cancelDetail.IsSelectedForCancellation)
                    {
                        var oDetail = this.CancellationOrderMaster.Details.Expand().Find(a => ((OrderDetail)a).OrderLineNumber == cancelDetail.OrderLineNumber);

                        // Only the date check of the last selected line is kept. The loop stops at
                        // the first failure, so any failure still blocks. When no line is selected
                        // the flag stays false and nothing is processed.
                        isCancellationDateValid = oDetail.ValidateCancellationDate();
                        // Receipt totals of every selected line are summed as absolute values,
                        // returns included. A positive sum later triggers the card authorisation
                        // checks.
                        receiptTotalAmount = receiptTotalAmount + Math.Abs(cancelDetail.ReceiptTotalAmount);
                        if (!isCancellationDateValid)
                        {
                            break;
                        }
                    }
                }

                if (!(isValid & isCancellationDateValid))
                {
                    oResult.Success = false;
                    return oResult;
                }

                foreach (var cancelDetail in oCancellation.CancellationDetails)
                {
                    if (cancelDetail.CanCancel && cancelDetail.IsSelectedForCancellation && cancelDetail.CancellationMode == CancelMode.RETURN)
                    {
                        // Returns were recomputed earlier on the computable copy. They are
                        // recomputed here on the real order so that its amounts are what get
                        // saved.
                        RecomputeReturn(this.CancellationOrderMaster, cancelDetail);
                    }
                }

                // Card authorisation checks run only when some selected line has receipts.
                if (receiptTotalAmount > decimal.Zero)
                {
                    // A recycling card receipt with an answer that has no auth reference stops the
                    // run, leaving an issue on the order.
                    if (PendingRecylingExists(oCancellation))
                    {
                        oResult.Success = false;
                        return oResult;
                    }
                    else if (!HandleSecondaryTransactions(oCancellation))
                    {
                        // A failed auth completion stops the run before any posting or inventory
                        // change below.
                        oResult.Success = false;
                        return oResult;
                    }
                }

                // Return lines are posted first: inventory, reversals for full returns, the type 9
                // charge, payment schedules and then the line itself.
                foreach (var cancelDetail in oCancellation.CancellationDetails)
                {
                    OrderDetail od = this.CancellationOrderMaster.Details.Expand().Find(a => ((OrderDetail)a).OrderLineNumber == cancelDetail.OrderLineNumber) as OrderDetail;
                    if (cancelDetail.CanCancel && cancelDetail.IsSelectedForCancellation && cancelDetail.CancellationMode == CancelMode.RETURN)
                    {
                        // The stock movement for the return is recorded before the line's amounts
                        // and status are reset.
                        this.UpdateInventoryDetails(od, cancelDetail);

                        OrderDetail orderDetail = this.CancellationOrderMaster.Details.Expand().Find(a => ((OrderDetail)a).OrderLineNumber == cancelDetail.OrderLineNumber) as OrderDetail;
                        // A full return with nothing left reverses every GL posting for the line.
                        // Partial returns keep their history and only adjust the line.
                        if (cancelDetail.RemainingProductAmount == decimal.Zero && cancelDetail.RequestedReturnQuantity == cancelDetail.OriginalQuantity)
                        {
                            this.CancellationOrderMaster.ReverseExistingWriteOffAndJournal(cancelDetail.OrderLineNumber);
                            this.ReverseFarTxns(orderDetail, cancelDetail);
                        }
                        // Only the first type 9 transaction found for the line is adjusted.
                        var t = this.CancellationOrderMaster.Transactions.Expand().Find(a => a.OrderLineNumber == cancelDetail.OrderLineNumber && a.TransactionTypeCode.StringsEqual("9"));
                        if (t != null)
                        {
                            if (t.ReceiptNumber > 0 && t.ActualAmount != 0)
                            {
                                // Type 9 is resized to the new line total when it belongs to a
                                // receipt. Otherwise it is zeroed.
                                t.ActualAmount = cancelDetail.NewLineTotalAmount * -1;
                                // The base amount is the actual amount divided by the
                                // transaction's exchange rate and rounded in the invoice currency.
                                // Example: −20 at rate 1.25 gives −16.
                                t.BaseAmount = Currency.Round(t.ActualAmount / t.Xrate, Cancellation.InvoiceCurrency);
                            }
                            else
                            {
                                t.BaseAmount = 0;
                                t.ActualAmount = 0;
                            }
                        }
                        // All of a returned line's payment schedules are removed, not only the
                        // pending ones, and payment becomes immediate.
                        if (orderDetail != null && orderDetail.PaymentSchedules.Expand().Count > 0)
                        {
                            orderDetail.PaymentSchedules.RemoveAll();
                            orderDetail.PayFrequencyCode = "IMMEDIATE";
                        }
                        // The line is reset after the reversals, which read its current quantity,
                        // returned quantity and shipping tax.
                        this.UpdateReturnLine(od, cancelDetail);
                    }
                }

                // Then non-return lines: proforma ones are closed without postings, and the others
                // reverse earlier entries and post new ones.
                foreach (var cancelDetail in oCancellation.CancellationDetails)
                {
                    OrderDetail od = this.CancellationOrderMaster.Details.Expand().Find(a => ((OrderDetail)a).OrderLineNumber == cancelDetail.OrderLineNumber) as OrderDetail;

                    if (cancelDetail.CanCancel && cancelDetail.IsSelectedForCancellation && !(cancelDetail.CancellationMode == CancelMode.RETURN))
                    {
                        if (cancelDetail.IsProformaCancellation)
                        {
                            this.ProcessPerformaCancellation(od, cancelDetail);
                        }
                        else
                        {
                            // Earlier write-offs and journals are reversed only for priced,
                            // invoiced lines that are not already cancelled or returned.
                            if (od != null && (od.ActualTotalAmount > decimal.Zero || od.ActualUnitPrice > decimal.Zero) && od.InvoicePostedFlag && !(od.LineStatusCode.StringInArr("C", "R")))
                            {
                                this.CancellationOrderMaster.ReverseExistingWriteOffAndJournal(cancelDetail.OrderLineNumber);
                            }

                            // In return mode, non-return lines get neither a status change nor
                            // postings from this loop.
                            if (!this.Cancellation.IsReturnMode)
                            {
                                // Status is set before the postings, because
                                // ProcessCancellationTxns checks for status C to mark recognition
                                // complete.
                                SetOrderDetailStatus(od, cancelDetail);
                                ProcessCancellationTxns(od, cancelDetail);
                            }
                        }
                    }
                }

                // Intercompany entries are made once every line has been posted.
                CreateInterCompanyTransactions();

                // The order closes only when every line has status C. Returned lines (R) keep it
                // open.
                int orderLinesIncompleted = this.CancellationOrderMaster.Details.Expand().Where(a => (!(((OrderDetail)a).LineStatusCode.StringsEqual("C")))).Count();

                if (orderLinesIncompleted == 0)
                {
                    this.CancellationOrderMaster.OrderStatusCode = "C";
                    this.CancellationOrderMaster.OrderStatusDate = Global.App.ServerDateTime.Date;
                }

                // Releases badges and booths of selected, cancellable non-return lines.
                ProcessExhibitionTransactions();

                this.DeleteFaciltyRoomScheduleForOrder();
                // This flag is set just before the save, presumably for processing during save.
                this.CancellationOrderMaster.IsCancellingOrder = true;
                if (_SaveOrder == true)
                {
                    // The save goes through the container holding the order, and its result
                    // becomes Success.
                    oResult.Success = ((BusinessObject)this.CancellationOrderMaster).Container.Save();
                }
                else
                {
                    // Without a save, the changes stay in memory on the order and Success is
                    // reported as true.
                    oResult.Success = true;
                }
            }

            return oResult;
        }

        /// <summary>
        /// A card receipt that is still recycling an authorisation and has any answer without an
        /// auth reference blocks cancellation. The issue is cleared first so an earlier run's
        /// result does not stick.
        /// </summary>
        protected virtual bool PendingRecylingExists(CancellationDTO oCancellation)
        {
            this.CancellationOrderMaster.ValidationIssues.Remove(IssueBase.GetIssueKey("CC_PENDING_AUTHORIZATION_RESPONSE_ISSUE", this.CancellationOrderMaster));
            foreach (var cancelDetail in oCancellation.CancellationDetails)
            {
                if (cancelDetail.CanCancel && cancelDetail.IsSelectedForCancellation && !(cancelDetail.CancellationMode == CancelMode.RETURN))
                {
                    // Only the line's transactions that carry a receipt number are checked.
                    var receiptTxns = CancellationOrderMaster.Transactions.Expand().FindAll(a => ((ARTransaction)a).OrderLineNumber == cancelDetail.OrderLineNumber && ((ARTransaction)a).ReceiptNumber > 0);
                    foreach (var txn in receiptTxns)
                    {
                        // A recycling end date other than MinValue marks a receipt whose
                        // authorisation is still recycling, and only card receipts are checked.
                        if (txn.ReceiptInfo.AuthorizationRecyclingEndDate != DateTime.MinValue && txn.ReceiptInfo.CreditCardFlag)
                        {
                            foreach (var ccRequest in txn.ReceiptInfo.CreditCardReqAnswers.Expand())
                            {
                                CreditCardReqAnswer answer = (CreditCardReqAnswer)ccRequest;
                                if (string.IsNullOrEmpty(answer.AuthReference))
                                {
                                    this.CancellationOrderMaster.ValidationIssues.Assert(true, new IssueBase("CC_PENDING_AUTHORIZATION_RESPONSE_ISSUE", this.CancellationOrderMaster, null, "order or order line", "cancelled"));
                                    // Returns at the first answer without a reference, after
                                    // raising the issue once.
                                    return true;
                                }
                            }
                        }
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Sends auth completions for every recycling receipt of the selected, cancellable
        /// non-return lines, and stops with false at the first failure.
        /// </summary>
        protected virtual bool HandleSecondaryTransactions(CancellationDTO oCancellation)
        {
            foreach (var cancelDetail in oCancellation.CancellationDetails)
            {
                if (cancelDetail.CanCancel && cancelDetail.IsSelectedForCancellation && !(cancelDetail.CancellationMode == CancelMode.RETURN))
                {
                    var receiptTxns = CancellationOrderMaster.Transactions.Expand().FindAll(a => ((ARTransaction)a).OrderLineNumber == cancelDetail.OrderLineNumber && ((ARTransaction)a).ReceiptNumber > 0);
                    foreach (var txn in receiptTxns)
                    {
                        // Only receipts whose recycling end date is set are passed on for
                        // completion.
                        if (txn.ReceiptInfo.AuthorizationRecyclingEndDate != DateTime.MinValue && !PerformSecondoryTransactions(txn))
                        {
                            return false;
                        }
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Sends an auth completion for each answer that has an auth reference and then clears the
        /// recycling end date. A completion that does not come back as SUCCESS raises its error as
        /// an issue, keeps the date and returns false.
        /// </summary>
        protected virtual bool PerformSecondoryTransactions(ARTransaction oReceiptTxn)
        {
            string strErr = string.Empty;
            foreach (var ccRequest in oReceiptTxn.ReceiptInfo.CreditCardReqAnswers.Expand())
            {
                var answer = (CreditCardReqAnswer)ccRequest;
                if (!string.IsNullOrEmpty(answer.AuthReference))
                {
                    CCProcessingInterface oCCTransaction = new CCProcessingInterface();
                    // Amounts and receipt numbers come from the stored answer. The outcome text
                    // comes back through strErr, and only SUCCESS counts as success.
                    oCCTransaction.PerformSecondaryTransaction(CancellationOrderMaster.BusinessContext, answer.CreditCardReqAnswerId, answer.CustomerCreditCardProfileId, TIMSS.Enumerations.CreditCardInfo.RequestType.AuthCompletion, answer.ActualAmount, answer.BaseAmount, string.Empty, answer.ReceiptNumber, answer.OriginalReceiptNumber, 0, "FAR003a", ref strErr, decimal.Zero, "N");
                    if (!strErr.StringsEqual("SUCCESS"))
                    {
                        this.CancellationOrderMaster.ValidationIssues.Assert(true, new IssueBase("PAYMENT_AUTHORIZATION_FAILED_ISSUE", this.CancellationOrderMaster, null, strErr));
                        return false;
                    }
                }
            }
            // Clearing the end date marks the receipt as no longer recycling, so a later run skips
            // it in both the pending check and the completion loop.
            oReceiptTxn.ReceiptInfo.AuthorizationRecyclingEndDate = DateTime.MinValue;
            return true;
        }

        /// <summary>
        /// Removes pending schedules with the automatic-update flag set, and restores its earlier
        /// value afterwards.
        /// </summary>
        protected virtual void RemovePendingPaymentScedules(OrderDetail orderDetail)
        {
            // Status PENDING is matched without regard to letter case.
            List<OrderPaymentSchedule> oPendingSchedules = orderDetail.PaymentSchedules.Expand().Cast<OrderPaymentSchedule>().Where(a => a.PaymentStatusCode.Equals("PENDING", StringComparison.InvariantCultureIgnoreCase)).ToList();
            bool updatingPaymentScheduleAutomatically = orderDetail.IsUpdatingPaymentScheduleAutomatically;
            // The flag is held true while the pending rows are removed and then set back to its
            // earlier value.
            orderDetail.IsUpdatingPaymentScheduleAutomatically = true;
            foreach (var item in oPendingSchedules)
            {
                // The rows are gathered into a list first and removed afterwards, so the schedule
                // collection is not changed while it is being read.
                orderDetail.PaymentSchedules.Expand().Remove(item);
            }
            orderDetail.IsUpdatingPaymentScheduleAutomatically = updatingPaymentScheduleAutomatically;
        }

        /// <summary>
        /// Proforma cancellation: release the booth and badges, then either mark the line cancelled
        /// with zeroed amounts and uninvoiced charges, or for a standing-order termination only set
        /// fulfil status TSO.
        /// </summary>
        protected virtual void ProcessPerformaCancellation(OrderDetail orderDetail, CancellationDetailDTO cancelDetail)
        {
            if (cancelDetail != null && orderDetail != null)
            {
                // Booth history, booth release and badge removal happen whether the line is
                // cancelled or terminated.
                this.ResetProformaXBTInfo(orderDetail);

                if (!this.Cancellation.IsTerminateStandingOrder)
                {
                    orderDetail.LineStatusCode = "C";
                    orderDetail.SetLineStatusDate(Global.App.ServerDateTime.Date);
                    orderDetail.LineCompleteFlag = true;

                    // Zeroes prices, discounts, tax and shipping, but keeps a positive
                    // cancellation fee as the line total.
                    this.InitializeAmounts(orderDetail);

                    foreach (var txn in this.CancellationOrderMaster.Transactions.Expand())
                    {
                        ARTransaction oTxn = txn as ARTransaction;
                        if (oTxn != null && oTxn.OrderLineNumber == orderDetail.OrderLineNumber)
                        {
                            // Only uninvoiced type 4 and 9 charges with no receipt are zeroed.
                            // Anything invoiced or paid is left for the ledger.
                            if (oTxn.InvoiceNumber.Length == 0 && oTxn.TransactionTypeCode.StringInArr("4", "9") && !(oTxn.ReceiptNumber > 0))
                            {
                                oTxn.BaseAmount = 0;
                                oTxn.ActualAmount = 0;
                            }
                        }
                    }
                    // Pending payment schedules on the line are removed as well.
                    this.RemovePendingPaymentScedules(orderDetail);
                }
                else
                {
                    // FulfillStatusCode may be read-only. The lock is lifted just for this
                    // assignment and its earlier state restored.
                    var isReadOnly = orderDetail.get_ReadOnly("FulfillStatusCode");
                    orderDetail.set_ReadOnly("FulfillStatusCode", false);
                    orderDetail.FulfillStatusCode = "TSO";
                    orderDetail.set_ReadOnly("FulfillStatusCode", isReadOnly);
                    orderDetail.SetFulfillDate(Global.App.ServerDateTime.Date);
                }
            }
        }

        /// <summary>
        /// Records booth history and, when booth inventory is enforced, frees the booth for resale.
        /// Badges are removed from the last index down so that indexes stay valid.
        /// </summary>
        protected virtual bool ResetProformaXBTInfo(OrderDetail orderDetail)
        {
            Int32 i = 0;
            bool flag = false;

            // Only a booth line with a ProductBooth record gets a history row and, when inventory
            // is enforced, has its booth freed.
            if (orderDetail.ProductTypeCode.StringsEqual("BOOTH"))
            {
                if (orderDetail.ProductBooth != null)
                {
                    this.AddBoothHistoryRecord(orderDetail, Global.App.ServerDateTime.Date);
                    if (orderDetail.Product.ExhibitionProduct.EnforceInventoryFlag)
                        this.ClearOrderInformationFromProductBooth(orderDetail.ProductBooth);
                    // The return value is true only for a booth line that has a booth record.
                    flag = true;
                }
            }

            if (orderDetail.ProductTypeCode.StringInArr("BADGES", "BOOTH"))
            {
                i = orderDetail.Badges.Count - 1;
                for (; i >= 0; i += -1)
                {
                    orderDetail.Badges.RemoveAt(i);
                }
            }
            return flag;
        }

        /// <summary>
        /// Zeroes every price, tax and shipping amount on the line. A positive cancellation fee
        /// stays as the line total, so the customer is still billed the fee.
        /// </summary>
        protected virtual void InitializeAmounts(OrderDetail orderDetail)
        {
            // Example: a fee of 25 leaves the actual total at 25, with base total and base fee
            // unchanged. With no fee, the actual total, base total and base fee are all zeroed.
            if (orderDetail.ActualCancellationAmount > decimal.Zero)
            {
                orderDetail.ActualTotalAmount = orderDetail.ActualCancellationAmount;
            }
            else
            {
                orderDetail.ActualTotalAmount = 0m;
                orderDetail.BaseTotalAmount = 0m;
                orderDetail.BaseCancellationAmount = 0m;
            }

            orderDetail.ActualTaxAmount = 0m;
            orderDetail.ActualShipTaxAmount = 0m;
            orderDetail.ActualShipAmount = 0m;
            orderDetail.ActualUnitPrice = 0m;
            orderDetail.ActualUnitPriceTaxable = 0m;
            orderDetail.ActualUnitDiscount = 0m;
            orderDetail.ActualExtendedAmount = 0m;
            orderDetail.ActualAdjustment = 0m;
            orderDetail.ActualAgencyUnitDiscount = 0m;
            orderDetail.ActualSpaceCreditAmount = 0m;
            orderDetail.ActualTradeForServiceAmount = 0m;
            orderDetail.ActualVatTaxAmount = 0m;
            orderDetail.ActualCouponAmount = 0m;
            orderDetail.ActualSalesTaxAmount = 0m;

            orderDetail.BaseTaxAmount = 0m;
            orderDetail.BaseShipTaxAmount = 0m;
            orderDetail.BaseShipAmount = 0m;
            orderDetail.BaseUnitPrice = 0m;
            orderDetail.BaseUnitPriceTaxable = 0m;
            orderDetail.BaseUnitDiscount = 0m;
            orderDetail.BaseExtendedAmount = 0m;
            orderDetail.BaseAdjustment = 0m;
            orderDetail.AgencyUnitDiscount = 0m;
            orderDetail.BaseSpaceCreditAmount = 0m;
            orderDetail.BaseTradeForServiceAmount = 0m;
            orderDetail.BaseVatTaxAmount = 0m;
            orderDetail.BaseCouponAmount = 0m;
            orderDetail.BaseSalesTaxAmount = 0m;

            // Free shipping is cleared only for INV lines that carried a free-shipping id.
            if ((orderDetail.Subsystem.StringsEqual("INV") && !string.IsNullOrEmpty(orderDetail.FreeShippingId)))
            {
                this.ResetFreeShippingAmounts(orderDetail);
            }
        }

        protected virtual void ResetFreeShippingAmounts(OrderDetail orderDetail)
        {
            // The line-level free-shipping fields are cleared before the order-level check below,
            // so this line no longer counts as qualifying.
            orderDetail.FreeShippingId = string.Empty;
            orderDetail.QualifiedForFreeShipping = false;
            orderDetail.BaseFreeShipAmount = decimal.Zero;
            orderDetail.ActualFreeShipAmount = decimal.Zero;
            orderDetail.BaseCalculatedShipAmount = decimal.Zero;
            orderDetail.ActualCalculatedShipAmount = decimal.Zero;
            orderDetail.BaseShipSurchargeAmount = decimal.Zero;
            orderDetail.ActualShipSurchargeAmount = decimal.Zero;

            // The order-level free shipping is removed only when no line still qualifies.
            if (orderDetail.OrderMaster.Details.Expand().Find(a => ((OrderDetail)a).QualifiedForFreeShipping) == null)
            {
                orderDetail.OrderMaster.FreeShippingID = string.Empty;
                orderDetail.OrderMaster.QualifiedForFreeShipping = false;
                orderDetail.OrderMaster.FreeShippingQualificationType = string.Empty;
            }
        }

        protected virtual void AddBoothHistoryRecord(OrderDetail orderDetail, DateTime TxnDate)
        {
            OrderExhibitionBoothHistory oOBHisto = null;
            // Add creates a new history row on the line's booth history collection.
            oOBHisto = orderDetail.ExhibitionBoothHistories.Add();
            oOBHisto.OrderNumber = orderDetail.OrderNumber;
            oOBHisto.OrderLineNumber = orderDetail.OrderLineNumber;
            // The change type is Cancel. The booth's location, number, type and size are copied so
            // the record keeps them after the booth is cleared.
            oOBHisto.ChangeTypeCode = "Cancel";
            oOBHisto.ChangeDate = TxnDate;
            oOBHisto.Location = orderDetail.ProductBooth.Location;
            oOBHisto.BoothNumber = orderDetail.ProductBooth.BoothNumber;
            oOBHisto.BoothProductId = orderDetail.ProductBooth.BoothProductId;
            oOBHisto.BoothTypeCode = orderDetail.ProductBooth.BoothTypeCode;
            oOBHisto.Length = orderDetail.ProductBooth.Length;
            oOBHisto.Width = orderDetail.ProductBooth.Width;
            oOBHisto.AdjustmentSquareUnits = orderDetail.ProductBooth.AdjustmentSquareUnits;
            oOBHisto.SquareUnits = orderDetail.ProductBooth.SquareUnits;
        }

        protected virtual void ClearOrderInformationFromProductBooth(ExhibitionProductBooth ProductBooth)
        {
            if (ProductBooth != null)
            {
                // Clears the booth's link to the order line, to both customer ids and to its free
                // badges.
                ProductBooth.SetNull("OrderNumber");
                ProductBooth.SetNull("OrderLineNumber");
                ProductBooth.SetNull("MasterCustomerId");
                ProductBooth.SetNull("SubCustomerId");
                ProductBooth.SetNull("FreeBadges");
            }
        }

        /// <summary>
        /// Sets status C, or TSO when a standing order is terminated. In return mode the extended
        /// amount is offset by an adjustment of the same size and totals are zeroed.
        /// </summary>
        protected virtual void SetOrderDetailStatus(OrderDetail orderDetail, CancellationDetailDTO cancelDetail)
        {
            if (cancelDetail == null || orderDetail == null)
            {
                return;
            }

            if (Cancellation.IsReturnMode)
            {
                // The adjustment offsets the extended amount, so extended plus adjustment comes to
                // zero. Example: extended 200 gives adjustment −200.
                orderDetail.ActualAdjustment = orderDetail.ActualExtendedAmount * -1;
                orderDetail.BaseAdjustment = Currency.Round(orderDetail.ActualAdjustment / orderDetail.Xrate, Cancellation.InvoiceCurrency);

                orderDetail.BaseTotalAmount = decimal.Zero;
                orderDetail.ActualTotalAmount = decimal.Zero;

                orderDetail.BaseShipAmount = decimal.Zero;
                orderDetail.ActualShipAmount = decimal.Zero;

                orderDetail.BaseTaxAmount = decimal.Zero;
                orderDetail.ActualTaxAmount = decimal.Zero;
            }

            if (!Cancellation.IsTerminateStandingOrder)
            {
                orderDetail.LineStatusCode = "C";
                orderDetail.SetLineStatusDate(Global.App.ServerDateTime.Date);
            }
            else
            {
                var isReadOnly = orderDetail.get_ReadOnly("FulfillStatusCode");
                orderDetail.set_ReadOnly("FulfillStatusCode", false);
                orderDetail.FulfillStatusCode = "TSO";
                orderDetail.set_ReadOnly("FulfillStatusCode", isReadOnly);
                orderDetail.SetFulfillDate(Global.App.ServerDateTime.Date);
            }

            // The line is marked complete for both cancellation and termination.
            orderDetail.LineCompleteFlag = true;
        }

        /// <summary>
        /// Lines holding prepaid liability and package (PCK) lines post nothing here. Products that
        /// do not create transactions are zeroed by adjustment; others get full ledger entries.
        /// </summary>
        protected virtual void ProcessCancellationTxns(OrderDetail orderDetail, CancellationDetailDTO cancelDetail)
        {
            if (cancelDetail != null && orderDetail != null)
            {
                if (!cancelDetail.IsCancellationFeeReadOnly && !orderDetail.Subsystem.StringsEqual("PCK"))
                {
                    if (!(orderDetail.Product.CreateTransactionFlag))
                    {
                        // Example: extended 200 at rate 1.25 gives an adjustment of −200 and a
                        // base adjustment of −160.
                        orderDetail.ActualAdjustment = orderDetail.ActualExtendedAmount * -1;
                        orderDetail.BaseAdjustment = Currency.Round(orderDetail.ActualAdjustment / orderDetail.Xrate, Cancellation.InvoiceCurrency);

                        orderDetail.BaseTotalAmount = decimal.Zero;
                        orderDetail.ActualTotalAmount = decimal.Zero;

                        orderDetail.BaseShipAmount = decimal.Zero;
                        orderDetail.ActualShipAmount = decimal.Zero;

                        orderDetail.BaseTaxAmount = decimal.Zero;
                        orderDetail.ActualTaxAmount = decimal.Zero;

                        orderDetail.LineCompleteFlag = true;
                    }
                    else
                    {
                        // With payment schedules, the unpaid type 9 charge (receipt number 0) is
                        // zeroed and the pending schedules are removed before posting.
                        if (orderDetail.PaymentSchedules.Expand().Count > 0)
                        {
                            var oTxn = this.CancellationOrderMaster.Transactions.Expand().Find(a => ((ARTransaction)a).OrderLineNumber == orderDetail.OrderLineNumber && ((ARTransaction)a).TransactionTypeCode.Equals("9") && ((ARTransaction)a).ReceiptNumber == 0);
                            if (oTxn != null)
                            {
                                oTxn.BaseAmount = 0;
                                oTxn.ActualAmount = 0;
                            }

                            this.RemovePendingPaymentScedules(orderDetail);
                        }
                        // Posts only when the line's invoice is posted. Otherwise the line keeps
                        // its amounts apart from the status already set.
                        CreateCancellationTransactionsAndUpdateOrderValues(orderDetail, cancelDetail);
                        if (orderDetail.LineStatusCode.StringsEqual("C"))
                        {
                            // Set after posting. DistributeTransaction reads RecognitionStatusCode
                            // to choose earned accounts over deferred ones.
                            orderDetail.RecognitionStatusCode = "C";
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Posts, in order: the write-off (type 5), the reversal adjustment (6), the recognised
        /// revenue (7), and the fee (6). It then resets the line amounts. Only invoiced lines post.
        /// </summary>
        protected virtual void CreateCancellationTransactionsAndUpdateOrderValues(OrderDetail orderDetail, CancellationDetailDTO cancelDetail)
        {
            if (orderDetail != null && cancelDetail != null && orderDetail.InvoicePostedFlag)
            {
                // The default comment is built once and reused by every posting below.
                string strDefComment = this.GetDefaultComment(cancelDetail);
                long plngFarTxnNo = 0;
                DateTime pdtEffectiveDate = cancelDetail.CancellationDetailEffectiveDate;
                // For lines other than MBR and SUB the effective date is MinValue, but the date
                // text only appears in MBR and SUB comments.
                string pstrCancellationDate = pdtEffectiveDate.ToString("dd-MMM-yyyy", System.Globalization.DateTimeFormatInfo.InvariantInfo);
                ARTransaction oFarTxn = null;

                // Captured before posting so UpdateCancellationOrderValues prorates with the
                // fraction that priced these entries.
                decimal oldFractionOfService = cancelDetail.FractionOfService;

                // A write-off of 0 posts nothing. A negative one posts with its signs reversed.
                if (cancelDetail.RequestedLineWriteOffAmount != 0)
                {
                    // Each posting takes its own number from the FAR_TXN sequence.
                    plngFarTxnNo = Global.App.NextNumber(orderDetail.BusinessContext, "FAR_TXN", "FAR_TXN_NO");
                    oFarTxn = this.AddFarTxn(orderDetail, cancelDetail, plngFarTxnNo, cancelDetail.RequestedLineWriteOffAmount, "5", GetTransactionComment(orderDetail.Subsystem, strDefComment, cancelDetail.RequestedComment, "Write Off on", pstrCancellationDate, orderDetail.OrderNumber, orderDetail.OrderLineNumber.ToString()));
                    // The write-off account gets the negated amount and AR gets the amount, so the
                    // pair nets to zero. Example: a write-off of −20 posts +20 to the write-off
                    // account and −20 to AR.
                    this.AddCancellationTxn(orderDetail, oFarTxn, cancelDetail.WriteOffAccount, cancelDetail.RequestedLineWriteOffAmount * -1, "WRITEOFF", cancelDetail.WriteoffCompany);
                    this.AddCancellationTxn(orderDetail, oFarTxn, cancelDetail.ARAccount, cancelDetail.RequestedLineWriteOffAmount, "AR", cancelDetail.ARCompany);
                }

                // Terminating a standing order posts no revenue reversal or recognition, only
                // write-off and fee.
                if (!this.Cancellation.IsTerminateStandingOrder)
                {
                    // FND cash and matching-gift lines skip the reversal adjustment but can still
                    // get a recognition posting.
                    if (!(orderDetail.Subsystem.StringsEqual("FND") && orderDetail.ProductTypeCode.StringInArr("CASH", "MATCHING_GIFT")))
                    {
                        plngFarTxnNo = Global.App.NextNumber(orderDetail.BusinessContext, "FAR_TXN", "FAR_TXN_NO");
                        // The header amount is 0 here. DistributeTransaction adds the detail rows
                        // and then sets the header amount from their total.
                        oFarTxn = this.AddFarTxn(orderDetail, cancelDetail, plngFarTxnNo, 0, "6", GetTransactionComment(orderDetail.Subsystem, strDefComment, cancelDetail.RequestedComment, "Adjustment for", pstrCancellationDate, orderDetail.OrderNumber, orderDetail.OrderLineNumber.ToString()));
                        DistributeTransaction(orderDetail, plngFarTxnNo, false, cancelDetail);
                    }

                    // Recognition is posted only while the line's recognition status is not C.
                    if (!(orderDetail.RecognitionStatusCode.StringsEqual("C")))
                    {
                        plngFarTxnNo = Global.App.NextNumber(orderDetail.BusinessContext, "FAR_TXN", "FAR_TXN_NO");
                        // Type 7 headers keep amount 0, because DistributeTransaction sets the
                        // header amount only for other types.
                        oFarTxn = this.AddFarTxn(orderDetail, cancelDetail, plngFarTxnNo, 0, "7", GetTransactionComment(orderDetail.Subsystem, strDefComment, cancelDetail.RequestedComment, "Recognized revenue for", pstrCancellationDate, orderDetail.OrderNumber, orderDetail.OrderLineNumber.ToString()));
                        DistributeTransaction(orderDetail, plngFarTxnNo, true, cancelDetail);
                    }
                }

                if (cancelDetail.RequestedLineCancellationFeeAmount > decimal.Zero)
                {
                    plngFarTxnNo = Global.App.NextNumber(orderDetail.BusinessContext, "FAR_TXN", "FAR_TXN_NO");

                    oFarTxn = this.AddFarTxn(orderDetail, cancelDetail, plngFarTxnNo, cancelDetail.RequestedLineCancellationFeeAmount, "6", GetTransactionComment(orderDetail.Subsystem, strDefComment, cancelDetail.RequestedComment, "Cancellation fees for", pstrCancellationDate, orderDetail.OrderNumber, orderDetail.OrderLineNumber.ToString()));
                    // The fee goes negated to the cancellation account and positive to AR, and
                    // both rows use the AR company.
                    this.AddCancellationTxn(orderDetail, oFarTxn, cancelDetail.CancellationAccount, cancelDetail.RequestedLineCancellationFeeAmount * -1, "CANCEL", cancelDetail.ARCompany);
                    this.AddCancellationTxn(orderDetail, oFarTxn, cancelDetail.ARAccount, cancelDetail.RequestedLineCancellationFeeAmount, "AR", cancelDetail.ARCompany);

                    // Stored on the line so that InitializeAmounts later keeps it as the line
                    // total.
                    orderDetail.ActualCancellationAmount = cancelDetail.RequestedLineCancellationFeeAmount;
                }

                this.UpdateCancellationOrderValues(cancelDetail, orderDetail, oldFractionOfService);
            }
        }
        
        /// <summary>
        /// Adds an AR transaction header for the line. The base amount is the actual amount divided
        /// by the exchange rate. An open ADJUSTMENT batch sets the batch and date; otherwise the
        /// server date or sale date is used.
        /// </summary>
        protected virtual ARTransaction AddFarTxn(OrderDetail orderDetail, CancellationDetailDTO cancelDetail, long plngFarTxnNo, decimal psngAmount, string pstrTxnType, string pstrComments, long plngReceiptNo = 0, long plngVoucherNo = 0)
        {
            // Add appends a new header to the order's transaction collection.
            ARTransaction oFarTxn = this.CancellationOrderMaster.Transactions.Expand().Add();
            oFarTxn.ARTransactionNumber = plngFarTxnNo;
            oFarTxn.OrderNumber = orderDetail.OrderNumber;
            oFarTxn.OrderLineNumber = orderDetail.OrderLineNumber;
            // The application code on the header depends on whether the line is a return.
            oFarTxn.Application = cancelDetail.CancellationMode == CancelMode.RETURN ? "FAR003A" : "ORD001B";
            oFarTxn.ProductId = orderDetail.ProductId;
            oFarTxn.Subsystem = orderDetail.Subsystem;
            oFarTxn.BillMasterCustomerId = this.CancellationOrderMaster.BillMasterCustomerId;
            oFarTxn.BillSubCustomerId = this.CancellationOrderMaster.BillSubCustomerId;
            oFarTxn.ShipMasterCustomerId = orderDetail.ShipMasterCustomerId;
            oFarTxn.ShipSubCustomerId = orderDetail.ShipSubCustomerId;
            oFarTxn.ActualCurrencyCode = orderDetail.CurrencyCode;
            oFarTxn.Xrate = orderDetail.Xrate;
            oFarTxn.XrateDate = orderDetail.XrateDate;
            oFarTxn.TransactionTypeCode = pstrTxnType;
            oFarTxn.ActualAmount = psngAmount;
            // Example: 110 at rate 1.1 gives a base amount of 100.
            oFarTxn.BaseAmount = Currency.Round(psngAmount / oFarTxn.Xrate, Cancellation.InvoiceCurrency);
            oFarTxn.OrganizationId = orderDetail.OrganizationId;
            oFarTxn.OrganizationUnitId = orderDetail.OrganizationUnitId;
            oFarTxn.Comments = pstrComments;
            oFarTxn.GLTransactionNumber = 0;

            if (this.CancellationOrderMaster.CurrentOpenBatchInfo != null && this.CancellationOrderMaster.CurrentOpenBatchInfo.BatchTypeCode.StringsEqual("ADJUSTMENT"))
            {
                oFarTxn.Batch = this.CancellationOrderMaster.CurrentOpenBatchInfo.BatchId;
                oFarTxn.TransactionDate = this.CancellationOrderMaster.CurrentOpenBatchInfo.BatchDate;
            }
            else
            {
                oFarTxn.TransactionDate = Global.App.ServerDateTime.Date;
                // The sale date is used only when ValidateSaleDate recorded a yes answer on the
                // order.
                if (CancellationOrderMaster.OverrideTransactionDateWithSaleDate)
                {
                    oFarTxn.TransactionDate = cancelDetail.SaleDate;
                }
            }

            // An invoiced line marks the transaction as posted, with the line's invoice number and
            // date.
            if (!string.IsNullOrEmpty(orderDetail.InvoiceNumber))
            {
                oFarTxn.PostedFlag = true;
                oFarTxn.InvoiceNumber = orderDetail.InvoiceNumber;
                oFarTxn.InvoiceDate = orderDetail.InvoiceDate;
            }

            if (plngReceiptNo != 0)
                oFarTxn.ReceiptNumber = plngReceiptNo;

            if (plngVoucherNo != 0)
                oFarTxn.VoucherNumber = plngVoucherNo;

            return oFarTxn;
        }

        protected virtual string GetTransactionComment(string subsystem, string defaultComment, string comment, string TypeForComment, string cancelDate, string orderNo, string orderLineNo)
        {
            string txnComment;
            // The default text is used when there is no user comment, when it equals the default,
            // for recognised revenue, or for write-offs. Fees combine the user comment with the
            // default.
            if (!(!string.IsNullOrEmpty(comment) && !TIMSS.Common.Utilities.StringsEqual(comment, defaultComment) && !TIMSS.Common.Utilities.StringsEqual(TypeForComment, "Recognized revenue for")) || TIMSS.Common.Utilities.StringsEqual(TypeForComment, "Write Off on"))
            {
                if (subsystem.StringInArr("MBR", "SUB"))
                {
                    // MBR and SUB comments start with the cancellation date, followed by the
                    // posting type and the order and line numbers.
                    txnComment = string.Format("Cancellation as of {0}. {1} Cancelled Order No.{2} Line No. {3}", cancelDate, TypeForComment, orderNo, orderLineNo);
                }
                else
                {
                    txnComment = string.Format("{0} Cancelled Order No.{1} Line No. {2}", TypeForComment, orderNo, orderLineNo);
                }
            }
            else
            {
                if (TIMSS.Common.Utilities.StringsEqual(TypeForComment, "Cancellation fees for"))
                {
                    // Fee comment: the user's text first, then the default comment.
                    txnComment = string.Format("{0} - {1}", comment, defaultComment);
                }
                else
                {
                    // Other types use the user's comment as it was entered.
                    txnComment = comment;
                }
            }
            return txnComment;
        }

        protected virtual void AddCancellationTxn(OrderDetail orderDetail, ARTransaction oFarTxn, string pstrAccount, decimal psngAmount, string pstrFunctionCode, string pstrCompany)
        {
            ARTransactionDetail oFarTxnDetail = null;

            oFarTxnDetail = oFarTxn.Details.Expand().Add();
            // Base amount is the amount divided by the line's exchange rate and rounded in the
            // invoice currency.
            oFarTxnDetail.BaseAmount = Currency.Round(psngAmount / orderDetail.Xrate, Cancellation.InvoiceCurrency);
            oFarTxnDetail.IntercompanyGLTransactionNumber = 0;
            oFarTxnDetail.IntercompanyGLXrate = 0;
            oFarTxnDetail.ConsolidatedGLTransactionNumber = 0;
            oFarTxnDetail.ConsolidatedGLXrate = 0;
            oFarTxnDetail.IntercompanyGLCurrency = orderDetail.CurrencyCode;
            oFarTxnDetail.ConsolidatedGLCurrency = oFarTxnDetail.IntercompanyGLCurrency;
            oFarTxnDetail.ARTransactionNumber = oFarTxn.ARTransactionNumber;
            oFarTxnDetail.OrganizationId = orderDetail.OrganizationId;
            oFarTxnDetail.Account = pstrAccount;
            oFarTxnDetail.CompanyNumber = pstrCompany;
            oFarTxnDetail.OrderNumber = orderDetail.OrderNumber;
            oFarTxnDetail.OrderLineNumber = orderDetail.OrderLineNumber;
            oFarTxnDetail.TransactionFunctionCode = pstrFunctionCode;
        }

        /// <summary>
        /// Fills the detail lines of transaction farTxnNo. Discount, shipping, tax and revenue go
        /// to deferred or earned accounts, existing postings are reversed, and AR balances the
        /// total. With recognitionCompleteFlag set it posts recognised revenue and leaves out tax.
        /// </summary>
        protected virtual void DistributeTransaction(OrderDetail orderDetail, long farTxnNo, bool recognitionCompleteFlag, CancellationDetailDTO cancelDetail)
        {
            ARTransaction oFarTxn = null;
            ARTransaction theNewTxn = null;
            ARTransactionDetail oFarTxnDetail = null;
            // A separate working collection holds the reversal rows until they are merged into the
            // new transaction.
            ARTransactionDetails oNewFarTxnDetails = this.CancellationOrderMaster.GetCollection(Enums.NamespaceEnum.AccountingInfo, "ARTransactionDetails") as ARTransactionDetails;
            ARTransactionDetail oNewFarTxnDetail = null;
            decimal dblLineRevenue = 0;

            string strAccount = string.Empty;
            string strTransFunction = string.Empty;
            GLShippingAccount oGLShippingAccount = null;
            string strCompany = string.Empty;
            int i = 0;
            decimal dblPercent = 0;
            decimal dblHundredAfterDistribution = 0;
            decimal dblShare = 0;
            decimal dblShareConv = 0;
            decimal dblAmountBeenDistributed = 0;
            decimal dblTaxableInventory = 0;
            decimal dblAllDebits = 0;
            int j = 0;

            // The product account set for the order date supplies the discount accounts and
            // revenue distributions below.
            var product = orderDetail.GetProductAccountForDate(orderDetail.OrderDate);

            // Revenue to split is gross of discounts and coupon, with shipping taken out, because
            // those are distributed separately above.
            dblLineRevenue = cancelDetail.LineRevenueAmount - cancelDetail.ActualLineShippingAmount + cancelDetail.ActualLineDiscountAmount + cancelDetail.ActualLineAgencyDiscountAmount + cancelDetail.ActualLineCoupopnAmount;

            // The header created just before this call is found by its number, and every row below
            // is added to it.
            oFarTxn = CancellationOrderMaster.Transactions.Expand().Find(a => a.ARTransactionNumber == farTxnNo);

            #region Distribute Discount For Line

            // Coupons are posted only for a positive base coupon amount on a line that has a
            // coupon code.
            if (cancelDetail.BaseLineCoupopnAmount > 0 && !string.IsNullOrEmpty(orderDetail.CouponCode))
            {
                var coupon = ((OrderDetail)orderDetail).Coupon;

                if ((coupon != null))
                {
                    // Earned account when recognition is complete, when recognition is being
                    // posted, or when the two accounts are the same; deferred account otherwise.
                    // The same rule picks the accounts for every part below.
                    if (orderDetail.RecognitionStatusCode.StringsEqual("C") || recognitionCompleteFlag || coupon.DiscountAccount == coupon.DeferredDiscountAccount)
                    {
                        strAccount = coupon.DiscountAccount;
                        strTransFunction = "CPNDISC";
                    }
                    else
                    {
                        strAccount = coupon.DeferredDiscountAccount;
                        strTransFunction = "DEFCPNDS";
                    }
                    // Discount amounts are added as positive values, while shipping, tax and
                    // revenue below are added negated.
                    AccumulateAmount(oFarTxn, strAccount, strTransFunction, cancelDetail.BaseLineCoupopnAmount, orderDetail.Xrate);
                }
            }

            if (cancelDetail.BaseLineAgencyDiscountAmount > 0)
            {
                if ((orderDetail.RecognitionStatusCode.StringsEqual("C")) || recognitionCompleteFlag || product.AgencyDiscAccount == product.AgencyDeferredDiscAccount)
                {
                    strAccount = product.AgencyDiscAccount;
                    strTransFunction = "AGDISC";
                }
                else
                {
                    strAccount = product.AgencyDeferredDiscAccount;
                    strTransFunction = "DEFAGDIS";
                }
                AccumulateAmount(oFarTxn, strAccount, strTransFunction, cancelDetail.BaseLineAgencyDiscountAmount, orderDetail.Xrate);
            }

            if (cancelDetail.BaseLineDiscountAmount > 0)
            {
                if (orderDetail.RecognitionStatusCode.StringsEqual("C") || recognitionCompleteFlag || product.DiscountAccount == product.DeferredDiscountAccount)
                {
                    strAccount = product.DiscountAccount;
                    strTransFunction = "DISC";
                }
                else
                {
                    strAccount = product.DeferredDiscountAccount;
                    strTransFunction = "DEFDISC";
                }
                AccumulateAmount(oFarTxn, strAccount, strTransFunction, cancelDetail.BaseLineDiscountAmount, orderDetail.Xrate);
            }
            #endregion

            #region Distribute Shipping For Line
            if (cancelDetail.BaseLineShippingAmount > 0)
            {
                // Shipping accounts are matched against the company of the line's AR account.
                strCompany = this.GetCompanyForAccount(orderDetail.ARAccount);

                var glShippingAccounts = this.CancellationOrderMaster.GetCollectionReadOnly(Enums.NamespaceEnum.GeneralLedgerInfo, "GLShippingAccounts");
                glShippingAccounts.Filter.Add("OrganizationId", this.CancellationOrderMaster.OrganizationId);
                glShippingAccounts.Filter.Add("OrganizationUnitId", this.CancellationOrderMaster.OrganizationUnitId);
                glShippingAccounts.Fill();

                // The first account matching company, ship-via code, subsystem and order date is
                // used. With no match, shipping is not posted.
                foreach (var txn in (glShippingAccounts as List<BusinessObject>))
                {
                    oGLShippingAccount = (GLShippingAccount)txn;

                    if (oGLShippingAccount.CompanyNumber == strCompany && oGLShippingAccount.ShipViaCode.StringsEqual(orderDetail.ShipViaCode) && oGLShippingAccount.Subsystem.StringsEqual(orderDetail.Subsystem) && CheckOrderDateIsInValidRange(oGLShippingAccount.EffectiveBeginDate, oGLShippingAccount.EffectiveEndDate, orderDetail.OrderDate))
                    {
                        if (orderDetail.RecognitionStatusCode.StringsEqual("C") || recognitionCompleteFlag || oGLShippingAccount.ShippingRevenueAccount == oGLShippingAccount.DeferredShippingAccount)
                        {
                            strAccount = oGLShippingAccount.ShippingRevenueAccount;
                            strTransFunction = "SHIP";
                        }
                        else
                        {
                            strAccount = oGLShippingAccount.DeferredShippingAccount;
                            strTransFunction = "DEFSHIP";
                        }
                        AccumulateAmount(oFarTxn, strAccount, strTransFunction, cancelDetail.BaseLineShippingAmount * -1, orderDetail.Xrate);
                        break;
                    }
                }
            }
            #endregion

            #region Distribute Tax
            // Tax is reversed only in the adjustment posting. The recognition posting leaves it
            // out.
            if (!recognitionCompleteFlag)
            {
                if (cancelDetail.TaxDetails != null)
                {
                    foreach (TaxDetail txitem in cancelDetail.TaxDetails)
                    {
                        AccumulateAmount(oFarTxn, txitem.LiablityAccount, txitem.FunctionCode, txitem.BaseTaxAmount * -1, orderDetail.Xrate);
                    }
                }
                if (cancelDetail.ShipTaxDetails != null)
                {
                    foreach (TaxDetail txitem in cancelDetail.ShipTaxDetails)
                    {
                        AccumulateAmount(oFarTxn, txitem.LiablityAccount, txitem.FunctionCode, txitem.BaseTaxAmount * -1, orderDetail.Xrate);
                    }
                }
            }
            #endregion

            #region Distribute Revenue For Line
            // Zero-price products get no revenue rows.
            if (orderDetail.Product != null && !orderDetail.Product.ZeroPriceFlag)
            {
                var oRevenueDistributions = product.RevenueDistributions.Expand();

                List<ProductRevenueDistribution> oRevenueDists = null;
                // Without a distribution begin date every distribution row of the product is used.
                // With one, only rows starting on that date are used. Both lists are sorted by
                // priority.
                if (orderDetail.RevenueDistributionBeginDate == DateTime.MinValue)
                {
                    oRevenueDists = oRevenueDistributions.Select(a => (ProductRevenueDistribution)a).Where(a => a.ProductId == orderDetail.ProductId).OrderBy(a => a.Priority).ToList();
                }
                else
                {
                    oRevenueDists = oRevenueDistributions.Select(a => (ProductRevenueDistribution)a).Where(a => a.ProductId == orderDetail.ProductId && a.EffectiveBeginDate == orderDetail.RevenueDistributionBeginDate).OrderBy(a => a.Priority).ToList();
                }

                dblPercent = 0;
                // dblHundredAfterDistribution tracks the percent still unassigned,
                // dblAmountBeenDistributed the revenue still unassigned, and dblPercent the sum of
                // the shares so far.
                dblHundredAfterDistribution = 100m;
                dblShare = 0;
                dblShareConv = 0;
                dblAmountBeenDistributed = dblLineRevenue;

                for (i = 0; i <= oRevenueDists.Count - 1; i++)
                {
                    if (oRevenueDists[i] == null)
                        break;

                    ProductRevenueDistribution oRevenueDist = oRevenueDists[i];

                    if (oRevenueDist.DistributionMethodCode.StringsEqual("PERCENT"))
                    {
                        if (i == oRevenueDists.Count - 1 && oRevenueDist.DistributionPct != 100)
                        {
                            // The last PERCENT row takes the remainder so the shares add up
                            // exactly. Example: revenue 100 split 33% and 67% gives -33, then -1 ×
                            // (-33) - 100 = -67.
                            dblShare = -1 * dblPercent - dblLineRevenue;
                        }
                        else
                        {
                            dblShare = Currency.Round((-1m * (decimal)dblLineRevenue * oRevenueDist.DistributionPct) / 100m, Cancellation.InvoiceCurrency);
                        }
                    }
                    else
                    {
                        // Non-percent rows get at least their minimum and never more than what is
                        // left. The percent applies to what remains, measured against the
                        // percentage still unassigned.
                        if (dblAmountBeenDistributed >= oRevenueDist.MinimumAmount)
                        {
                            // Example: with 100 left and 50% of an unassigned 100%, a minimum of
                            // 20 gives −50 and a minimum of 60 gives −60. If less than the minimum
                            // is left, the whole remainder is taken.
                            if (((dblAmountBeenDistributed * oRevenueDist.DistributionPct) / dblHundredAfterDistribution) > oRevenueDist.MinimumAmount)
                            {
                                if ((((dblAmountBeenDistributed * oRevenueDist.DistributionPct) / dblHundredAfterDistribution)) > dblAmountBeenDistributed)
                                {
                                    dblShare = dblAmountBeenDistributed * -1;
                                }
                                else
                                {
                                    dblShare = Currency.Round((-1 * dblAmountBeenDistributed * oRevenueDist.DistributionPct) / dblHundredAfterDistribution, Cancellation.InvoiceCurrency);
                                }
                            }
                            else
                            {
                                dblShare = oRevenueDist.MinimumAmount * -1;
                            }
                        }
                        else
                        {
                            dblShare = dblAmountBeenDistributed * -1;
                        }
                    }

                    if (orderDetail.RecognitionStatusCode == "C" || recognitionCompleteFlag || oRevenueDist.DeferredAccount.StringsEqual(oRevenueDist.RevenueAccount))
                    {
                        strAccount = oRevenueDist.RevenueAccount;
                        strTransFunction = "REVENUE";
                    }
                    else
                    {
                        strAccount = oRevenueDist.DeferredAccount;
                        strTransFunction = "DEFREV";
                    }

                    // Each share is divided by the exchange rate and rounded in the order's base
                    // currency.
                    dblShareConv = Currency.Round((dblShare / orderDetail.Xrate), orderDetail.OrderMaster.BaseCurrency);

                    // AccumulateAmount merges shares that land on the same account and function
                    // into one row.
                    AccumulateAmount(oFarTxn, strAccount, strTransFunction, dblShareConv, orderDetail.Xrate);

                    dblPercent += dblShare;
                    dblAmountBeenDistributed += dblShare;
                    dblHundredAfterDistribution -= oRevenueDist.DistributionPct;
                }
            }
            #endregion

            #region Get Reversing Transactions
            // dblTaxableInventory sums the negated actual amounts of the transactions being
            // reversed. The foreign-currency branch below uses it.
            dblTaxableInventory = 0;

            foreach (var txn in CancellationOrderMaster.Transactions.Expand())
            {
                theNewTxn = (ARTransaction)txn;
                // Existing charges (4), adjustments (6) and ORD001 recognitions (7) for the line
                // are reversed. When recognition is complete, every type 7 is reversed as well.
                if (theNewTxn.ARTransactionNumber != farTxnNo && theNewTxn.OrderNumber.StringsEqual(orderDetail.OrderNumber) && theNewTxn.OrderLineNumber == orderDetail.OrderLineNumber && (theNewTxn.TransactionTypeCode.StringInArr("4", "6") || (theNewTxn.TransactionTypeCode.StringsEqual("7") && theNewTxn.Application.StringsEqual("ORD001")) || ((theNewTxn.TransactionTypeCode.StringInArr("4", "6", "7")) && ((orderDetail.RecognitionStatusCode.StringsEqual("C")) || recognitionCompleteFlag))))
                {
                    dblTaxableInventory += (theNewTxn.ActualAmount * -1);

                    foreach (var detail in theNewTxn.Details.Expand())
                    {
                        oFarTxnDetail = (ARTransactionDetail)detail;
                        // AR, prepaid, intercompany, expense, asset and write-off rows are not
                        // reversed here. The exception is FND asset, in-kind and stock gifts that
                        // create transactions, which do reverse ASSET and EXPENSE.
                        if (!oFarTxnDetail.TransactionFunctionCode.StringInArr("AR", "PPL", "DUETO", "DUEFROM", "EXPENSE", "ASSET", "WRITEOFF") || (TIMSS.Common.Utilities.StringsEqual(orderDetail.Subsystem, "FND") && TIMSS.Common.Utilities.StringInArr(orderDetail.ProductTypeCode, "ASSET", "INKIND", "STOCK") && orderDetail.Product != null && orderDetail.Product.CreateTransactionFlag && oFarTxnDetail.TransactionFunctionCode.StringInArr("ASSET", "EXPENSE")))
                        {
                            // The recognition posting does not reverse tax rows.
                            if (!recognitionCompleteFlag || !(oFarTxnDetail.TransactionFunctionCode.StringInArr("TAX", "VAT")))
                            {
                                // The reversed rows are gathered and merged into the new
                                // transaction only after the scan ends.
                                oNewFarTxnDetail = oNewFarTxnDetails.Add();

                                oNewFarTxnDetail.Account = oFarTxnDetail.Account;
                                oNewFarTxnDetail.TransactionFunctionCode = oFarTxnDetail.TransactionFunctionCode;
                                oNewFarTxnDetail.BaseAmount = oFarTxnDetail.BaseAmount * -1;
                            }
                        }
                    }
                }
            }

            foreach (ARTransactionDetail item in (oNewFarTxnDetails as List<BusinessObject>))
            {
                oNewFarTxnDetail = (ARTransactionDetail)item;
                AccumulateAmount(oFarTxn, oNewFarTxnDetail.Account, oNewFarTxnDetail.TransactionFunctionCode, oNewFarTxnDetail.BaseAmount, orderDetail.Xrate);
            }

            #endregion

            #region Generate ARTransaction

            // dblAllDebits stays 0 for FND asset, in-kind and stock gifts that create
            // transactions, because no AR row is built for them.
            dblAllDebits = decimal.Zero;
            // AR takes the opposite of every other row so the transaction balances. Example:
            // revenue -80 and tax -8 give AR +88.
            if (!(TIMSS.Common.Utilities.StringsEqual(orderDetail.Subsystem, "FND") && TIMSS.Common.Utilities.StringInArr(orderDetail.ProductTypeCode, "STOCK", "INKIND", "ASSET") && orderDetail.Product != null && orderDetail.Product.CreateTransactionFlag))
            {
                foreach (var item in oFarTxn.Details.Expand())
                {
                    oFarTxnDetail = (ARTransactionDetail)item;
                    dblAllDebits += (oFarTxnDetail.BaseAmount * -1);
                }

                if (dblAllDebits != 0)
                {
                    AccumulateAmount(oFarTxn, orderDetail.ARAccount, "AR", dblAllDebits, orderDetail.Xrate);
                }
            }

            if (!oFarTxn.TransactionTypeCode.StringsEqual("7"))
            {
                // In the base currency the actual amount is the base total times the rate.
                if (oFarTxn.ActualCurrencyCode == orderDetail.OrderMaster.BaseCurrency)
                {
                    oFarTxn.BaseAmount = dblAllDebits;
                    oFarTxn.ActualAmount = Currency.Round(dblAllDebits * oFarTxn.Xrate, Cancellation.InvoiceCurrency);
                }
                else
                {
                    oFarTxn.BaseAmount = dblAllDebits;
                    if (dblAllDebits != decimal.Zero)
                    {
                        // In a foreign currency the actual amount comes from the reversed charges
                        // times the unrecognised share, not from base × rate.
                        oFarTxn.ActualAmount = Currency.Round(dblTaxableInventory * (1m - cancelDetail.FractionOfService), oFarTxn.ActualCurrencyCode);
                    }
                    else
                    {
                        oFarTxn.ActualAmount = dblAllDebits;
                    }
                }
            }

            int iModFuture = 0;
            // A transaction with no detail rows is removed so that zero entries are never saved.
            if ((oFarTxn.Details.Expand().Count == 0))
            {
                iModFuture = this.CancellationOrderMaster.Transactions.Expand().Count - 1;
                // The loop walks backwards so the indexes of items not yet visited stay valid
                // after a removal.
                for (j = iModFuture; j >= 0; j--)
                {
                    if (this.CancellationOrderMaster.Transactions.Expand()[j].ARTransactionNumber == farTxnNo)
                    {
                        this.CancellationOrderMaster.Transactions.Expand().RemoveAt(j);
                    }
                }
            }

            #endregion
        }

        /// <summary>
        /// An end date of MinValue means the range is open-ended.
        /// </summary>
        protected virtual bool CheckOrderDateIsInValidRange(DateTime pdtStartDate, DateTime pdtEndDate, DateTime pdtDateToCheck)
        {
            // Example: a range of 1 Jan to 31 Dec accepts 30 June. A start of 1 Jan with an end of
            // MinValue accepts any date from 1 Jan on.
            return ((pdtStartDate <= pdtDateToCheck) && (pdtEndDate >= pdtDateToCheck)) ||
                ((pdtStartDate <= pdtDateToCheck) && (pdtEndDate == DateTime.MinValue));
        }

        /// <summary>
        /// Merges the amount into a matching account and function row, or adds a new row. A row
        /// that sums to exactly 0 is removed. An amount of 0 does nothing.
        /// </summary>
        protected virtual void AccumulateAmount(ARTransaction CurrentTxn, string Account, string TransactionFunction, decimal Amount, decimal XRate)
        {
            ARTransactionDetail oNewFarTxnDetail = null;
            bool txnAccumulated = false;
            int i = 0;

            txnAccumulated = false;
            if (Amount == 0)
            {
                return;
            }

            // The search runs from the last row back and stops at the first row with the same
            // account and function.
            i = ((List<BusinessObject>)CurrentTxn.Details).Count - 1;

            for (; i >= 0; i += -1)
            {
                if (CurrentTxn.Details[i].Account == Account && CurrentTxn.Details[i].TransactionFunctionCode == TransactionFunction)
                {
                    CurrentTxn.Details[i].BaseAmount = (CurrentTxn.Details[i].BaseAmount + Amount);
                    if (CurrentTxn.Details[i].BaseAmount == 0)
                    {
                        // Example: an existing REVENUE row of −50 plus +50 becomes 0 and is
                        // removed.
                        CurrentTxn.Details.RemoveAt(i);
                    }
                    txnAccumulated = true;
                    break;
                }
            }

            if (!txnAccumulated)
            {
                oNewFarTxnDetail = CurrentTxn.Details.Add();

                oNewFarTxnDetail.ARTransactionNumber = CurrentTxn.ARTransactionNumber;
                oNewFarTxnDetail.OrganizationId = CurrentTxn.OrganizationId;
                oNewFarTxnDetail.Account = Account;
                oNewFarTxnDetail.TransactionFunctionCode = TransactionFunction;
                oNewFarTxnDetail.OrderNumber = CurrentTxn.OrderNumber;
                oNewFarTxnDetail.OrderLineNumber = CurrentTxn.OrderLineNumber;
                // Each new row looks up its company, which queries the GL accounts and may raise
                // the setup issue for an unknown account.
                oNewFarTxnDetail.CompanyNumber = this.GetCompanyForAccount(Account);
                oNewFarTxnDetail.BaseAmount = Amount;
                oNewFarTxnDetail.IntercompanyGLCurrency = "";
                oNewFarTxnDetail.IntercompanyGLTransactionNumber = 0;
                oNewFarTxnDetail.IntercompanyGLXrate = 1;
                oNewFarTxnDetail.ConsolidatedGLCurrency = "";
                oNewFarTxnDetail.ConsolidatedGLTransactionNumber = 0;
                oNewFarTxnDetail.ConsolidatedGLXrate = 1;
            }
        }

        /// <summary>
        /// Resets the line after posting. Non-MBR/SUB lines are zeroed to the fee. MBR/SUB lines
        /// keep the prorated amounts that were recognised. Termination only adds the fee to the
        /// total.
        /// </summary>
        protected virtual void UpdateCancellationOrderValues(CancellationDetailDTO cancelDetail, OrderDetail orderDetail, decimal fraction)
        {
            // This only returns when both are null. A single null argument will throw below.
            if (cancelDetail == null && orderDetail == null)
            {
                return;
            }

            if (!this.Cancellation.IsTerminateStandingOrder)
            {
                if (!(orderDetail.Subsystem.StringInArr("MBR", "SUB")))
                {
                    // Non-MBR/SUB lines are zeroed down to the fee, base figures are recomputed,
                    // and cancelled FND lines get fulfil status C.
                    this.InitializeAmounts(orderDetail);
                    this.SetBaseAmounts(orderDetail);
                    this.ResetFNDOrderDetail(orderDetail);
                }
                else
                {
                    // The adjustment is scaled by the fraction. Example: −10 at fraction 0.25
                    // gives −2.50.
                    orderDetail.ActualAdjustment = Currency.Round((orderDetail.ActualAdjustment * fraction), Cancellation.InvoiceCurrency);
                    // Extended is revenue less adjustment, so extended plus adjustment equals the
                    // recognised revenue.
                    orderDetail.ActualExtendedAmount = cancelDetail.LineRevenueAmount - orderDetail.ActualAdjustment;
                    orderDetail.ActualTaxAmount = cancelDetail.LineTaxAmount;
                    orderDetail.ActualShipTaxAmount = cancelDetail.ActualLineShipTaxAmount;
                    orderDetail.ActualVatTaxAmount = cancelDetail.ActualLineVatTaxAmount;
                    orderDetail.ActualSalesTaxAmount = cancelDetail.ActualLineSaleTaxAmount;
                    // Example: a unit price of 120 at fraction 0.25 gives 30.
                    orderDetail.ActualUnitPrice = Currency.Round(fraction * orderDetail.ActualUnitPrice, Cancellation.InvoiceCurrency);
                    orderDetail.ActualUnitDiscount = cancelDetail.ActualLineDiscountAmount;
                    orderDetail.ActualCouponAmount = cancelDetail.ActualLineCoupopnAmount;
                    orderDetail.ActualShipAmount = cancelDetail.ActualLineShippingAmount;
                    orderDetail.ActualAgencyUnitDiscount = cancelDetail.ActualLineAgencyDiscountAmount;
                    // AgencyDiscountPercent is set from the base agency unit discount times
                    // quantity, not from a percent.
                    orderDetail.AgencyDiscountPercent = orderDetail.AgencyUnitDiscount * orderDetail.OrderQuantity;
                    orderDetail.ActualSpaceCreditAmount = Currency.Round((orderDetail.ActualSpaceCreditAmount * fraction), Cancellation.InvoiceCurrency);
                    orderDetail.ActualTradeForServiceAmount = Currency.Round((orderDetail.ActualTradeForServiceAmount * fraction), Cancellation.InvoiceCurrency);
                    // The total is rebuilt from the prorated parts plus the fee and rounded in the
                    // invoice currency.
                    orderDetail.ActualTotalAmount = Currency.Round((orderDetail.ActualExtendedAmount + orderDetail.ActualAdjustment - orderDetail.ActualSpaceCreditAmount - orderDetail.ActualTradeForServiceAmount + orderDetail.ActualCancellationAmount + orderDetail.ActualTaxAmount + orderDetail.ActualShipAmount), Cancellation.InvoiceCurrency);
                    SetBaseAmounts(orderDetail);
                }
            }
            else
            {
                orderDetail.ActualTotalAmount = orderDetail.ActualTotalAmount + orderDetail.ActualCancellationAmount;
                SetBaseAmounts(orderDetail);
            }

            if (orderDetail.Subsystem.StringsEqual("MTG"))
            {
                // Meeting lines then call CancelHotelReservation, a virtual method.
                this.CancelHotelReservation(orderDetail);
            }
        }

        /// <summary>
        /// Does nothing when Xrate is 0 or negative, which avoids dividing by zero and leaves the
        /// base amounts stale.
        /// </summary>
        protected virtual void SetBaseAmounts(OrderDetail orderDetail)
        {
            // Base figures are rounded in the order's base currency. Example: a total of 110 at
            // rate 1.1 gives 100.
            string baseCurrency = orderDetail.OrderMaster.BaseCurrency;
            if (orderDetail.Xrate > 0)
            {
                orderDetail.BaseTotalAmount = Currency.Round(orderDetail.ActualTotalAmount / orderDetail.Xrate, baseCurrency);
                orderDetail.BaseTaxAmount = Currency.Round(orderDetail.ActualTaxAmount / orderDetail.Xrate, baseCurrency);
                orderDetail.BaseShipTaxAmount = Currency.Round(orderDetail.ActualShipTaxAmount / orderDetail.Xrate, baseCurrency);
                orderDetail.BaseVatTaxAmount = Currency.Round(orderDetail.ActualVatTaxAmount / orderDetail.Xrate, baseCurrency);
                orderDetail.BaseSalesTaxAmount = Currency.Round(orderDetail.ActualSalesTaxAmount / orderDetail.Xrate, baseCurrency);
                orderDetail.BaseShipAmount = Currency.Round(orderDetail.ActualShipAmount / orderDetail.Xrate, baseCurrency);
                orderDetail.BaseUnitPrice = Currency.Round(orderDetail.ActualUnitPrice / orderDetail.Xrate, baseCurrency);
                orderDetail.BaseUnitPriceTaxable = Currency.Round(orderDetail.ActualUnitPriceTaxable / orderDetail.Xrate, baseCurrency);
                orderDetail.BaseUnitDiscount = Currency.Round(orderDetail.ActualUnitDiscount / orderDetail.Xrate, baseCurrency);
                orderDetail.BaseExtendedAmount = Currency.Round(orderDetail.ActualExtendedAmount / orderDetail.Xrate, baseCurrency);
                orderDetail.BaseAdjustment = Currency.Round(orderDetail.ActualAdjustment / orderDetail.Xrate, baseCurrency);
                orderDetail.BaseCancellationAmount = Currency.Round(orderDetail.ActualCancellationAmount / orderDetail.Xrate, baseCurrency);
                orderDetail.AgencyUnitDiscount = Currency.Round(orderDetail.ActualAgencyUnitDiscount / orderDetail.Xrate, baseCurrency);
                orderDetail.BaseSpaceCreditAmount = Currency.Round(orderDetail.ActualSpaceCreditAmount / orderDetail.Xrate, baseCurrency);
                orderDetail.BaseTradeForServiceAmount = Currency.Round(orderDetail.ActualTradeForServiceAmount / orderDetail.Xrate, baseCurrency);
                orderDetail.BaseVatTaxAmount = Currency.Round(orderDetail.ActualVatTaxAmount / orderDetail.Xrate, baseCurrency);
                orderDetail.BaseCouponAmount = Currency.Round(orderDetail.ActualCouponAmount / orderDetail.Xrate, baseCurrency);
                orderDetail.BaseSalesTaxAmount = Currency.Round(orderDetail.ActualSalesTaxAmount / orderDetail.Xrate, baseCurrency);
            }
        }

        protected virtual void ResetFNDOrderDetail(OrderDetail orderDetail)
        {
            // Only cancelled FND lines are changed. All other lines return at once.
            if (!(orderDetail.LineStatusCode.StringsEqual("C") && orderDetail.Subsystem.StringsEqual("FND")))
            {
                return;
            }
            orderDetail.FulfillStatusCode = "C";
        }

        protected virtual void CancelHotelReservation(OrderDetail orderDetail)
        {
        }

        protected virtual void CreateInterCompanyTransactions()
        {
            if (this.Cancellation != null && this.CancellationOrderMaster != null)
            {
                // The intercompany accounts are loaded once for the organisation and shared by
                // every line.
                var intercompanyAccounts =
                    this.CancellationOrderMaster.GetCollection(Enums.NamespaceEnum.GeneralLedgerInfo, "GLIntercompanyAccounts") as GLIntercompanyAccounts;

                intercompanyAccounts.Filter.Add("OrganizationId", this.CancellationOrderMaster.OrganizationId);
                intercompanyAccounts.Fill();

                foreach (var cancellationDetail in this.Cancellation.CancellationDetails)
                {
                    // Only selected lines go on to intercompany handling.
                    if (!(cancellationDetail.IsSelectedForCancellation)) { continue; }
                    var orderDetail = this.CancellationOrderMaster.Details.Expand().Find(a => ((OrderDetail)a).OrderLineNumber == cancellationDetail.OrderLineNumber) as OrderDetail;

                    if (orderDetail != null)
                    {
                        // FND asset, in-kind and stock gifts that create transactions take their
                        // company from the fund account. Other lines use the AR company.
                        string company = (orderDetail.Subsystem.StringsEqual("FND") && orderDetail.ProductTypeCode.StringInArr("ASSET", "INKIND", "STOCK") && orderDetail.Product != null && orderDetail.Product.CreateTransactionFlag) ? this.GetCompanyNumberForFund(orderDetail) : cancellationDetail.ARCompany;

                        // Lines with no company get no intercompany entries.
                        if (!string.IsNullOrEmpty(company))
                        {
                            this.CancellationOrderMaster.InterCompanyTransfers(cancellationDetail.OrderLineNumber, company, intercompanyAccounts, false);
                        }
                    }
                }
            }
        }

        protected virtual string GetCompanyNumberForFund(OrderDetail orderDetail)
        {
            string strCompanyNumber = string.Empty;

            if (orderDetail.Product.IsFNDProduct && ((orderDetail.Product.ProductTypeCode.StringInArr("ASSET", "STOCK", "INKIND"))))
            {
                // ASSET and STOCK use the fund-raising asset account, and INKIND uses the in-kind
                // expense account, both from the product's first account row.
                strCompanyNumber = this.GetCompanyForAccount((orderDetail.Product.ProductTypeCode.StringInArr("ASSET", "STOCK") ? orderDetail.Product.Accounts[0].FundRaisingAssetAccount : orderDetail.Product.Accounts[0].InKindExpenseAccount));
            }

            return strCompanyNumber;
        }

        protected virtual bool ProcessExhibitionTransactions()
        {
            bool boolReturn = false;
            int iModFuture = 0;
            OrderDetail orderDetail = null;
            foreach(var cancellationDetail in this.Cancellation.CancellationDetails)
            {
                if (cancellationDetail.CanCancel && cancellationDetail.IsSelectedForCancellation && !(cancellationDetail.CancellationMode == CancelMode.RETURN))
                {
                    orderDetail = (OrderDetail)this.CancellationOrderMaster.Details.Expand().Find(a => ((OrderDetail)a).OrderLineNumber == cancellationDetail.OrderLineNumber);

                    // Badges are removed from the last index down, so the indexes still to be
                    // removed stay valid.
                    if (orderDetail.ProductTypeCode.StringInArr("BADGES", "BOOTH"))
                    {
                        iModFuture = orderDetail.Badges.Count - 1;
                        for (; iModFuture >= 0; iModFuture += -1)
                        {
                            orderDetail.Badges.RemoveAt(iModFuture);
                        }
                    }

                    if (orderDetail.ProductTypeCode.StringsEqual("BOOTH"))
                    {
                        if (orderDetail.ProductBooth != null)
                        {
                            this.AddBoothHistoryRecord(orderDetail, Global.App.ServerDateTime.Date);
                            if (orderDetail.Product.ExhibitionProduct.EnforceInventoryFlag)
                                this.ClearOrderInformationFromProductBooth(orderDetail.ProductBooth);
                        }

                        // Returns true when any booth line was seen, even one without a booth
                        // record.
                        boolReturn = true;
                    }
                }
            }
            return boolReturn;
        }

        protected virtual bool IsDiscountOrderLevel(string DiscountId)
        {
            // Reads the cached discount for the order's organisation and unit.
            var productDiscount = CachedProductDiscount.GetCachedData(this.CancellationOrderMaster.BusinessContext, this.CancellationOrderMaster.OrganizationId, this.CancellationOrderMaster.OrganizationUnitId, DiscountId);
            return (productDiscount != null && productDiscount.OrderLevelFlag);
        }

        protected virtual void DeleteFaciltyRoomScheduleForOrder()
        {
        }

        protected virtual decimal GetShippingTax(OrderDetail orderDetail, decimal shipAmount)
        {
            decimal taxAmount = decimal.Zero;
            // Shipping tax is zero for a missing line, for zero or negative shipping, or for a
            // non-taxable line.
            if (orderDetail != null && shipAmount > 0 && orderDetail.TaxableFlag)
            {
                IList<GetTaxRatesForProductOutput> taxes = OrderCommon.HelperObject.GetOrderLineTaxPct(orderDetail, CachedApplicationOrganizationUnit.GetCachedData(orderDetail.BusinessContext, orderDetail.OrganizationId, orderDetail.OrganizationUnitId).TaxLevelCode, "1", 0);
                // Only the first rate is used. Example: shipping of 10 at 8% gives 0.80.
                if (taxes != null && taxes.Count > 0)
                    taxAmount = Currency.Round((shipAmount * taxes[0].TaxPercent * 0.01m), orderDetail.CurrencyCode);
            }
            return taxAmount;
        }

        /// <summary>
        /// Fills default values for a full return: quantity, bin, shipping, and a fee from
        /// defaults. When discount recompute is on, it reprices the order copy at the remaining
        /// quantity to find the new discount, then restores the quantity.
        /// </summary>
        protected virtual void CreateCancellationForReturn(OrderDetail orderDetail, CancellationDetailDTO cancelDetail, OrderMaster computableOrderMaster)
        {
            // This only returns when every argument is null. Any single null still reaches code
            // that dereferences it.
            if (this.Cancellation == null && orderDetail == null && cancelDetail == null && this.CancellationOrderMaster == null && computableOrderMaster == null)
                return;

            // The requested comment starts equal to the default. ReverseFarTxns and
            // UpdateReturnLine later check whether the two still match.
            cancelDetail.DefaultReturnComment = string.Format("Return of Order No.{0} Line No. {1}", orderDetail.OrderNumber, orderDetail.OrderLineNumber);
            cancelDetail.RequestedComment = string.Format("Return of Order No.{0} Line No. {1}", orderDetail.OrderNumber, orderDetail.OrderLineNumber);

            cancelDetail.OriginalLineDiscountAmount = orderDetail.ActualUnitDiscount * orderDetail.OrderQuantity;
            cancelDetail.OriginalLineAmount = orderDetail.ActualTotalAmount;
            // The remaining amount starts at zero for a full return, and RecomputeReturn sets it
            // later.
            cancelDetail.RemainingProductAmount = decimal.Zero;
            cancelDetail.ActualAdjustmentAmount = orderDetail.ActualAdjustment;
            cancelDetail.OriginalLineAdjustment = orderDetail.ActualAdjustment;
            // Records the fee so that RecomputeReturn can tell whether the user has changed it.
            cancelDetail.PreviousDefaultCancellationFeeAmount = cancelDetail.LineDefaultCancellationFeeAmount;
            cancelDetail.RequestedLineCancellationFeeAmount = cancelDetail.LineDefaultCancellationFeeAmount;
            // The line's original cancellation amount is kept, so a new fee is added to it rather
            // than replacing it.
            cancelDetail.OriginalCancellationFee = Convert.ToDecimal(orderDetail.get_GetOriginalPropertyValue("ActualCancellationAmount"));

            cancelDetail.DefaultShipAmount = orderDetail.ActualShipAmount;
            cancelDetail.RequestedShipAmount = orderDetail.ActualShipAmount;
            // Shipping tax uses the first shipping rate only, and it is the only tax counted
            // before the return is repriced.
            cancelDetail.ReturnShippingTaxAmount = GetShippingTax(orderDetail, cancelDetail.RequestedShipAmount);
            cancelDetail.LineTaxAmount = cancelDetail.ReturnShippingTaxAmount;
            cancelDetail.Xrate = orderDetail.Xrate;
            cancelDetail.AccountReceivableAmount = decimal.Zero;
            cancelDetail.AccountPayableAmount = decimal.Zero;

            cancelDetail.OriginalQuantity = orderDetail.OrderQuantity;
            // A full return by default: the requested quantity equals the ordered quantity.
            cancelDetail.RequestedReturnQuantity = cancelDetail.OriginalQuantity;

            cancelDetail.OriginalBin = orderDetail.BinLocation;
            cancelDetail.OriginalWarehouse = orderDetail.WarehouseId;

            cancelDetail.RequestedBin = orderDetail.BinLocation;
            cancelDetail.RequestedWarehouse = orderDetail.WarehouseId;

            // New total for a full return: kept shipping, its tax, the default fee and any earlier
            // fee. Example: ship 10, tax 0.80, fee 5 and no earlier fee give 15.80.
            cancelDetail.NewLineTotalAmount = cancelDetail.RequestedShipAmount + cancelDetail.ReturnShippingTaxAmount + cancelDetail.RequestedLineCancellationFeeAmount + cancelDetail.OriginalCancellationFee;

            if (orderDetail.Product != null && orderDetail.Product.InventoryProduct != null)
            {
                // Return to inventory is offered and switched on by default only for inventoried
                // products that have detail rows.
                if (orderDetail.Product.InventoryProduct.InventoriedFlag && orderDetail.Product.InventoryProduct.Details.Expand().Count > 0)
                {
                    cancelDetail.CanShowReturnToInventory = true;
                    cancelDetail.ReturnToInventoryFlag = true;
                    cancelDetail.RequestedReturnToInventoryFlag = true;
                }
            }

            var oOrderDetail = computableOrderMaster.Details.Expand().Find(a => a.OrderLineNumber == cancelDetail.OrderLineNumber) as OrderDetail;

            if (oOrderDetail != null)
            {
                if (this.Cancellation.RequestedRecomputeDiscountFlag)
                {
                    computableOrderMaster.IsRecomputeFromReturn = true;
                }

                if (this.Cancellation.RequestedRecomputeDiscountFlag)
                {
                    // Reprices the copy at the remaining quantity, which is zero for the default
                    // full return.
                    oOrderDetail.OrderQuantity = cancelDetail.OriginalQuantity - cancelDetail.RequestedReturnQuantity;
                    computableOrderMaster.OrderCalculationsRequired = true;
                    computableOrderMaster.ComputeAmountForDetails();
                    // Quantity and discount id are put back, so the copy still shows the order as
                    // placed, while the repriced unit discount is kept.
                    oOrderDetail.OrderQuantity = cancelDetail.OriginalQuantity;
                    oOrderDetail.ProductDiscountId = Convert.ToString(oOrderDetail.get_GetOriginalPropertyValue("ProductDiscountId"));
                    // Example: 4 units at a new unit discount of 2.50 give 10.
                    cancelDetail.NewLineDiscountAmount = oOrderDetail.OrderQuantity * oOrderDetail.ActualUnitDiscount;
                    computableOrderMaster.IsRecomputeFromReturn = false;
                }

                oOrderDetail.ReturnedQuantity = oOrderDetail.RequestedQuantity - oOrderDetail.OrderQuantity;
            }

            if (!this.Cancellation.RequestedRecomputeDiscountFlag)
            {
                cancelDetail.NewLineDiscountAmount = 0;
            }

            cancelDetail.ReturnRefundAmount = cancelDetail.ReceiptTotalAmount - cancelDetail.NewLineTotalAmount;

            // The refund is the receipt total less the new line total, never below zero. Example:
            // paid 120, new total 20 gives 100.
            if (cancelDetail.ReturnRefundAmount < 0)
            {
                cancelDetail.ReturnRefundAmount = 0;
            }
            cancelDetail.SuggestedCreditAmount = cancelDetail.ReturnRefundAmount;
            // The balance is the new total minus receipts and is negative when receipts exceed the
            // new total. Example: a new total of 20 and receipts of 120 give −100.
            cancelDetail.LineCancellationBalance = cancelDetail.NewLineTotalAmount - cancelDetail.ReceiptTotalAmount;
        }

        /// <summary>
        /// Reprices the line at the remaining quantity and derives the new total, the fee share and
        /// the refund. It stops without changes when more is returned than was ordered.
        /// </summary>
        protected virtual void RecomputeReturn(OrderMaster oOrderMaster, CancellationDetailDTO cancelDetail)
        {
            OrderDetail orderDetail = (OrderDetail)oOrderMaster.Details.Expand().Find(a => ((OrderDetail)a).OrderLineNumber == cancelDetail.OrderLineNumber);

            if (orderDetail == null)
                return;

            long remainingQty = (cancelDetail.OriginalQuantity - cancelDetail.RequestedReturnQuantity);

            if (remainingQty < 0)
            {
                return;
            }

            orderDetail.IsReturnMode = true;

            if (this.Cancellation.RequestedRecomputeDiscountFlag)
            {
                oOrderMaster.IsRecomputeFromReturn = true;
            }

            // The order is recomputed only for partial returns or when discounts are recomputed. A
            // full return without recompute keeps its prices and is zeroed below.
            if (cancelDetail.OriginalQuantity > cancelDetail.RequestedReturnQuantity || this.Cancellation.RequestedRecomputeDiscountFlag)
            {
                // The line is repriced at the remaining quantity through the order's own
                // calculation.
                orderDetail.OrderQuantity = remainingQty;
                oOrderMaster.OrderCalculationsRequired = true;
                oOrderMaster.ComputeAmountForDetails();
                oOrderMaster.OrderCalculationsRequired = false;
                if (this.Cancellation.RequestedRecomputeDiscountFlag)
                {
                    // A full return with discount recompute gets its ordered quantity back after
                    // repricing, but the extended amount below is still set to zero.
                    if (cancelDetail.OriginalQuantity == cancelDetail.RequestedReturnQuantity)
                    {
                        orderDetail.OrderQuantity = cancelDetail.OriginalQuantity;
                    }
                    orderDetail.ProductDiscountId = Convert.ToString(orderDetail.get_GetOriginalPropertyValue("ProductDiscountId"));
                    oOrderMaster.IsRecomputeFromReturn = false;
                }
            }

            // Example: a requested quantity of 5 with 2 remaining gives a returned quantity of 3.
            orderDetail.ReturnedQuantity = orderDetail.RequestedQuantity - remainingQty;

            if (cancelDetail.OriginalQuantity > cancelDetail.RequestedReturnQuantity)
            {
                if (orderDetail.LineTypeCode.StringsEqual("PC"))
                {
                    orderDetail.PackageDiscount = orderDetail.Product.PackageDiscountPct;
                }
                // Example: price 20, discount 2, agency discount 0, coupon 5 and 3 remaining give
                // 60 − 6 − 0 − 5 = 49.
                orderDetail.ActualExtendedAmount = orderDetail.ActualUnitPrice * remainingQty - orderDetail.ActualUnitDiscount * remainingQty - orderDetail.ActualAgencyUnitDiscount * remainingQty - orderDetail.ActualCouponAmount;
            }
            else
            {
                orderDetail.ActualExtendedAmount = decimal.Zero;
            }

            // Shipping becomes the amount the user chose to keep on the line.
            orderDetail.ActualShipAmount = cancelDetail.RequestedShipAmount;

            // The tax fields are cleared and recalculated from the new extended and shipping
            // amounts, with CanRecalculatePrice forced on and then restored.
            if (orderDetail.TaxableFlag)
            {
                orderDetail.ActualTaxAmount = decimal.Zero;
                orderDetail.BaseTaxAmount = decimal.Zero;
                orderDetail.ActualShipTaxAmount = decimal.Zero;
                orderDetail.BaseShipTaxAmount = decimal.Zero;
                orderDetail.ActualSalesTaxAmount = decimal.Zero;
                orderDetail.BaseSalesTaxAmount = decimal.Zero;
                orderDetail.ActualVatTaxAmount = decimal.Zero;
                orderDetail.BaseVatTaxAmount = decimal.Zero;

                bool canRecalcTax = orderDetail.CanRecalculatePrice;
                orderDetail.CanRecalculatePrice = true;

                if (orderDetail.ActualExtendedAmount > decimal.Zero)
                {
                    orderDetail.CalculateTaxForLine();
                }

                if (cancelDetail.RequestedShipAmount > decimal.Zero)
                {
                    orderDetail.CalculateShippingTaxForLine();
                }

                orderDetail.CanRecalculatePrice = canRecalcTax;
                cancelDetail.LineTaxAmount = orderDetail.ActualTaxAmount;
            }

            cancelDetail.RemainingProductAmount = orderDetail.ActualExtendedAmount;

            decimal cancelAmount = decimal.Zero;

            if (cancelDetail.PreviousDefaultCancellationFeeAmount == cancelDetail.RequestedLineCancellationFeeAmount)
            {
                // When the user has not changed the fee, the default is prorated by the quantity
                // returned. Example: fee 30 on 3 units with 1 returned gives 10.
                cancelAmount = Currency.Round(((cancelDetail.LineDefaultCancellationFeeAmount / cancelDetail.OriginalQuantity) * cancelDetail.RequestedReturnQuantity), orderDetail.CurrencyCode);
                cancelDetail.RequestedLineCancellationFeeAmount = cancelAmount;
                cancelDetail.PreviousDefaultCancellationFeeAmount = cancelAmount;
            }
            else
            {
                // A fee the user changed is used as entered, with no proration.
                cancelAmount = cancelDetail.RequestedLineCancellationFeeAmount;
            }

            // The line keeps its earlier cancellation amount and adds this return's fee to it.
            orderDetail.ActualCancellationAmount = cancelAmount + Convert.ToDecimal(orderDetail.get_GetOriginalPropertyValue("ActualCancellationAmount"));
            cancelDetail.RequestedLineCancellationFeeAmount = cancelAmount;


            if (cancelDetail.OriginalLineAdjustment != decimal.Zero && cancelDetail.OriginalQuantity > 0)
            {
                // The original adjustment is scaled to the remaining quantity. Example: adjustment
                // -9 on 3 units with 1 returned gives -6.
                orderDetail.ActualAdjustment = Currency.Round(cancelDetail.OriginalLineAdjustment / cancelDetail.OriginalQuantity * (cancelDetail.OriginalQuantity - cancelDetail.RequestedReturnQuantity), orderDetail.CurrencyCode);
            }

            cancelDetail.ActualAdjustmentAmount = orderDetail.ActualAdjustment;
            // Example: extended 49, adjustment −6, tax 3.92, shipping 10 and fee 10 give a total
            // of 66.92.
            orderDetail.ActualTotalAmount = Currency.Round((orderDetail.ActualExtendedAmount + orderDetail.ActualAdjustment - orderDetail.ActualSpaceCreditAmount - orderDetail.ActualTradeForServiceAmount + orderDetail.ActualTaxAmount + orderDetail.ActualShipAmount + orderDetail.ActualCancellationAmount), orderDetail.CurrencyCode);
            SetBaseAmounts(orderDetail);

            // The new discount is the remaining quantity times the repriced unit discount.
            cancelDetail.NewLineDiscountAmount = remainingQty * orderDetail.ActualUnitDiscount;
            // The new total is built from remaining product, shipping, adjustment, tax and fee,
            // without space credit or trade-for-service.
            cancelDetail.NewLineTotalAmount = cancelDetail.RemainingProductAmount + cancelDetail.RequestedShipAmount + cancelDetail.ActualAdjustmentAmount + orderDetail.ActualTaxAmount + orderDetail.ActualCancellationAmount;

            // A negative new total gives no refund. Otherwise refund = receipts − new total, and a
            // negative result is set to zero below.
            if (cancelDetail.NewLineTotalAmount >= decimal.Zero)
            {
                cancelDetail.ReturnRefundAmount = cancelDetail.ReceiptTotalAmount - cancelDetail.NewLineTotalAmount;
            }
            else
            {
                cancelDetail.ReturnRefundAmount = decimal.Zero;
            }
            cancelDetail.SuggestedCreditAmount = cancelDetail.ReturnRefundAmount;
            cancelDetail.LineCancellationBalance = cancelDetail.NewLineTotalAmount - cancelDetail.ReceiptTotalAmount;

            if (cancelDetail.ReturnRefundAmount < decimal.Zero)
            {
                cancelDetail.ReturnRefundAmount = decimal.Zero;
            }
        }

        protected virtual void SetActualAmounts(OrderDetail orderDetail)
        {
            orderDetail.ActualTotalAmount = Currency.Round(orderDetail.BaseTotalAmount * orderDetail.Xrate, Cancellation.InvoiceCurrency);
            orderDetail.ActualTaxAmount = Currency.Round(orderDetail.BaseTaxAmount * orderDetail.Xrate, Cancellation.InvoiceCurrency);
            orderDetail.ActualShipTaxAmount = Currency.Round(orderDetail.BaseShipTaxAmount * orderDetail.Xrate, Cancellation.InvoiceCurrency);
            orderDetail.ActualShipAmount = Currency.Round(orderDetail.BaseShipAmount * orderDetail.Xrate, Cancellation.InvoiceCurrency);
            orderDetail.ActualUnitPrice = Currency.Round(orderDetail.BaseUnitPrice * orderDetail.Xrate, Cancellation.InvoiceCurrency);
            orderDetail.ActualUnitPriceTaxable = Currency.Round(orderDetail.BaseUnitPriceTaxable * orderDetail.Xrate, Cancellation.InvoiceCurrency);
            orderDetail.ActualUnitDiscount = Currency.Round(orderDetail.BaseUnitDiscount * orderDetail.Xrate, Cancellation.InvoiceCurrency);
            orderDetail.ActualExtendedAmount = Currency.Round(orderDetail.BaseExtendedAmount * orderDetail.Xrate, Cancellation.InvoiceCurrency);
            orderDetail.ActualAdjustment = Currency.Round(orderDetail.BaseAdjustment * orderDetail.Xrate, Cancellation.InvoiceCurrency);
            orderDetail.ActualCancellationAmount = Currency.Round(orderDetail.BaseCancellationAmount * orderDetail.Xrate, Cancellation.InvoiceCurrency);
            orderDetail.ActualAgencyUnitDiscount = Currency.Round(orderDetail.AgencyUnitDiscount * orderDetail.Xrate, Cancellation.InvoiceCurrency);
            orderDetail.ActualSpaceCreditAmount = Currency.Round(orderDetail.BaseSpaceCreditAmount * orderDetail.Xrate, Cancellation.InvoiceCurrency);
            orderDetail.ActualTradeForServiceAmount = Currency.Round(orderDetail.BaseTradeForServiceAmount * orderDetail.Xrate, Cancellation.InvoiceCurrency);
            orderDetail.ActualVatTaxAmount = Currency.Round(orderDetail.BaseVatTaxAmount * orderDetail.Xrate, Cancellation.InvoiceCurrency);
            orderDetail.ActualCouponAmount = Currency.Round(orderDetail.BaseCouponAmount * orderDetail.Xrate, Cancellation.InvoiceCurrency);
            orderDetail.ActualSalesTaxAmount = Currency.Round(orderDetail.BaseSalesTaxAmount * orderDetail.Xrate, Cancellation.InvoiceCurrency);
        }

        /// <summary>
        /// Receives the returned units back into stock at the last SHIP transaction's cost, updates
        /// the average cost, and adjusts bin quantities according to the line's original status.
        /// </summary>
        protected virtual void UpdateInventoryDetails(OrderDetail orderDetail, CancellationDetailDTO cancelDetail)
        {
            string strWarehouseId = cancelDetail.RequestedWarehouse;
            string strBinLocation = cancelDetail.RequestedBin;
            bool itemCreated = false;

            // Stock movement is recorded only when the line's original fulfil status was P or S.
            if (Convert.ToString(orderDetail.get_GetOriginalPropertyValue("FulfillStatusCode")).StringInArr("P", "S"))
            {
                if (orderDetail.Product.InventoryProduct.InventoriedFlag || orderDetail.Product.InventoryProduct.Details.Count > 0)
                {
                    orderDetail.SetInventoryValues();
                    // Adds a receipt (RCPT) inventory transaction for the returned units.
                    var oInvTxn = orderDetail.Product.InventoryProduct.Transactions.Expand().Add();
                    oInvTxn.ProductId = orderDetail.ProductId;
                    oInvTxn.WarehouseId = strWarehouseId;
                    oInvTxn.BinLocation = strBinLocation;
                    oInvTxn.OrganizationId = orderDetail.OrganizationId;
                    oInvTxn.OrganizationUnitId = orderDetail.OrganizationUnitId;
                    oInvTxn.ParentProduct = orderDetail.ParentProduct;
                    oInvTxn.ProductCode = orderDetail.ProductCode;
                    oInvTxn.TransactionDate = (this.CancellationOrderMaster.CurrentOpenBatchInfo != null && this.CancellationOrderMaster.CurrentOpenBatchInfo.BatchTypeCode == "ADJUSTMENT") ? this.CancellationOrderMaster.CurrentOpenBatchInfo.BatchDate : Global.App.ServerDateTime.Date;
                    oInvTxn.TransactionTypeCode = "RCPT";
                    // Stock that is not going back to inventory is logged as damaged with
                    // adjustment code DAMAGED.
                    if (!cancelDetail.RequestedReturnToInventoryFlag)
                    {
                        oInvTxn.Comments = "Damaged Returns";
                        oInvTxn.AdjustmentCode = "DAMAGED";
                    }
                    else
                    {
                        oInvTxn.Comments = "Returns";
                    }

                    // Find returns the first SHIP transaction in collection order that matches
                    // order, line, warehouse, bin and product codes.
                    var lastShipTxn = orderDetail.Product.InventoryProduct.Transactions.Expand().Find(a =>
                        (TIMSS.Common.Utilities.StringsEqual(a.OrderNumber, orderDetail.OrderNumber) && a.OrderLineNumber == orderDetail.OrderLineNumber && TIMSS.Common.Utilities.StringsEqual(a.TransactionTypeCode, "SHIP") && TIMSS.Common.Utilities.StringsEqual(a.WarehouseId, orderDetail.WarehouseId) && TIMSS.Common.Utilities.StringsEqual(a.BinLocation, orderDetail.BinLocation) && TIMSS.Common.Utilities.StringsEqual(a.ParentProduct, orderDetail.ParentProduct) && TIMSS.Common.Utilities.StringsEqual(a.ProductCode, orderDetail.ProductCode)));

                    if (lastShipTxn != null)
                    {
                        // Without a matching shipment, UnitCost keeps its initial value.
                        oInvTxn.UnitCost = lastShipTxn.CurrentAverageCost;
                    }

                    oInvTxn.OrderNumber = orderDetail.OrderNumber;
                    oInvTxn.OrderLineNumber = orderDetail.OrderLineNumber;

                    // A fresh load of the inventory product supplies the current quantity and
                    // average cost. Unless exactly one product loads, both stay unset.
                    var oInvProduct = GetInventoryProduct(oInvTxn.ProductId);

                    if (oInvProduct != null)
                    {
                        oInvTxn.CurrentTotalInventoryQuantity = oInvProduct.GetCurrentTotalInventoryQuantity();
                        oInvTxn.CurrentAverageCost = oInvProduct.AverageUnitCostExtended;
                    }

                    string strCostMethodCode = orderDetail.Product.InventoryProduct.CostMethodCode;


                    if (TIMSS.Common.Utilities.StringsEqual(strCostMethodCode, "AVERAGE"))
                    {
                        oInvTxn.NewAverageCost = this.CalculateNewAverageCost(oInvTxn.CurrentTotalInventoryQuantity, cancelDetail.RequestedReturnQuantity, oInvTxn.CurrentAverageCost, oInvTxn.UnitCost);

                        // Average cost is compared at 2 decimals and stored at 5 for the extended
                        // value and 2 for the unit value. Cost fields are unlocked only for this
                        // write.
                        if (System.Math.Round(oInvTxn.NewAverageCost, 2) != oInvTxn.CurrentAverageCost)
                        {
                            orderDetail.Product.InventoryProduct.set_ReadOnly("AverageUnitCost", false);
                            orderDetail.Product.InventoryProduct.Schema["CostDate"].IsReadOnly.OnUpdate = false;

                            orderDetail.Product.InventoryProduct.AverageUnitCostExtended = System.Math.Round(oInvTxn.NewAverageCost, 5);
                            orderDetail.Product.InventoryProduct.AverageUnitCost = System.Math.Round(orderDetail.Product.InventoryProduct.AverageUnitCostExtended, 2);
                            orderDetail.Product.InventoryProduct.CostDate = oInvTxn.TransactionDate;
                            orderDetail.Product.InventoryProduct.set_ReadOnly("AverageUnitCost", true);
                            orderDetail.Product.InventoryProduct.Schema["CostDate"].IsReadOnly.OnUpdate = true;

                            oInvTxn.NewAverageCost = System.Math.Round(oInvTxn.NewAverageCost, 2);
                        }

                    }
                    else if (TIMSS.Common.Utilities.StringsEqual(strCostMethodCode, "MANUAL"))
                    {
                        // MANUAL costing keeps the product's current average cost.
                        oInvTxn.NewAverageCost = orderDetail.Product.InventoryProduct.AverageUnitCost;
                    }

                    // Example: a unit cost of 8 with 2 returned gives a total cost of 16.
                    oInvTxn.TotalCost = oInvTxn.UnitCost * cancelDetail.RequestedReturnQuantity;
                    oInvTxn.TransactionQuantity = cancelDetail.RequestedReturnQuantity;
                }
            }

            // Bin quantities are adjusted only when the line is not in status C and stock is going
            // back to inventory.
            if (!orderDetail.LineStatusCode.StringsEqual("C"))
            {

                if (cancelDetail.RequestedReturnToInventoryFlag)
                {
                    foreach (var txn in orderDetail.Product.InventoryProduct.Details.Expand())
                    {
                        var detail = (InventoryProductDetail)txn;
                        // The warehouse match ignores case, while the bin match is exact.
                        if (detail.WarehouseId.StringsEqual(strWarehouseId, true) && detail.BinLocation == strBinLocation)
                        {
                            itemCreated = true;
                            detail.CanSkipUpdateCheck = true;
                            // Which count changes depends on the line's original state: picked or
                            // shipped stock goes back on the books and shelf, while backordered
                            // and committed counts are reduced.
                            if (Convert.ToString(orderDetail.get_GetOriginalPropertyValue("FulfillStatusCode")).StringInArr("P", "S"))
                            {
                                detail.OnBooksQuantity = detail.OnBooksQuantity + cancelDetail.RequestedReturnQuantity;
                                detail.AvailableQuantity = detail.AvailableQuantity + cancelDetail.RequestedReturnQuantity;
                                detail.OnShelfQuantity = detail.OnShelfQuantity + cancelDetail.RequestedReturnQuantity;
                            }
                            else if (Convert.ToString(orderDetail.get_GetOriginalPropertyValue("LineStatusCode")).StringsEqual("B"))
                            {

                                detail.BackorderedQuantity -= cancelDetail.RequestedReturnQuantity;
                            }
                            else if (Convert.ToString(orderDetail.get_GetOriginalPropertyValue("FulfillStatusCode")).StringsEqual("L"))
                            {
                                detail.CommittedQtyWithPackingSlip -= cancelDetail.RequestedReturnQuantity;
                            }
                            else if (Convert.ToString(orderDetail.get_GetOriginalPropertyValue("FulfillStatusCode")).StringsEqual("N") && (Convert.ToString(orderDetail.get_GetOriginalPropertyValue("LineStatusCode")).StringsEqual("A") || (Convert.ToString(orderDetail.get_GetOriginalPropertyValue("LineStatusCode")).StringsEqual("P") && CachedApplicationOrganizationUnit.GetCachedData(orderDetail.BusinessContext, orderDetail.OrganizationId, orderDetail.OrganizationUnitId).CommitInventoryFlag)))
                            {
                                // Committed-without-slip stock is reduced for unfulfilled lines
                                // that were active, or proforma when the organisation unit commits
                                // inventory.
                                detail.CommittedQtyWithNoPackingSlip -= cancelDetail.RequestedReturnQuantity;
                            }
                        }
                    }

                    // A missing bin gets a new detail row. When stock is not returned to inventory
                    // its quantities start at zero.
                    if (!(itemCreated) && (orderDetail.Product.InventoryProduct.InventoriedFlag || orderDetail.Product.InventoryProduct.Details.Count > 0))
                    {
                        var oIPD = orderDetail.Product.InventoryProduct.Details.Expand().Add();
                        oIPD.ProductId = orderDetail.ProductId;
                        oIPD.WarehouseId = strWarehouseId;
                        oIPD.BinLocation = strBinLocation;
                        oIPD.PrioritySeq = 1;
                        oIPD.CanSkipUpdateCheck = true;

                        if (!cancelDetail.RequestedReturnToInventoryFlag)
                        {
                            oIPD.OnBooksQuantity = 0;
                            oIPD.OnShelfQuantity = 0;
                            oIPD.AvailableQuantity = 0;
                        }
                        else
                        {
                            oIPD.OnBooksQuantity = cancelDetail.RequestedReturnQuantity;
                            oIPD.OnShelfQuantity = cancelDetail.RequestedReturnQuantity;
                            oIPD.AvailableQuantity = cancelDetail.RequestedReturnQuantity;
                        }

                        oIPD.ShippedNumberInventoryQuantity = 0;
                        oIPD.CommittedQtyWithPackingSlip = 0;
                        oIPD.CommittedQtyWithNoPackingSlip = 0;
                        oIPD.BackorderedQuantity = 0;
                        oIPD.AdjustedQuantity = 0;
                    }
                }
            }
        }

        protected virtual InventoryProduct GetInventoryProduct(long lngProductId)
        {
            InventoryProducts oInventoryProducts = this.CancellationOrderMaster.GetCollection(Enums.NamespaceEnum.InventoriedProductInfo, "InventoryProducts") as InventoryProducts;

            InventoryProduct oRetVal = null;


            if (oInventoryProducts != null)
            {
                oInventoryProducts.Fill(lngProductId);

                // Exactly one match is required. None or several give null.
                if (oInventoryProducts.Count == 1)
                {
                    oRetVal = oInventoryProducts[0];
                }
            }

            return oRetVal;
        }

        /// <summary>
        /// Weighted average: (qty × avg + returned × cost) ÷ (qty + returned). Example: 10 at 5
        /// plus 2 at 8 gives 66 ÷ 12 = 5.5. The result is 0 when the total quantity is 0 or less.
        /// </summary>
        protected virtual decimal CalculateNewAverageCost(long lngCurrentTotalQty, long dTxnQty, decimal dCurrentAverageCost, decimal dTxnCost)
        {
            decimal temporaryCost = decimal.Zero;
            decimal dNewAverageCost = decimal.Zero;
            long lngTotalQty = 0;
            lngTotalQty = lngCurrentTotalQty + dTxnQty;
            dNewAverageCost = lngCurrentTotalQty * dCurrentAverageCost;

            if (lngTotalQty > 0)
            {
                temporaryCost = dNewAverageCost + dTxnQty * dTxnCost;
                temporaryCost = temporaryCost / lngTotalQty;
            }

            return temporaryCost;
        }

        /// <summary>
        /// Full return: reverses every non-receipt posting for the line into one new type 6
        /// transaction. Shipping that is kept and the fee are posted separately, and AR balances
        /// the rest.
        /// </summary>
        protected virtual void ReverseFarTxns(OrderDetail orderDetail, CancellationDetailDTO cancelDetail)
        {
            if (cancelDetail == null || orderDetail == null || this.CancellationOrderMaster == null)
                return;

            // Transactions are sorted by line number and then filtered down to this line.
            var foundAllTxn = this.CancellationOrderMaster.Transactions.Expand().Select(a => (ARTransaction)a).OrderBy(a => a.OrderLineNumber).ToList();
            long lngFarTxnNo = 0;
            string keepAcct = string.Empty;
            ARTransactionDetails oNewFarTxnDetails = this.CancellationOrderMaster.GetCollection(Enums.NamespaceEnum.AccountingInfo, "ARTransactionDetails") as ARTransactionDetails;

            // One transaction number covers the whole reversal.
            lngFarTxnNo = Global.App.NextNumber(orderDetail.BusinessContext, "FAR_TXN", "FAR_TXN_NO");

            foreach (var oAllCurrentTxn in foundAllTxn)
            {
                // Receipts and refunds (1, 2, 3) are never reversed. Type 6 is left alone when
                // quantity remains.
                if (oAllCurrentTxn.OrderLineNumber == cancelDetail.OrderLineNumber && !oAllCurrentTxn.TransactionTypeCode.StringInArr("1", "3", "2") && !(oAllCurrentTxn.TransactionTypeCode.StringsEqual("6") && ((orderDetail.OrderQuantity - cancelDetail.RequestedReturnQuantity) > 0)))
                {
                    foreach (var detail in oAllCurrentTxn.Details.Expand())
                    {
                        var oFarTxnDetail = (ARTransactionDetail)detail;
                        // AR, intercompany, prepaid and JE rows are not copied, and AR is rebuilt
                        // at the end.
                        if (oAllCurrentTxn.ARTransactionNumber == oFarTxnDetail.ARTransactionNumber && (!(oFarTxnDetail.TransactionFunctionCode.StringInArr("DUEFROM", "DUETO", "AR", "PPL", "JE"))))
                        {
                            // When shipping is kept, SHIP rows are not reversed and their account
                            // is remembered for the kept-shipping row below.
                            if (oFarTxnDetail.TransactionFunctionCode.StringsEqual("SHIP") & cancelDetail.RequestedShipAmount > decimal.Zero)
                            {
                                keepAcct = oFarTxnDetail.Account;
                            }
                            else
                            {
                                // For INV lines, INV and COGS rows are reversed only when the
                                // stock returns to inventory.
                                if (!orderDetail.Subsystem.StringsEqual("INV") || !oFarTxnDetail.TransactionFunctionCode.StringInArr("INV", "COGS") || cancelDetail.RequestedReturnToInventoryFlag)
                                {
                                    // With quantity remaining on an IC line, each row is reversed
                                    // in proportion to returned over ReturnedQuantity. Example: a
                                    // row of 60 with 1 of 3 returned gives 20, stored as −20.
                                    if ((orderDetail.OrderQuantity - cancelDetail.RequestedReturnQuantity) > 0 && orderDetail.LineTypeCode.StringsEqual("IC"))
                                    {
                                        AddReverseFarTxnDetail(oNewFarTxnDetails, oFarTxnDetail, lngFarTxnNo, oFarTxnDetail.BaseAmount * (Convert.ToDecimal(cancelDetail.RequestedReturnQuantity) / orderDetail.ReturnedQuantity), oFarTxnDetail.TransactionFunctionCode, cancelDetail.ARAccount);
                                    }
                                    else
                                    {

                                        decimal dTaxAmount = decimal.Zero;
                                        decimal dVatAmount = decimal.Zero;


                                        // Rows other than tax, and any row when the line has no
                                        // shipping tax, are reversed at their full amount.
                                        if (!oFarTxnDetail.TransactionFunctionCode.StringInArr("VAT", "TAX") || orderDetail.BaseShipTaxAmount == decimal.Zero)
                                        {
                                            dTaxAmount = oFarTxnDetail.BaseAmount;
                                        }
                                        else if (oFarTxnDetail.TransactionFunctionCode.StringsEqual("TAX") && orderDetail.BaseShipTaxAmount > decimal.Zero && !oAllCurrentTxn.TransactionTypeCode.StringsEqual("6"))
                                        {
                                            foreach (ARTransactionTax tax in oAllCurrentTxn.Taxes.Expand())
                                            {
                                                // Each tax line is loaded by its id to see whether
                                                // it taxes shipping and posts to this row's account.
                                                var orderSalesTaxes = Global.GetCollectionReadOnly(this.CancellationOrderMaster.BusinessContext, Enums.NamespaceEnum.OrderInfo, "OrderSalesTaxes");
                                                orderSalesTaxes.Filter.Add("OrderSalesTaxId", tax.OrderSalesTaxId.ToString());
                                                orderSalesTaxes.Fill();
                                                OrderSalesTax orderTax = orderSalesTaxes[0] as OrderSalesTax;
                                                if (orderTax != null && orderTax.ShippingTaxableFlag && orderTax.LiabilityAccount.StringsEqual(oFarTxnDetail.Account))
                                                {
                                                    // Shipping's share of each matching tax is added as
                                                    // ship ÷ (taxable price × returned quantity + ship)
                                                    // × tax.
                                                    dVatAmount = dVatAmount + (Convert.ToDecimal(orderDetail.get_GetOriginalPropertyValue("ActualShipAmount")) / (Convert.ToDecimal(orderDetail.get_GetOriginalPropertyValue("BaseUnitPriceTaxable")) * orderDetail.ReturnedQuantity + Convert.ToDecimal(orderDetail.get_GetOriginalPropertyValue("ActualShipAmount"))) * tax.BaseTaxAmount);
                                                }
                                            }
                                            // Here RequestedReturnQuantity / ReturnedQuantity
                                            // is divided in decimal before the
                                            // multiplication, so a ratio below 1 keeps its fraction.
                                            dTaxAmount = Currency.Round((oFarTxnDetail.BaseAmount + dVatAmount) * (Convert.ToDecimal(cancelDetail.RequestedReturnQuantity) / orderDetail.ReturnedQuantity), Cancellation.InvoiceCurrency);
                                        }
                                        else if (orderDetail.BaseShipTaxAmount > decimal.Zero && oFarTxnDetail.TransactionFunctionCode.StringsEqual("VAT") && !oAllCurrentTxn.TransactionTypeCode.StringsEqual("6"))
                                        {
                                            // VAT rows add the line's base shipping tax.
                                            dTaxAmount = Currency.Round((oFarTxnDetail.BaseAmount + orderDetail.BaseShipTaxAmount), Cancellation.InvoiceCurrency);
                                        }
                                        // Tax rows that match none of the branches above pass an
                                        // amount of 0, and rows of 0 are dropped when copied at
                                        // the end.
                                        AddReverseFarTxnDetail(oNewFarTxnDetails, oFarTxnDetail, lngFarTxnNo, dTaxAmount, oFarTxnDetail.TransactionFunctionCode, cancelDetail.ARAccount);
                                    }
                                }
                            }
                        }
                    }
                }
            }
            // When shipping is kept but differs from the original, the difference is reversed to
            // the remembered account. Example: original 15 and kept 10 at rate 1 give 5.
            if (cancelDetail.RequestedShipAmount > decimal.Zero & cancelDetail.RequestedShipAmount != Convert.ToDecimal(orderDetail.get_GetOriginalPropertyValue("ActualShipAmount")))
            {
                AddNewFarTxnDetail(orderDetail, oNewFarTxnDetails, lngFarTxnNo, Currency.Round((Convert.ToDecimal(orderDetail.get_GetOriginalPropertyValue("ActualShipAmount")) - cancelDetail.RequestedShipAmount) / orderDetail.Xrate, Cancellation.InvoiceCurrency), "SHIP", keepAcct, cancelDetail.ARCompany);
            }

            var productAccount = orderDetail.GetProductAccountForDate(orderDetail.OrderDate);
            if (cancelDetail.RequestedLineCancellationFeeAmount > decimal.Zero)
            {
                string cancelAccount = productAccount.CancellationAccount;
                // Fee row: new fee plus the original cancellation amount, negated and converted to
                // base. Example: fee 10 and earlier 5 at rate 1 give −15.
                AddNewFarTxnDetail(orderDetail, oNewFarTxnDetails, lngFarTxnNo, Currency.Round((cancelDetail.RequestedLineCancellationFeeAmount + Convert.ToDecimal(orderDetail.get_GetOriginalPropertyValue("ActualCancellationAmount"))) * decimal.MinusOne / orderDetail.Xrate, Cancellation.InvoiceCurrency), "CANCEL", cancelAccount, cancelDetail.ARCompany);
            }

            // Rows are merged per account and function before the AR row is added.
            var newTransactions = ConsolidateTransactions(oNewFarTxnDetails, lngFarTxnNo);

            decimal dblValue = 0;

            foreach (var txn in newTransactions)
            {
                var FarTxnDetail = (ARTransactionDetail)txn;
                if (FarTxnDetail.ARTransactionNumber == lngFarTxnNo)
                {
                    dblValue += FarTxnDetail.BaseAmount;
                }
            }
            // AR takes the negative of the consolidated total, so the new transaction balances.
            AddNewFarTxnDetail(orderDetail, newTransactions, lngFarTxnNo, dblValue * decimal.MinusOne, "AR", cancelDetail.ARAccount, cancelDetail.ARCompany);

            // The header amount is the negated base total converted back to actual at the line's
            // rate.
            dblValue = Currency.Round((dblValue * orderDetail.Xrate), Cancellation.InvoiceCurrency);
            // The comment adds returned and remaining quantities, and the user's text leads only
            // when it differs from the default.
            AddFarTxn(orderDetail, cancelDetail, lngFarTxnNo, dblValue * decimal.MinusOne, "6", (!((!string.IsNullOrEmpty(cancelDetail.RequestedComment)) && (!(TIMSS.Common.Utilities.StringsEqual(cancelDetail.RequestedComment, cancelDetail.DefaultReturnComment))))) ? string.Format("Return of Order No.{0} Line No. {1} (Returned Quantity: {2} - Remaining Quantity: {3})", orderDetail.OrderNumber, orderDetail.OrderLineNumber, cancelDetail.RequestedReturnQuantity, (cancelDetail.OriginalQuantity - cancelDetail.RequestedReturnQuantity)) : string.Format("{0} - {1} (Returned Quantity: {2} - Remaining Quantity: {3})", cancelDetail.RequestedComment, cancelDetail.DefaultReturnComment, cancelDetail.RequestedReturnQuantity, (cancelDetail.OriginalQuantity - cancelDetail.RequestedReturnQuantity)));

            // The header just added is found by its number so the merged rows can be attached to
            // it.
            var farTxn = CancellationOrderMaster.Transactions.Expand().Find(a => (a.ARTransactionNumber == lngFarTxnNo));

            if (newTransactions.Count > 0)
            {
                foreach (var txn in newTransactions)
                {
                    ARTransactionDetail oNewTxnDetail = (ARTransactionDetail)txn;
                    // Rows of zero are dropped.
                    if (oNewTxnDetail.BaseAmount != decimal.Zero)
                    {
                        ARTransactionDetail oTxnDetail = farTxn.Details.Expand().Add();
                        // Copying by column position carries every field across, including the
                        // transaction number.
                        CopyObject(oNewTxnDetail, oTxnDetail);
                    }
                }
            }
        }

        /// <summary>
        /// Copies columns by position, so both objects must share the same schema layout.
        /// </summary>
        protected virtual void CopyObject(BusinessObject fromObject, BusinessObject toObject)
        {
            for (short i = 0; i <= fromObject.Schema.ValueProperties.Count - 1; i++)
            {
                // Only properties that map to a column are copied.
                if ((((ValuePropertyInfo)fromObject.Schema.ValueProperties[i]).ColumnName) != null)
                {
                    if ((toObject) != null) toObject.SourceRow[i] = fromObject.SourceRow[i];
                }
            }
        }

        protected virtual void AddReverseFarTxnDetail(ARTransactionDetails oNewFarTxnDetails, ARTransactionDetail oFarTxnDetail, long plngFarTxnNo, decimal psngAmount, string pstrFunctionCode, string arAccount)
        {
            ARTransactionDetail oNewFarTxnDetail;

            oNewFarTxnDetail = oNewFarTxnDetails.Add();
            oNewFarTxnDetail.ARTransactionNumber = plngFarTxnNo;
            // The amount is negated here, so callers pass the original amount.
            oNewFarTxnDetail.BaseAmount = psngAmount * -1;
            oNewFarTxnDetail.IntercompanyGLTransactionNumber = 0;
            oNewFarTxnDetail.IntercompanyGLXrate = oFarTxnDetail.IntercompanyGLXrate;
            oNewFarTxnDetail.ConsolidatedGLTransactionNumber = 0;
            oNewFarTxnDetail.ConsolidatedGLXrate = oFarTxnDetail.ConsolidatedGLXrate;
            oNewFarTxnDetail.IntercompanyGLCurrency = oFarTxnDetail.IntercompanyGLCurrency;
            oNewFarTxnDetail.ConsolidatedGLCurrency = oFarTxnDetail.ConsolidatedGLCurrency;
            oNewFarTxnDetail.OrganizationId = oFarTxnDetail.OrganizationId;
            oNewFarTxnDetail.CompanyNumber = oFarTxnDetail.CompanyNumber;
            oNewFarTxnDetail.OrderNumber = oFarTxnDetail.OrderNumber;
            oNewFarTxnDetail.OrderLineNumber = oFarTxnDetail.OrderLineNumber;

            // Prepaid liability is reversed to the AR account under function AR.
            if (pstrFunctionCode == "PPL")
            {
                oNewFarTxnDetail.Account = arAccount;
                oNewFarTxnDetail.TransactionFunctionCode = "AR";
            }
            else
            {
                oNewFarTxnDetail.Account = oFarTxnDetail.Account;
                oNewFarTxnDetail.TransactionFunctionCode = pstrFunctionCode;
            }
        }

        protected virtual void AddNewFarTxnDetail(OrderDetail orderDetail, ARTransactionDetails oNewFarTxnDetails, long plngFarTxnNo, decimal psngAmount, string pstrFunctionCode, string pstrAccount, string pstrCompany)
        {
            ARTransactionDetail oNewFarTxnDetail;
            

            oNewFarTxnDetail = oNewFarTxnDetails.Add();
            // The amount is rounded to two decimal places.
            oNewFarTxnDetail.BaseAmount = Math.Round(psngAmount, 2);
            oNewFarTxnDetail.IntercompanyGLTransactionNumber = 0;
            oNewFarTxnDetail.IntercompanyGLXrate = 0;
            oNewFarTxnDetail.ConsolidatedGLTransactionNumber = 0;
            oNewFarTxnDetail.ConsolidatedGLXrate = 0;
            oNewFarTxnDetail.IntercompanyGLCurrency = orderDetail.CurrencyCode;
            oNewFarTxnDetail.ConsolidatedGLCurrency = oNewFarTxnDetail.IntercompanyGLCurrency;
            oNewFarTxnDetail.ARTransactionNumber = plngFarTxnNo;
            oNewFarTxnDetail.OrganizationId = orderDetail.OrganizationId;
            oNewFarTxnDetail.Account = pstrAccount;
            oNewFarTxnDetail.CompanyNumber = pstrCompany;
            oNewFarTxnDetail.OrderNumber = orderDetail.OrderNumber;
            oNewFarTxnDetail.OrderLineNumber = orderDetail.OrderLineNumber;
            oNewFarTxnDetail.TransactionFunctionCode = pstrFunctionCode;
        }

        /// <summary>
        /// Merges details of one transaction into a single row per account and function pair,
        /// summing base amounts.
        /// </summary>
        protected virtual ARTransactionDetails ConsolidateTransactions(ARTransactionDetails oTxns, long plngFarTxnNo)
        {
            string strAccountAndFunctionCode;

            ARTransactionDetails aOutput = this.CancellationOrderMaster.GetCollection(Enums.NamespaceEnum.AccountingInfo, "ARTransactionDetails") as ARTransactionDetails;
            foreach (var item in (oTxns as List<BusinessObject>))
            {
                ARTransactionDetail oFarTxnDetail = (ARTransactionDetail)item;
                if (oFarTxnDetail.ARTransactionNumber == plngFarTxnNo)
                {
                    // The key is the account text followed by the function code.
                    strAccountAndFunctionCode = oFarTxnDetail.Account + oFarTxnDetail.TransactionFunctionCode;
                    bool found = false;

                    // A key already in the output was handled when first seen, so each key is
                    // consolidated only once.
                    if (aOutput != null && (aOutput as List<BusinessObject>).Count > 0)
                    {
                        foreach (var txn in (aOutput as List<BusinessObject>))
                        {
                            ARTransactionDetail tempoFarTxnDetail = (ARTransactionDetail)txn;
                            if (tempoFarTxnDetail.Account + tempoFarTxnDetail.TransactionFunctionCode == strAccountAndFunctionCode)
                            {
                                found = true;
                                break;
                            }
                        }
                    }

                    if (!found)
                    {
                        if (aOutput != null)
                        {
                            ARTransactionDetail newoFarTxnDetail = aOutput.Add();
                            // The helper sums every row with this key, not just the current one.
                            this.ConsolidateForCurrentAccount(oTxns, plngFarTxnNo, strAccountAndFunctionCode, newoFarTxnDetail);
                        }

                    }
                }
            }
            return aOutput;
        }

        protected virtual void ConsolidateForCurrentAccount(ARTransactionDetails oTxns, long plngFarTxnNo, string strAccountAndFunctionCode, ARTransactionDetail oConsolidatedTxn)
        {
            decimal dblBaseAmount = 0;
            foreach (var txn in (oTxns as List<BusinessObject>))
            {
                ARTransactionDetail oFarTxnDetail = (ARTransactionDetail)txn;

                if (oFarTxnDetail.ARTransactionNumber == plngFarTxnNo)
                {
                    if ((oFarTxnDetail.Account + oFarTxnDetail.TransactionFunctionCode) == strAccountAndFunctionCode)
                    {
                        foreach (var schemaDetail in oFarTxnDetail.SourceRow.Table.Columns)
                        {
                            // The last matching row's columns are copied over, and then the summed
                            // base amount replaces the copied one.
                            oConsolidatedTxn.SourceRow[((System.Data.DataColumn)(schemaDetail)).ColumnName] = oFarTxnDetail.SourceRow[((System.Data.DataColumn)(schemaDetail)).ColumnName];
                        }

                        dblBaseAmount = dblBaseAmount + Convert.ToDecimal(oFarTxnDetail.BaseAmount);

                        oConsolidatedTxn.ARTransactionNumber = plngFarTxnNo;
                        oConsolidatedTxn.BaseAmount = dblBaseAmount;

                    }
                }
            }
        }

        /// <summary>
        /// Full return: status R, returned quantity increased, amounts zeroed except the fee and
        /// the shipping that is kept. The line total is always rebuilt from its parts.
        /// </summary>
        protected virtual void UpdateReturnLine(OrderDetail orderDetail, CancellationDetailDTO cancelDetail)
        {
            // Status R and zeroed prices apply only to a full return.
            if ((cancelDetail.RequestedReturnQuantity == cancelDetail.OriginalQuantity))
            {
                orderDetail.LineStatusCode = "R";
                orderDetail.SetLineStatusDate(Global.App.ServerDateTime.Date);

                orderDetail.set_ReadOnly("ReturnedQuantity", false);
                // The returned quantity becomes the full requested quantity, and the field is
                // unlocked first.
                orderDetail.ReturnedQuantity = orderDetail.RequestedQuantity;

                orderDetail.ActualUnitPrice = decimal.Zero;
                orderDetail.ActualUnitDiscount = decimal.Zero;
                orderDetail.ActualCouponAmount = decimal.Zero;
                orderDetail.ActualAgencyUnitDiscount = decimal.Zero;
                orderDetail.AgencyDiscountPercent = decimal.Zero;
                orderDetail.ActualExtendedAmount = decimal.Zero;
                orderDetail.ActualShipAmount = decimal.Zero;
                orderDetail.ActualAdjustment = decimal.Zero;
                orderDetail.ActualSpaceCreditAmount = decimal.Zero;
                orderDetail.ActualTradeForServiceAmount = decimal.Zero;

                orderDetail.ActualShipTaxAmount = decimal.Zero;
                orderDetail.ActualSalesTaxAmount = decimal.Zero;
                orderDetail.ActualVatTaxAmount = decimal.Zero;
                orderDetail.ActualTaxAmount = decimal.Zero;

                // The fee is added to the original cancellation amount, as in RecomputeReturn.
                orderDetail.ActualCancellationAmount = cancelDetail.RequestedLineCancellationFeeAmount + Convert.ToDecimal(orderDetail.get_GetOriginalPropertyValue("ActualCancellationAmount"));
                orderDetail.ActualShipAmount = cancelDetail.RequestedShipAmount;

                SetBaseAmounts(orderDetail);

                // The extended amount is zero at this point, so only shipping tax can be
                // recalculated.
                if (orderDetail.TaxableFlag)
                {
                    orderDetail.ActualTaxAmount = decimal.Zero;
                    bool canRecalcTax = orderDetail.CanRecalculatePrice;
                    orderDetail.CanRecalculatePrice = true;

                    if (orderDetail.ActualExtendedAmount > decimal.Zero)
                    {
                        orderDetail.CalculateTaxForLine();
                    }

                    if (cancelDetail.RequestedShipAmount > decimal.Zero)
                    {
                        orderDetail.CalculateShippingTaxForLine();
                    }
                    orderDetail.CanRecalculatePrice = canRecalcTax;
                }
            }

            // A new total of zero zeroes the line again and keeps only a positive fee as the
            // total.
            if (cancelDetail.NewLineTotalAmount == decimal.Zero)
            {
                InitializeAmounts(orderDetail);
            }

            orderDetail.ActualTotalAmount = Currency.Round((orderDetail.ActualExtendedAmount + orderDetail.ActualAdjustment - orderDetail.ActualSpaceCreditAmount - orderDetail.ActualTradeForServiceAmount + orderDetail.ActualTaxAmount + orderDetail.ActualShipAmount + orderDetail.ActualCancellationAmount), Cancellation.InvoiceCurrency);

            // Base figures are refreshed only for a positive total.
            if (orderDetail.ActualTotalAmount > 0)
            {
                SetBaseAmounts(orderDetail);
            }

            if (TIMSS.Common.Utilities.StringsEqual(orderDetail.Subsystem, "INV"))
            {
                if ((orderDetail.Product.InventoryProduct != null) && (orderDetail.Product.InventoryProduct.InventoriedFlag || (orderDetail.Product.InventoryProduct.Details.Expand().Count > 0)))
                {
                    if (!cancelDetail.RequestedReturnToInventoryFlag)
                    {
                        // The order-level flag is cleared when any inventoried INV return does not
                        // go back to inventory.
                        this.CancellationOrderMaster.IsReturnToInventory = false;
                    }
                }
            }

            // Partial returns keep a comment with the returned and remaining quantities.
            if (cancelDetail.OriginalQuantity != cancelDetail.RequestedReturnQuantity)
            {
                orderDetail.IsCommentsUpdateRequired = true;
                orderDetail.ReturnComments = (!((!string.IsNullOrEmpty(cancelDetail.RequestedComment)) && (!(TIMSS.Common.Utilities.StringsEqual(cancelDetail.RequestedComment, cancelDetail.DefaultReturnComment))))) ? string.Format("Return of Order No.{0} Line No. {1} (Returned Quantity: {2} - Remaining Quantity: {3})", orderDetail.OrderNumber, orderDetail.OrderLineNumber, cancelDetail.RequestedReturnQuantity, (cancelDetail.OriginalQuantity - cancelDetail.RequestedReturnQuantity)) : string.Format("{0} - {1} (Returned Quantity: {2} - Remaining Quantity: {3})", cancelDetail.RequestedComment, cancelDetail.DefaultReturnComment, cancelDetail.RequestedReturnQuantity, (cancelDetail.OriginalQuantity - cancelDetail.RequestedReturnQuantity));
            }
        }

        /// <summary>
        /// Read by ProcessCancellation to choose between saving the order and reporting success
        /// without a save.
        /// </summary>
        private bool _SaveOrder = true;
    }
}
