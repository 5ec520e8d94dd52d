/*
 * Moves credit from overpaid order lines to lines that still owe money by splitting posted
 * receipts into line-level receipt transfers, and runs the follow-up steps that a saved order
 * transfer queues. AutoAdjustCreditBalance calls GetAutoAdjustment, which sorts the lines into
 * overpaid, underpaid, deferred and write-off amounts. It then has AutoAdjustAmountOnOrderLines
 * fill a table keyed "receipt|fromLine|toLine" with amounts, and applies that table to the
 * receipts. ExecutePostTransferOperations reads "orderNo:lineNo" entries from PostSaveRequestList
 * and deletes, renews, transfers receipts or cancels, all against one lazily loaded
 * PostSaveCollection that is saved at the end. AddReceiptTransferRequestOnTransfer turns
 * ReceiptsToTransfer entries into stored-procedure requests.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Milerel.API.Core;
using Milerel.DataAccess;
using Milerel.Logging;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Base;

namespace Milerel.API.Base.OrderInfo
{
    public partial class OrderMaster
    {
        private static Milerel.Logging.Logger _logger = Milerel.Logging.LogManager.GetLogger("Milerel.API.Base");

        /// <summary>
        /// Snapshots the order with PreserveData before the transfer so that a failed transfer can
        /// be rolled back with RestoreData, and takes a new snapshot after a success so that the
        /// next rollback point includes the transfer.
        /// </summary>
        public override bool TransferSubscriptionToAlternateEdition(int OrderLineNo)
        {
            bool bFlag = true;
            PreserveData();
            // The line must exist in Details; the result is used without a null check.
            OrderDetail orderDetail = (OrderDetail)Details.Find(x => x.OrderLineNumber == OrderLineNo);

            //Transfer the Subscirption by calling the TransferToAlternateEdition.
            if (!orderDetail.TransferToAlternateEdition())
            {
                RestoreData();
                bFlag = false;
            }
            else
            {
                // Flags the order so that later processing knows at least one line was moved to an
                // alternate edition.
                TransferedToAlternateEditionExists = true;
                PreserveData();
            }

            return bFlag;
        }

        /// <summary>
        /// Applies the transfer table from GetAutoAdjustment to the receipts. Each receipt is
        /// loaded at most once and reused for all of its from/to pairs, so several transfers on one
        /// receipt land on the same object. Always returns true.
        /// </summary>
        public override bool AutoAdjustCreditBalance()
        {
            RequestSet oRequestSet = null;
            Hashtable transferTable = GetAutoAdjustment();

            oRequestSet = new RequestSet();
            Hashtable arReceiptTable = new Hashtable();

            // Keys are built by AutoAdjustAmountOnOrderLines as "receipt|fromLine|toLine"; a key
            // that does not split into exactly three parts is skipped. Both lines belong to this
            // order, so OrderNumber is passed as source and target.
            foreach (string key in transferTable.Keys)
            {
                string[] infoArray = key.Split('|');

                if (infoArray.Length == 3)
                {
                    long receiptNo = Convert.ToInt64(infoArray[0]);
                    int fromOrderLine = Convert.ToInt32(infoArray[1]);
                    int toOrderLine = Convert.ToInt32(infoArray[2]);

                    // arReceiptTable caches the first receipt filled for each receipt number.
                    // Example: keys "500|1|2" and "500|1|3" fill receipt 500 once and make two
                    // transfers on it.
                    if (arReceiptTable[receiptNo] == null)
                    {
                        ARReceipts receipts = (ARReceipts)Global.GetCollection(BusinessContext, TIMSS.Enumerations.NamespaceEnum.AccountingInfo, "ARReceipts");
                        receipts.Fill(receiptNo);
                        arReceiptTable.Add(receiptNo, receipts[0]);
                    }

                    ((ARReceipt)arReceiptTable[receiptNo]).CreateReceiptTransferLineLevel(OrderNumber, fromOrderLine, OrderNumber, toOrderLine, Convert.ToDecimal(transferTable[key]));

                }
            }
            return true;
        }

        /// <summary>
        /// Builds the table of receipt transfers needed to use up the credit on overpaid lines.
        /// Lines are classified first. The credit is then spent in three passes: underpaid amounts,
        /// then deferred amounts, then write-offs. Each pass runs only while some overpaid credit
        /// is left. AutoAdjustAmountOnOrderLines removes overpaid lines from the shared SortedList
        /// as their credit runs out, so each pass sees what the earlier ones left.
        /// </summary>
        public virtual Hashtable GetAutoAdjustment()
        {
            SortedList overPaidOrderLines = null;
            SortedList underPaidOrderLines = null;
            SortedList deferredOrderLines = null;
            SortedList writeOffOrderLines = null;

            // payPrioritySortedLines gives the order in which lines are visited; it is sorted
            // lazily, only when a pass actually has work.
            OrderDetails payPrioritySortedLines = (Milerel.API.Base.OrderInfo.OrderDetails)Details.Expand();
            Transactions.Expand();

            Hashtable TransferTable = new Hashtable();
            bool bSorted = false;

            #region Separate order lines in to underpaid, overpaid and deferred

            // SortedList.Add throws on a repeated key, so order line numbers must be unique within
            // Details.
            for (int i = 0; i <= Details.Count - 1; i++)
            {
                Details[i].OrderLineTransactions.Expand();

                // A negative balance means the line is overpaid; its negative balance is stored as
                // the credit available to move.
                if (Details[i].LineBalanceAmount < 0)
                {
                    if (overPaidOrderLines == null)
                    {
                        overPaidOrderLines = new SortedList();
                    }

                    overPaidOrderLines.Add(Details[i].OrderLineNumber, Details[i].LineBalanceAmount);
                }
                else if (Details[i].LineBalanceAmount > 0)
                {
                    //Line is under paid

                    decimal underpaidAmount = 0;
                    decimal deferredAmount = 0;
                    // The positive balance is split into an underpaid part and a deferred part.
                    // Example: balance 100 with DeferredAmount 30 gives underpaid 70 and deferred
                    // 30. With DeferredAmount 0 the whole 100 is underpaid.
                    decimal lineBalance = Details[i].DeferredAmount;

                    if (lineBalance > 0)
                    {
                        underpaidAmount = Details[i].LineBalanceAmount - lineBalance;
                        deferredAmount = lineBalance;
                    }
                    else
                    {
                        underpaidAmount = Details[i].LineBalanceAmount;
                        deferredAmount = 0;
                    }

                    // When DeferredAmount exceeds the balance, the underpaid part is negative and
                    // is not recorded, but the line still gets its full DeferredAmount in the
                    // deferred list. Example: balance 100 and deferred 120 record deferred 120
                    // only.
                    if (underpaidAmount > 0)
                    {
                        if (underPaidOrderLines == null)
                        {
                            underPaidOrderLines = new SortedList();
                        }

                        underPaidOrderLines.Add(Details[i].OrderLineNumber, underpaidAmount);
                    }

                    if (deferredAmount > 0)
                    {
                        if (deferredOrderLines == null)
                        {
                            deferredOrderLines = new SortedList();
                        }

                        deferredOrderLines.Add(Details[i].OrderLineNumber, deferredAmount);
                    }
                }
              
            }

            #endregion

            #region Process Underpaid Lines

            // bSorted makes sure the sort keys are added and Sort runs at most once across the
            // three passes; adding the keys twice would repeat them.
            bSorted = false;

            if (overPaidOrderLines != null && overPaidOrderLines.Count > 0)
            {
                if (underPaidOrderLines != null && underPaidOrderLines.Count > 0)
                {

                    if (!bSorted)
                    {
                        // Sorts by PayPriority and then by OrderLineNumber. Overpaid lines are
                        // taken from the end of this order and target lines from the start.
                        payPrioritySortedLines.SortProperties.Add("PayPriority");
                        payPrioritySortedLines.SortProperties.Add("OrderLineNumber");
                        payPrioritySortedLines.Sort();
                        bSorted = true;
                    }

                   // A line with both underpaid and deferred amounts can be a target in both
                   // passes. Its transfers share the same "receipt|from|to" keys, so the amounts
                   // add up in TransferTable.
                   AutoAdjustAmountOnOrderLines(ref overPaidOrderLines, ref underPaidOrderLines, ref TransferTable, ref payPrioritySortedLines);
                }

            }
            #endregion

            #region Process Deferred Lines

            if (overPaidOrderLines != null && overPaidOrderLines.Count > 0)
            {
                if (deferredOrderLines != null && deferredOrderLines.Count > 0)
                {

                    if (!bSorted)
                    {
                        payPrioritySortedLines.SortProperties.Add("PayPriority");
                        payPrioritySortedLines.SortProperties.Add("OrderLineNumber");
                        payPrioritySortedLines.Sort();
                        bSorted = true;
                    }

                    AutoAdjustAmountOnOrderLines(ref overPaidOrderLines, ref deferredOrderLines, ref TransferTable, ref payPrioritySortedLines);
                }

            }
            #endregion

            #region Process WriteOff lines

            // Write-off targets are only gathered when credit is still left after the first two
            // passes.
            if (overPaidOrderLines != null && overPaidOrderLines.Count > 0)
            {
                for (int i = 0; i <= Details.Count - 1; i++)
                {
                    // Only a negative WriteOffAmountExcludingAdvanceWriteOff becomes a target,
                    // after the sign flip. Example: -25 becomes a write-off target of 25, and +25
                    // is ignored.
                    decimal writeOffAmount = -1 * Details[i].WriteOffAmountExcludingAdvanceWriteOff;

                    if (writeOffAmount > 0)
                    {
                        if (writeOffOrderLines == null)
                        {
                            writeOffOrderLines = new SortedList();
                        }

                        writeOffOrderLines.Add(Details[i].OrderLineNumber, writeOffAmount);
                    }
                }

                if (writeOffOrderLines != null && writeOffOrderLines.Count > 0)
                {

                    if (!bSorted)
                    {
                        payPrioritySortedLines.SortProperties.Add("PayPriority");
                        payPrioritySortedLines.SortProperties.Add("OrderLineNumber");
                        payPrioritySortedLines.Sort();
                        bSorted = true;
                    }

                    AutoAdjustAmountOnOrderLines(ref overPaidOrderLines, ref writeOffOrderLines, ref TransferTable, ref payPrioritySortedLines);
                }

            }

            #endregion

            // Entries map "receiptNumber|fromLine|toLine" to a positive decimal amount; the table
            // is empty when nothing matched.
            return TransferTable;
        }

        /// <summary>
        /// Spends the credit of each overpaid line, one receipt at a time, on the target lines.
        /// Overpaid amounts are negative, and target and transferred amounts are positive. Both
        /// SortedLists are updated in place: lines are removed when their amount reaches exactly
        /// zero, and otherwise reduced. Every move is added to TransferTable under
        /// "receipt|fromLine|toLine".
        /// </summary>
        public virtual void AutoAdjustAmountOnOrderLines(ref SortedList OverPaidOrderLines, ref SortedList UnderPaidOrderLines, ref Hashtable TransferTable, ref OrderDetails payPrioritySortedLines)
        {

            int fromLineIndex = 0;
            int targetLineIndex = 0;

            OrderDetail fromDetailLine = null;
            OrderDetail targetDetailLine = null;

            ARReceipts receiptsToTransfer = null;
            ARReceipt thisReceipt = null;

            decimal overPaidLineOrgAmount = 0M;
            decimal overPaidLinePaidAmount = 0;

            decimal underPaidAmountTransferred = 0;

            decimal totalLineReceiptAmount = 0M;
            #region go through each overpaid line and find receipts for it

            // Walks the sorted lines backwards, so overpaid lines near the end of the PayPriority
            // order give up their credit first.
            for (int i = payPrioritySortedLines.Count - 1; i >= 0; i--)
            {
                fromLineIndex = payPrioritySortedLines[i].OrderLineNumber;
                
                if (!OverPaidOrderLines.Contains(fromLineIndex))
                    continue;

                // creditAmount is negative. overPaidLineOrgAmount tracks how much of it is still
                // unassigned to receipts.
                decimal creditAmount = Convert.ToDecimal(OverPaidOrderLines[fromLineIndex]);
                fromDetailLine = (Milerel.API.Base.OrderInfo.OrderDetail)Details.Find(x => x.OrderLineNumber == fromLineIndex);

                overPaidLineOrgAmount = creditAmount;
                receiptsToTransfer = GetReceiptsForAutoAdjust(fromDetailLine);

                #region identify receipts to transfer
                for (int j = 0; j <= receiptsToTransfer.Count - 1; j++)
                {
                    thisReceipt = receiptsToTransfer[j];

                    // Only receipts whose ReceiptStatusCode is "A" are drawn from.
                    if (thisReceipt.ReceiptStatusCode == "A")
                    {
                        totalLineReceiptAmount = 0;

                        // Adds up what this receipt contributed to the overpaid line, with the
                        // sign flipped so that payments count as positive.
                        foreach (ARTransaction receiptTransaction in thisReceipt.Transactions.Expand())
                        {
                            if (receiptTransaction.OrderNumber == fromDetailLine.OrderNumber && receiptTransaction.OrderLineNumber == fromDetailLine.OrderLineNumber)
                            {
                                totalLineReceiptAmount += receiptTransaction.ActualAmount * -1;
                            }
                        }

                        // Skips the receipt when the line's credit is already used up or the
                        // receipt paid nothing to this line.
                        if (overPaidLineOrgAmount != 0 & totalLineReceiptAmount != 0)
                        {
                            // Caps the amount taken from this receipt at what the receipt paid the
                            // line. Example: credit -50 and receipt total 30 take -30 and leave
                            // -20. A next receipt of 40 takes only the remaining -20, and later
                            // receipts are skipped.
                            if (overPaidLineOrgAmount < (-1 * totalLineReceiptAmount))
                            {
                                overPaidLinePaidAmount = -1 * totalLineReceiptAmount;
                            }
                            else
                            {
                                overPaidLinePaidAmount = overPaidLineOrgAmount;
                            }

                            overPaidLineOrgAmount = overPaidLineOrgAmount - overPaidLinePaidAmount;

                            #region identify under paid orderline

                            // Targets are visited in PayPriority order from the start, so
                            // higher-priority lines are paid first.
                            for (int m = 0; m <= payPrioritySortedLines.Count - 1; m++)
                            {
                                targetLineIndex = payPrioritySortedLines[m].OrderLineNumber;
                                if (!UnderPaidOrderLines.Contains(targetLineIndex))
                                    continue;

                                decimal underpaidAmount = Convert.ToDecimal(UnderPaidOrderLines[targetLineIndex]);
                                targetDetailLine = (Milerel.API.Base.OrderInfo.OrderDetail)Details.Find(x => x.OrderLineNumber == targetLineIndex);

                                // Once the receipt's share is spent, the remaining targets are
                                // still looped over but nothing is moved.
                                if (overPaidLinePaidAmount != 0)
                                {
                                    #region Transfer underpaid amount by overpaid line
                                    // Example: share -30 with targets A=10 and B=50. A is fully
                                    // paid (10 moved, share -20, A removed), then B gets 20 (share
                                    // 0, B left at 30).
                                    if (underpaidAmount > Math.Abs(overPaidLinePaidAmount))
                                    {
                                        underPaidAmountTransferred = -1 * overPaidLinePaidAmount;
                                        overPaidLinePaidAmount = 0;
                                    }
                                    else
                                    {
                                        underPaidAmountTransferred = underpaidAmount;
                                        overPaidLinePaidAmount = overPaidLinePaidAmount + underPaidAmountTransferred;
                                    }

                                    //decrement the underpaid amount by the transferred amount
                                    if (Convert.ToDecimal(UnderPaidOrderLines[targetLineIndex]) - underPaidAmountTransferred == 0)
                                    {
                                        UnderPaidOrderLines.Remove(targetLineIndex);
                                    }
                                    else
                                    {
                                        // The target keeps its unpaid remainder for later
                                        // receipts, overpaid lines or passes.
                                        UnderPaidOrderLines[targetLineIndex] = Convert.ToDecimal(UnderPaidOrderLines[targetLineIndex]) - underPaidAmountTransferred;
                                    }
                                    #endregion

                                    if (underPaidAmountTransferred != 0)
                                    {
                                        // The key ties the amount to the receipt it is drawn from,
                                        // so AutoAdjustCreditBalance can load that receipt.
                                        string sTransferTableKey = string.Format("{0}|{1}|{2}", thisReceipt.ReceiptNumber, fromDetailLine.OrderLineNumber, targetDetailLine.OrderLineNumber);

                                        #region Record the transferred amount in the transfer table

                                        // Repeated moves on the same receipt and line pair are
                                        // added to the existing entry rather than replacing it.
                                        if (TransferTable.Contains(sTransferTableKey))
                                        {
                                          TransferTable[sTransferTableKey] =  Convert.ToDecimal(TransferTable[sTransferTableKey]) + underPaidAmountTransferred;
                                        }
                                        else
                                        {
                                            TransferTable.Add(sTransferTableKey, underPaidAmountTransferred);
                                        }

                                        //decrement the overpaid amount by the transferred amount
                                        #region decrement the overpaid amount by the transferred amount


                                        if(Convert.ToDecimal(OverPaidOrderLines[fromLineIndex]) + underPaidAmountTransferred == 0)
                                        {
                                            // Adding the positive amount moves the negative credit
                                            // toward zero. A line whose credit reaches zero is
                                            // removed, which also stops the later passes in
                                            // GetAutoAdjustment once none are left.
                                            OverPaidOrderLines.Remove(fromLineIndex);
                                        }
                                        else
                                        {
                                            OverPaidOrderLines[fromLineIndex] = Convert.ToDecimal(OverPaidOrderLines[fromLineIndex]) + underPaidAmountTransferred;
                                        }

                                        #endregion

                                        underPaidAmountTransferred = 0;

                                        #endregion
                                    }
                                }
                            }
                            #endregion
                        }


                    }

                }
               #endregion

            }
#endregion

           
           
        }

        /// <summary>
        /// Collects the distinct receipts behind a line's posted transactions whose type code is
        /// "1", "2" or "3" and that have a receipt number. Each receipt number appears once, taken
        /// from the first matching transaction's ReceiptInfo.
        /// </summary>
        public virtual Milerel.API.Generated.AccountingInfo.ARReceipts GetReceiptsForAutoAdjust(OrderDetail detailLine)
        {

            Milerel.API.Generated.AccountingInfo.ARReceipts arReceipts = (Milerel.API.Generated.AccountingInfo.ARReceipts)Global.GetCollection(detailLine.BusinessContext, TIMSS.Enumerations.NamespaceEnum.AccountingInfo, "ARReceipts");

            foreach (Milerel.API.Generated.AccountingInfo.ARTransaction ARTxn in detailLine.OrderLineTransactions.Expand())
            {
                if (detailLine.OrderLineNumber == ARTxn.OrderLineNumber &&
                (TIMSS.Common.Utilities.StringsEqual(ARTxn.TransactionTypeCode, "1") || TIMSS.Common.Utilities.StringsEqual(ARTxn.TransactionTypeCode, "2") || TIMSS.Common.Utilities.StringsEqual(ARTxn.TransactionTypeCode, "3")) &&
                ARTxn.PostedFlag && ARTxn.ReceiptNumber > 0)
                {
                    // The empty-collection branch only avoids calling Find on an empty list; both
                    // branches keep receipt numbers unique.
                    if (arReceipts.Count > 0)
                    {
                        if (arReceipts.Find(x => x.ReceiptNumber == ARTxn.ReceiptNumber) == null)
                        {
                            arReceipts.Add(ARTxn.ReceiptInfo);
                        }
                    }
                    else
                    {
                        arReceipts.Add(ARTxn.ReceiptInfo);
                    }

                }
            }

            return arReceipts;
        }

        #region ISupportWorkflow members

        public virtual bool IsTransferringOrder { get; set; }
        public virtual bool PostSaveTransctionRequired { get; set; }

        public virtual string RenewalTransferOrderNo { get; set; }
        public virtual DateTime RenewalTransferDate { get; set; }

        /// <summary>
        /// Loaded once by FillPostSaveCollection and shared by the delete, receipt-transfer and
        /// cancel steps. ExecutePostTransferOperations saves it.
        /// </summary>
        protected OrderMasters PostSaveCollection { get; set; }

        /// <summary>
        /// Keys have the form "x:receiptNumber:amount" and values
        /// "fromOrder-fromLine:toOrder-toLine", as parsed by AddReceiptTransferRequestOnTransfer.
        /// </summary>
        public virtual SortedList ReceiptsToTransfer { get; set; }

        /// <summary>
        /// Keys name the step (DELETE, RENEW, RECEIPTTRANSFER, CANCEL), and values are
        /// "orderNo:lineNo". Being a SortedList, it holds each step at most once.
        /// </summary>
        public virtual SortedList PostSaveRequestList { get; set; }

        public virtual bool ReceiptTransferRequired { get; set; }

        /// <summary>
        /// Runs the steps queued in PostSaveRequestList and returns false as soon as one fails.
        /// Steps already done are not undone, and PostSaveCollection is then left unsaved.
        /// </summary>
        public virtual bool ExecutePostTransferOperations()
        {
            string[] oInfo = null;
            string strOrderNo;
            int orderLineNo;
            string sKey;
            bool bRenewed = false;
            bool bDeleted = false;
            OrderMaster tranferToOrder = null;

            if (PostSaveRequestList.Count > 0)
            {
                for (int i = 0; i <= PostSaveRequestList.Count - 1; i++)
                {
                    sKey = PostSaveRequestList.GetKey(i).ToString();
                    // Every value, including the RENEW one, must split on ':' into an order number
                    // and an integer line number, or Convert.ToInt32 throws.
                    oInfo = (PostSaveRequestList.GetByIndex(i).ToString()).Split(':');
                    strOrderNo = oInfo[0];
                    orderLineNo = Convert.ToInt32(oInfo[1]);

                    if (sKey == "DELETE")
                    {
                        if (!PostSaveDeleteOrderLine(strOrderNo, orderLineNo))
                            return false;
                        bDeleted = true;
                    }

                    // Without a renewal order number, the method stops here once
                    // PostSaveCollection has been loaded. It saves only if a delete happened and
                    // returns true without visiting the remaining entries.
                    if (string.IsNullOrEmpty(RenewalTransferOrderNo) && PostSaveCollection != null)
                    {
                        if (bDeleted)
                        {
                            if (!PostSaveCollection.Save())
                                return false;
                        }
                        return true;
                    }

                    // The RENEW entry is read directly, so the renewal runs before the first
                    // RECEIPTTRANSFER or CANCEL entry is handled, wherever RENEW sits in the list.
                    // It runs at most once.
                    if (!bRenewed && PostSaveRequestList.ContainsKey("RENEW"))
                    {
                        string[] renewInfo = PostSaveRequestList["RENEW"].ToString().Split(':');
                        tranferToOrder = PostSaveRenewOperations(renewInfo[0], Convert.ToInt32(renewInfo[1]));
                        if (tranferToOrder == null)
                            return false;
                        bRenewed = true;
                    }

                    // Receipt transfers and cancellations need the renewed order, so they are only
                    // done after a successful renewal.
                    if (bRenewed)
                    {
                        if (sKey == "RECEIPTTRANSFER")
                        {
                            if (!PostSaveReceiptTransfers(tranferToOrder, strOrderNo, orderLineNo))
                                return false;
                        }

                        if (sKey == "CANCEL")
                        {
                            if (!PostSaveOriginalOrderCancellation(strOrderNo, orderLineNo))
                                return false;
                        }
                    }
                }
            }

            // Saves deletions, receipt transfers and cancellations together when the loop finishes
            // without an early return.
            if (PostSaveCollection != null)
            {
                if (!PostSaveCollection.Save())
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Cancels the given line of the loaded order from its CycleBeginDate. The cancellation
        /// defaults to write-off, carries reason "CNCL" and recognition "NONE", and its
        /// transactions are generated at once; the result's Success flag is returned.
        /// </summary>
        protected virtual bool PostSaveOriginalOrderCancellation(string orderNo, int orderLineNo)
        {
            // Once PostSaveCollection is set, orderNo is not used to reload it, so every post-save
            // step works on the order loaded first.
            if (!FillPostSaveCollection(orderNo))
                return false;

            OrderMaster transferFromOrder = (OrderMaster)PostSaveCollection[0];
            OrderDetail recycledDetailLine = (OrderDetail)transferFromOrder.Details.Expand().Find(x => x.OrderLineNumber == orderLineNo);

            CancellationHelper helper = Global.GetHelperObject <CancellationHelper>(TIMSS.Enumerations.NamespaceEnum.OrderInfo, "CancellationHelper");
            CancellationProcessResult cpr = helper.CreateCancellation(transferFromOrder, null, orderLineNo, recycledDetailLine.CycleBeginDate, false, false, false);
            CancellationDTO cDTO = cpr.CancellationValue;
            cDTO.DefaultWriteOffFlag = true;
            CancellationDetailDTO cdDTO = cpr.CancellationValue.CancellationDetails.Find(x => x.OrderLineNumber == orderLineNo);
            cdDTO.IsSelectedForCancellation = true;

            cdDTO.RequestedReasonCode = "CNCL";
            cdDTO.RequestedRecognitionCode = "NONE";
            // GenerateCancellationTransactions replaces cpr, so the returned flag reflects
            // transaction generation rather than CreateCancellation.
            cpr = helper.GenerateCancellationTransactions(cpr.CancellationValue, transferFromOrder);

            return cpr.Success;
        }

        /// <summary>
        /// Moves the credit of the old line onto the first line of the renewed order, then copies
        /// the old line's status onto it. The amount passed is the negated balance, for example
        /// balance -40 gives 40. alwaysTransfer is true, so the target balance does not cap the
        /// amount.
        /// </summary>
        protected virtual bool PostSaveReceiptTransfers(OrderMaster TranferToOrder, string orderNo, int orderLineNo)
        {
            if (!FillPostSaveCollection(orderNo))
                return false;

            OrderDetail targetDetailLine = (OrderDetail)TranferToOrder.Details[0];
            OrderDetail recycledDetailLine = (OrderDetail)PostSaveCollection[0].Details.Find(x => x.OrderLineNumber == orderLineNo && x.OrderNumber == orderNo);

            CalculateAndTransferReceipts(recycledDetailLine, targetDetailLine, -recycledDetailLine.LineBalanceAmount, targetDetailLine.LineBalanceAmount, true);

            if (targetDetailLine.LineStatusCode != recycledDetailLine.LineStatusCode)
            {
                targetDetailLine.LineStatusCode = recycledDetailLine.LineStatusCode;
            }

            return true;
        }

        /// <summary>
        /// Loads the order fresh and renews the given line as of RenewalTransferDate. Returns null
        /// when the order is not found, which makes ExecutePostTransferOperations fail.
        /// </summary>
        protected virtual OrderMaster PostSaveRenewOperations(string orderNo, int orderLineNo)
        {
            OrderMasters tempOrderMasters = (OrderMasters)Global.GetCollection(BusinessContext, TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderMasters");
            tempOrderMasters.Fill(orderNo);
            OrderMaster tranferToOrder = null;

            if (tempOrderMasters.Expand().Count > 0)
            {
                OrderMaster originalOrder = (OrderMaster)tempOrderMasters[0];
                OrderDetail recycledDetailLine = (OrderDetail)originalOrder.Details.Expand().Find(x => x.OrderLineNumber == orderLineNo);
                tranferToOrder = (OrderMaster)originalOrder.Renew(recycledDetailLine.OrderLineNumber, RenewalTransferDate);
            }

            return tranferToOrder;
        }

        /// <summary>
        /// Deletes the line. When it was the only line, the order is also taken out of
        /// PostSaveCollection; the count is read before the delete.
        /// </summary>
        protected virtual bool PostSaveDeleteOrderLine(string orderNo, int orderLineNo)
        {
            if (!FillPostSaveCollection(orderNo))
                return false;

            OrderDetail recycledDetailLine;
            OrderMaster originalOrder = (OrderMaster)PostSaveCollection[0];
            recycledDetailLine = (OrderDetail)originalOrder.Details.Expand().Find(x => x.OrderLineNumber == orderLineNo);

            if (PostSaveCollection[0].Details.Count > 1)
            {
                originalOrder.Delete(orderLineNo);
            }
            else
            {
                originalOrder.Delete(orderLineNo);
                PostSaveCollection.Remove(originalOrder);
            }

            return true;
        }

        #region Utility Functions

        /// <summary>
        /// Fills PostSaveCollection only when it is still null. Returns false when no order
        /// matches, leaving the collection null so that a later call tries again.
        /// </summary>
        private bool FillPostSaveCollection(string orderNo)
        {
            if (PostSaveCollection == null)
            {
                OrderMasters posSaveTranferFromOrders = (OrderMasters)Global.GetCollection(BusinessContext, TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderMasters");
                posSaveTranferFromOrders.Fill(orderNo);

                if (posSaveTranferFromOrders.Expand().Count == 0)
                {
                    return false;
                }

                PostSaveCollection = posSaveTranferFromOrders;
            }
            return true;
        }

        /// <summary>
        /// Moves up to amountLeftToTransfer from the source line's posted receipts to the target
        /// line, newest receipt number first, and returns the total moved. leftBalance caps each
        /// move unless alwaysTransfer is set. Example: amount 80 with receipts paying 50 and then
        /// 40, and leftBalance 100, moves 50 and then 30.
        /// </summary>
        private decimal CalculateAndTransferReceipts(OrderDetail transferFromDetailLine, OrderDetail transferToDetailLine, decimal amountLeftToTransfer, decimal leftBalance, bool alwaysTransfer = false)
        {

            ARReceipts receipts = null;
            SortedList sortedReceipts = new SortedList();
            decimal amountTransferredFromReceipt = 0M;
            decimal amountToTransfer = 0M;
            decimal actualAmountToTransfer = 0M;
            decimal totalLineReceiptAmount = 0M;

            receipts = GetReceiptsForTransfer(transferFromDetailLine);

            // Keying by ReceiptNumber orders the receipts; GetReceiptsForTransfer already removed
            // duplicate numbers, which SortedList.Add would reject.
            foreach (ARReceipt receipt in receipts)
            {
                sortedReceipts.Add(receipt.ReceiptNumber, receipt);
            }

            OrderDetail transferFromContext;
            ARReceipt thisReceipt;

            transferFromContext = transferFromDetailLine;
            amountToTransfer = amountLeftToTransfer;

            // With alwaysTransfer the loop runs even for a zero or negative amount.
            if (amountToTransfer > 0 | alwaysTransfer)
            {
                for (int i = sortedReceipts.Count - 1; i >= 0; i -= 1)
                {
                    thisReceipt = (ARReceipt)sortedReceipts.GetByIndex(i);
                    if (thisReceipt.PostedFlag)
                    {
                        totalLineReceiptAmount = default(decimal);
                        foreach (ARTransaction receiptTransaction in thisReceipt.Transactions)
                        {
                            if (receiptTransaction.OrderNumber == transferFromDetailLine.OrderNumber && receiptTransaction.OrderLineNumber == transferFromDetailLine.OrderLineNumber)
                            {
                                totalLineReceiptAmount += receiptTransaction.ActualAmount;
                            }
                        }

                        // Flips the sign so that receipt payments on the source line count as
                        // positive.
                        totalLineReceiptAmount = totalLineReceiptAmount * -1;
                        // When alwaysTransfer is set and the amount is negative, the whole receipt
                        // total is taken. Otherwise a total above the remaining amount is cut down
                        // to that amount.
                        if (totalLineReceiptAmount <= amountToTransfer | (alwaysTransfer && amountToTransfer < 0))
                        {
                            amountTransferredFromReceipt = totalLineReceiptAmount;
                        }
                        else
                        {
                            amountTransferredFromReceipt = amountToTransfer;
                        }

                        // Zero or negative amounts, such as a receipt that paid nothing on this
                        // line, create no transfer.
                        if (amountTransferredFromReceipt > 0)
                        {
                            #region Consider the original AR transaction before moving the the original receipt

                            if ((amountTransferredFromReceipt > leftBalance) && !alwaysTransfer)
                            {
                                amountTransferredFromReceipt = leftBalance;
                            }

                            // The remaining amount and leftBalance both shrink, so later receipts
                            // only cover what is still outstanding.
                            thisReceipt.CreateReceiptTransferLineLevel(transferFromContext.OrderNumber, transferFromContext.OrderLineNumber, transferToDetailLine.OrderNumber, transferToDetailLine.OrderLineNumber, amountTransferredFromReceipt);
                            actualAmountToTransfer += amountTransferredFromReceipt;
                            amountToTransfer -= amountTransferredFromReceipt;
                            leftBalance -= amountTransferredFromReceipt;

                            #endregion
                        }
                    }
                }
            }

            return actualAmountToTransfer;
        }

        /// <summary>
        /// Same selection as GetReceiptsForAutoAdjust without the transaction PostedFlag test;
        /// CalculateAndTransferReceipts checks the receipt's PostedFlag instead.
        /// </summary>
        private API.Generated.AccountingInfo.ARReceipts GetReceiptsForTransfer(OrderDetail oDetailLine)
        {

            Milerel.API.Generated.AccountingInfo.ARReceipts arReceipts = null;
            arReceipts = (ARReceipts)this.GetCollection(TIMSS.Enumerations.NamespaceEnum.AccountingInfo, "ARReceipts");

            foreach (ARTransaction ARTxn in oDetailLine.OrderLineTransactions)
            {
                if (oDetailLine.OrderLineNumber == ARTxn.OrderLineNumber &&
                (TIMSS.Common.Utilities.StringsEqual(ARTxn.TransactionTypeCode, "1") || TIMSS.Common.Utilities.StringsEqual(ARTxn.TransactionTypeCode, "2") || TIMSS.Common.Utilities.StringsEqual(ARTxn.TransactionTypeCode, "3")) && ARTxn.ReceiptNumber > 0)
                {
                    if (arReceipts.Count > 0)
                    {
                        if (arReceipts.Find(x => x.ReceiptNumber == ARTxn.ReceiptNumber) == null)
                        {
                            arReceipts.Add(ARTxn.ReceiptInfo);
                        }
                    }
                    else
                    {
                        arReceipts.Add(ARTxn.ReceiptInfo);
                    }
                }
            }
            return arReceipts;
        }

        /// <summary>
        /// Adds one receipt-transfer request per ReceiptsToTransfer entry when
        /// ReceiptTransferRequired is set. The source line is looked up in the first order of
        /// Container and the target line in this order.
        /// </summary>
        protected virtual void AddReceiptTransferRequestOnTransfer(ref RequestSet oRequestSet)
        {
            int fromOrderLineNo;
            string strFromOrderNo;
            int toOrderLineNo;
            string strToOrderNo;
            OrderDetail oToDetailLine = null;
            OrderDetail oFromDetailLine = null;
            OrderMaster target;
            string[] fromTransferData = null;
            string[] toTransferData = null;
            string[] transferDetails = null;
            string[] transferKey = null;
            string receiptNumber;
            decimal actualAmount = 0;

            target = (OrderMaster)Container[0];

            if (ReceiptTransferRequired)
            {
                for (int i = 0; i <= ReceiptsToTransfer.Count - 1; i++)
                {

                    // The key is split on ':': the second part is the receipt number and the third
                    // part the amount; the first part is not used.
                    transferKey = ReceiptsToTransfer.GetKey(i).ToString().Split(':');

                    // The value is split on ':' and then on '-', so order numbers must contain
                    // neither character.
                    fromTransferData = (ReceiptsToTransfer.GetByIndex(i).ToString()).Split(':');

                    transferDetails = fromTransferData[0].Split('-');
                    toTransferData = fromTransferData[1].Split('-');
                    strFromOrderNo = transferDetails[0].ToString();
                    fromOrderLineNo = Convert.ToInt32(transferDetails[1]);
                    strToOrderNo = toTransferData[0].ToString();
                    toOrderLineNo = Convert.ToInt32(toTransferData[1]);

                    receiptNumber = transferKey[1].ToString();
                    actualAmount = Convert.ToDecimal(transferKey[2]);
                    // A line that is not found stays null and is passed on to
                    // GetCommandForReceiptTransfer, which reads its fields.
                    oFromDetailLine = (OrderDetail)target.Details.Find(x => x.OrderLineNumber == fromOrderLineNo && x.OrderNumber == strFromOrderNo);
                    oToDetailLine = (OrderDetail)this.Details.Find(x => x.OrderLineNumber == toOrderLineNo && x.OrderNumber == strToOrderNo);

                    oRequestSet.Add(GetCommandForReceiptTransfer(receiptNumber, oFromDetailLine, oToDetailLine, actualAmount));
                }
            }

        }

        /// <summary>
        /// Builds an execute statement for usp_TransferReceipt with positional arguments, so the
        /// append order must match the procedure's parameter list. String values go through
        /// QuoteString and the amount through InvariantDecimal, so the decimal separator does not
        /// depend on the current culture.
        /// </summary>
        protected virtual Milerel.DataAccess.SimpleRequest GetCommandForReceiptTransfer(string receiptNumber, OrderDetail oFromDetailLine, OrderDetail oToDetailLine, decimal ActualAmountToTransfer)
        {
            Milerel.DataAccess.SimpleRequest oRequest = null;


            System.Text.StringBuilder sbSQLString = new System.Text.StringBuilder();
            string parameterDelimiter = ",";

            // Argument order: receipt number, the literal "ORDER", source order, line and
            // currency, target order, line and currency, then the amount and the target's ship-to
            // customer ids.
            sbSQLString.Append("usp_TransferReceipt ");
            sbSQLString.Append(TIMSS.Common.Functions.QuoteString(receiptNumber));

            sbSQLString.Append(parameterDelimiter);
            sbSQLString.Append(TIMSS.Common.Functions.QuoteString("ORDER"));
            sbSQLString.Append(parameterDelimiter);
            sbSQLString.Append(TIMSS.Common.Functions.QuoteString(oFromDetailLine.OrderNumber));
            sbSQLString.Append(parameterDelimiter);
            sbSQLString.Append(oFromDetailLine.OrderLineNumber.ToString());
            sbSQLString.Append(parameterDelimiter);
            sbSQLString.Append(TIMSS.Common.Functions.QuoteString(oFromDetailLine.CurrencyCode));

            sbSQLString.Append(parameterDelimiter);
            sbSQLString.Append(TIMSS.Common.Functions.QuoteString(oToDetailLine.OrderNumber));
            sbSQLString.Append(parameterDelimiter);
            sbSQLString.Append(oToDetailLine.OrderLineNumber.ToString());
            sbSQLString.Append(parameterDelimiter);
            sbSQLString.Append(TIMSS.Common.Functions.QuoteString(oToDetailLine.CurrencyCode));
            sbSQLString.Append(parameterDelimiter);
            sbSQLString.Append(TIMSS.Common.Functions.InvariantDecimal(ActualAmountToTransfer));

            sbSQLString.Append(parameterDelimiter);
            sbSQLString.Append(TIMSS.Common.Functions.QuoteString(oToDetailLine.ShipMasterCustomerId));
            sbSQLString.Append(parameterDelimiter);
            sbSQLString.Append(oToDetailLine.ShipSubCustomerId.ToString());

            //p_AddModOperatorAlias,p_SourceApplicationTypeCode

            sbSQLString.Append(parameterDelimiter);
            sbSQLString.Append(TIMSS.Common.Functions.QuoteString(this.AddModOperatorAlias.ToUpper()));
            sbSQLString.Append(parameterDelimiter);
            sbSQLString.Append(TIMSS.Common.Functions.QuoteString("ORDERTRANSFER"));

            //p_BatchId Call Financial Batch
            sbSQLString.Append(parameterDelimiter);
            // Uses the business context's financial batch id when one exists, and otherwise passes
            // a quoted empty string.
            if (Global.FinancialBatches.Exists(this.BusinessContext))
            {
                sbSQLString.Append(TIMSS.Common.Functions.QuoteString(Global.FinancialBatches[this.BusinessContext].BatchId));
            }
            else
            {
                sbSQLString.Append(TIMSS.Common.Functions.QuoteString(string.Empty));
            }
            //p_LockProfileFlag
            sbSQLString.Append(parameterDelimiter);
            // The lock-profile flag is always passed as 0.
            sbSQLString.Append(0.ToString());

            // Only the request is built here; it runs when the caller's RequestSet is executed.
            oRequest = new SimpleRequest("Transfer Receipt", sbSQLString.ToString());

            return oRequest;
        }

        #endregion

        #endregion


    }
}
