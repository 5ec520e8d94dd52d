/*
 * Finishes an order-line transfer: Save locates the line being transferred off on the first order
 * in TransferredMasterCollectionToSave and the new parent line on the target order, validates
 * them, runs the pre-save adjustments and then saves the whole collection. Save fills the private
 * detail fields and the IsNewProduct and IsNewShipCustomer flags, and every private step reads
 * them, so none of those steps works before Save has set them. The pre-save steps restatus
 * component lines, cancel some transferred-off lines, recompute deferred earned transactions, copy
 * membership associates, reverse write-offs, queue receipt transfers on the target order and queue
 * renewal requests for after the save. FractionOfService is computed once per instance and cached,
 * and both the write-off reversal amounts and the decision to transfer receipts depend on it.
 */
using System;
using System.Data;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using TIMSS;
using TIMSS.Common;

using DataAccess = Milerel.DataAccess;


using Milerel.API.Core;
using Milerel.API.Core.Validation;

using Milerel.API.Base;

using Milerel.API.Generated ;
using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Generated.CertificationInfo;
using Milerel.API.Generated.MembershipInfo;
using Milerel.API.Generated.OrderInfo;
namespace Milerel.API.Base.OrderInfo{
	/// <summary>
	/// Save reads Success, TransferredMasterCollectionToSave, TransferProcessDTO, HelperContext,
	/// Context and UseOrderTransactionDate, so these must be set before it is called. Everything
	/// else is derived inside Save. Serializable marks the instance for .NET serialization of its
	/// fields.
	/// </summary>
	[Serializable()]
	public class TransferProcessResult 
	{
		public TransferProcessResult() : base()
		{
		}

        
		#region Public Properties

        /// <summary>
        /// Gate for Save: when false, Save returns false at once and resolves, validates and saves
        /// nothing.
        /// </summary>
        public bool Success { get; set; }

        /// <summary>
        /// Save overwrites this with the first entry of HelperContext.OriginalOrderMasters, so a
        /// value assigned beforehand is not kept. Later steps read its order number, pre-transfer
        /// details, transactions and currency from here.
        /// </summary>
        public OrderMaster SourceOrderMaster { get; set; }

        /// <summary>
        /// Index 0 is the working copy of the source order. Index 1 is the target order when the
        /// target is a different order. Save persists both together through one Save call on the
        /// collection.
        /// </summary>
        public OrderMasters TransferredMasterCollectionToSave { get; set; }
	    /// <summary>
	    /// Supplies the source line, the new parent line, the target order, the transfer date, the
	    /// renewal option and the updated price that the steps below compare against.
	    /// </summary>
	    public TransferDTO TransferProcessDTO { get; set; }
	    /// <summary>
	    /// Used for the cached organization unit data, the financial batch lookup and the creation
	    /// of the receipt collection.
	    /// </summary>
	    public Milerel.API.Core.BusinessContext Context { get; set; }

	    public string ErrorMessage { get; set; }
		
		// external factor
        public bool UseOrderTransactionDate { get; set; }
        /// <summary>
        /// Supplies the pre-transfer order masters and computes the service fraction from the old,
        /// requested and new lines.
        /// </summary>
        public TransferHelper HelperContext { get; set; }

        /// <summary>
        /// Private. Save sets it from the collection, and it then receives the receipt transfer
        /// list, the renewal requests and the transferring flag. Its validation issues are checked
        /// before any change is made.
        /// </summary>
        OrderMaster TargetOrderMaster { get; set; }
        #endregion Public Properties

        #region Public Methods

        /// <summary>
        /// Save chooses the target by comparing the DTO's target order number with the source order
        /// number. When they are equal, index 0 serves as both source and target. Otherwise index 1
        /// is the target. It then resolves the lines, validates them, flags both orders as
        /// transferring and runs the pre-save work before saving. It returns false when Success is
        /// false, when the collection is null, when validation fails or when a pre-save step
        /// aborts.
        /// </summary>
        public bool Save()
        {
            if (Success == false)
            {
                return false;
            }

            bool returnStatus = false;

            // With no collection, nothing is resolved and the initial false is returned.
            if (TransferredMasterCollectionToSave != null)
            {
                // The pre-transfer copy of the source order. OriginalOrderDetail, the renewal
                // lookup, write-off reversals and currency rounding all come from it, not from the
                // working copy at index 0.
                SourceOrderMaster = HelperContext.OriginalOrderMasters[0] as OrderMaster;

                // Example: a source order 100 whose DTO target is also 100 selects index 0, while
                // a DTO target of 200 selects index 1.
                TargetOrderMaster = TransferProcessDTO.TargetOrderMaster.OrderNumber == SourceOrderMaster.OrderNumber
                    ? (OrderMaster)TransferredMasterCollectionToSave[0]
                    : (OrderMaster)TransferredMasterCollectionToSave[1];

                // Expand() searches the whole detail tree, so the new parent line is found even
                // when it is nested under another line.
                TransferredNewOrderDetail =
                    (OrderDetail)
                    TargetOrderMaster.Details.Expand()
                        .Find(x => x.OrderLineNumber == TransferProcessDTO.NewParentOrderLine);
                // The new parent line together with every line whose related number points at it.
                // Receipt transfer, associate copying and the direct price check all walk this
                // list.
                TransferredNewOrderDetails =
                    TargetOrderMaster.Details.FindAll(
                        x =>
                            x.RelatedLineNumber == TransferProcessDTO.NewParentOrderLine ||
                            x.OrderLineNumber == TransferProcessDTO.NewParentOrderLine).Cast<OrderDetail>().ToList();

                // Taken from the working copy at index 0 rather than from SourceOrderMaster, so it
                // carries the changes made during the transfer.
                TransferRequestedDetail =
                    (OrderDetail)TransferredMasterCollectionToSave[0].Details.Expand().Find(
                        x => x.OrderLineNumber == TransferProcessDTO.SourceOrderLine);

                if (TransferRequestedDetail.OrderLineNumber == TransferRequestedDetail.RelatedLineNumber)
                {
                    TransferRequestedDetails =
                        TransferredMasterCollectionToSave[0].Details.FindAll(
                            x => x.RelatedLineNumber == TransferProcessDTO.SourceOrderLine).Cast<OrderDetail>().ToList();
                }
                else
                {
                    // For a component line, this gathers its existing (not newly added) siblings
                    // under the same head, excluding the head itself, plus any lines related to
                    // the source line number.
                    TransferRequestedDetails =
                    TransferredMasterCollectionToSave[0].Details.FindAll(
                        x =>
                            (x.RelatedLineNumber == TransferRequestedDetail.RelatedLineNumber &&
                             !x.IsNewObjectFlag && x.RelatedLineNumber != x.OrderLineNumber) ||
                            x.RelatedLineNumber == TransferProcessDTO.SourceOrderLine).Cast<OrderDetail>().ToList();
                }

                // Both flags compare the old line with the new parent line. They decide later
                // whether every target line may receive receipts, whether RENEW is queued and
                // whether the MTG hotel step runs.
                IsNewShipCustomer = TransferRequestedDetail.ShipMasterCustomerId != TransferredNewOrderDetail.ShipMasterCustomerId;
                IsNewProduct = TransferRequestedDetail.ProductId != TransferredNewOrderDetail.ProductId;

                // The source line as it stood before the transfer. It is passed to the
                // service-fraction helper alongside the working copy and the new line.
                OriginalOrderDetail =
                (OrderDetail)
                    SourceOrderMaster.Details.Expand().Find(
                        x => x.OrderLineNumber == TransferProcessDTO.SourceOrderLine);

                // Validation runs before any order is flagged or changed, so a refusal leaves both
                // orders untouched.
                if (IsTransferOrdersValid())
                {
                    // When source and target are the same order, these two assignments set the
                    // flag on the same object.
                    TargetOrderMaster.IsTransferringOrder = true;

                    var sourceOrder = (OrderMaster)TransferredMasterCollectionToSave[0];
                    sourceOrder.IsTransferringOrder = true;

                    if (DoPreSaveProcess())
                    {
                        // Reached only when validation and every pre-save step pass. The
                        // collection's save result becomes the result of Save.
                        returnStatus = TransferredMasterCollectionToSave.Save();
                    }
                }
            }

            return returnStatus;
        }
		
		#endregion Public Methods

		#region Private Methods

        /// <summary>
        /// Makes sure orders are valid before saving
        /// </summary>
        private bool IsTransferOrdersValid()
        {
            // Starts true and is cleared only by an uncleared EFT680 receipt.
            bool isValid = true;
            // Returns true when a newly added line still needs a direct price and the DTO carries
            // none, and the transfer is then refused before any receipt is read. As a side effect
            // it may change that new line's status.
            bool isDirectPriceUpdateFlagValid = CheckDirectPriceUpdates();
            ARReceipts tempARReceipts = null;
            bool hasEFT680ReceiptNotClearedFlag = false;

            if (isDirectPriceUpdateFlagValid)
                return false;

            foreach (OrderDetail detailLine in TransferRequestedDetails)
            {
                // A fresh receipt collection for each transferred-off line. A single receipt from
                // any of these lines can block the transfer.
                tempARReceipts = GetReceiptsForTransfer(detailLine);

                foreach (ARReceipt ARReceiptInfo in tempARReceipts)
                {
                    // The clearing date is the receipt's added date plus the wait days read from
                    // the cached organization unit data. Example: a receipt added on day 1 with 10
                    // wait days clears on day 11.
                    DateTime eftReceiptClearedDate = ARReceiptInfo.AddedOn.Date.AddDays(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganizationUnit.GetCachedData(Context, Context.OrgId, Context.OrgUnitId).EFT681ResultWaitDays);
                    // Only receipts whose Application is EFT680 count, and they block while
                    // today's server date is still before the clearing date, so in the example a
                    // check on day 5 blocks.
                    hasEFT680ReceiptNotClearedFlag = ARReceiptInfo.Application == "EFT680" && Global.App.ServerDateTime.Date < eftReceiptClearedDate;

                    // Should not allow the Transffer Order operation to continue if Receipt Cleared Date is having future date.
                    if (hasEFT680ReceiptNotClearedFlag)
                    {
                        isValid = false;
                        // The break leaves only the inner loop. The outer loop still visits the
                        // other lines, but isValid can no longer become true again.
                        break;
                    }
                }
            }

            return isValid;
        }   

        /// <summary>
        /// Runs the pre-save steps of the transfer
        /// </summary>
        /// <returns>Boolean</returns>
        private bool DoPreSaveProcess()
        {
            bool returnStatus = false;

            //do not allow to save if the Location Sensitive Membership Discount's message is not agreed
            bool hasRejectedLocationSensitiveMbrDiscountMessage = TargetOrderMaster.ValidationIssues.Cast<IssueBase>().Where(i =>
                ((i.UniqueIssueKey == "GRADE_YES_NO_ISSUE" || i.UniqueIssueKey == "AGE_GENDER_YES_NO_ISSUE") && i.Responded && i.Response.StandardResponseValue == StandardResponseEnum.No)
                ).Any();
            // A GRADE or AGE_GENDER yes/no issue on the target order that was answered No stops
            // the transfer before any line or transaction is touched.
            if (hasRejectedLocationSensitiveMbrDiscountMessage)
            {
                return false;
            }

            // Set Transaction Context
            ARTransactions sourceOrderTransactions = SourceOrderMaster.Transactions;

            HandleRequiredAndPreReqProducts();

            // Change Component Item Line Statuses To Parent Line Status
            if (TargetOrderMaster.OrderNumber == SourceOrderMaster.OrderNumber)
            {
                // Within one order, the old line number and the new parent line number are both
                // handled on the same master in a single pass.
                ChangeComponentLineStatusOnTransfer(TargetOrderMaster, TransferProcessDTO.SourceOrderLine, TransferProcessDTO.NewParentOrderLine, TransferProcessDTO.TransferDate);
            }
            else
            {
                // Across orders, the source master is processed with only the old line number and
                // the target master with only the new parent line. 0 is passed for the line number
                // that does not apply to that master.
                ChangeComponentLineStatusOnTransfer((OrderMaster)TransferredMasterCollectionToSave[0], TransferProcessDTO.SourceOrderLine, 0, TransferProcessDTO.TransferDate);
                ChangeComponentLineStatusOnTransfer((OrderMaster)TransferredMasterCollectionToSave[1], 0, TransferProcessDTO.NewParentOrderLine, TransferProcessDTO.TransferDate);
            }

            // We need to set these two fields to null to make sure an ADV001 transaction is not created due to these two fields not being null
            TargetOrderMaster.SetNull("AdvertisingAgencyMasterCustomerId");
            TargetOrderMaster.SetNull("AdvertisingContractId");

            // Cancel Items Being Transferred Off
            if (!CancelTransferredLines())
            {
                // A failed cancellation aborts here, before deferred transactions, associates,
                // write-offs or receipts are changed.
                return false;
            }
            
            // Update Deferred Transactions
            UpdateDeferredTransactions();

            // Copy Associates
            CopyAssociates();

            // Do certification checks
            if (!CheckCertification(TargetOrderMaster))
            {
                return false;
            }

            // Place the transaction application string in the global placeholder
            Global.GlobalPlaceholder.Store("PaymentApplication", "ORD001J");
            // All type 5 and J transactions of the transferred-off lines. The result is null when
            // there are none, which is why it is checked.
            List<ARTransaction> oWriteOffTxn = ProrateWriteOffTxns();

            if (oWriteOffTxn != null)
            {
                foreach (ARTransaction transaction in oWriteOffTxn)
                {
                    // Each write-off gets a reversing transaction added to the source order's
                    // transaction collection, scaled by FractionOfService and rounded in the
                    // source's base currency.
                    CreateReverseWriteoff(transaction, SourceOrderMaster.BaseCurrency, SourceOrderMaster.InvoiceCurrencyPrecision, SourceOrderMaster.Transactions);
                }
            }

            // Create Receipt Transfer
            if (FractionOfService < 1)
            {
                // Receipts are queued only when FractionOfService is below 1. MTG lines and
                // single-day cycles always get a fraction of 0, so they always qualify.
                CreateReceiptTransfer();
            }

            // Create Renewals And Refunds
            if (TransferRequestedDetail.Subsystem == "MBR" || TransferRequestedDetail.Subsystem == "SUB")
            {
                // CreateRefunds
                BuildPostSaveRequests();
            }

            // This step runs only for MTG lines whose product or ship customer changed.
            if (TransferRequestedDetail.Subsystem == "MTG" && (IsNewProduct || IsNewShipCustomer))
            {
                //cancel the hotel reservation
                CancellHotelRoomReservation();
            }

            returnStatus = true;

            return returnStatus;
        }

        /// <summary>
        /// Attaches the requests only when there is at least one, so an empty result leaves the
        /// target's post-save flag and list as they were.
        /// </summary>
        private void BuildPostSaveRequests()
        {
            SortedList postSaveRequests = GetPostSaveRequests(SourceOrderMaster.BusinessContext, SourceOrderMaster.OrderNumber);

            if (postSaveRequests.Count > 0)
            {
                TargetOrderMaster.PostSaveTransctionRequired = true;
                TargetOrderMaster.PostSaveRequestList = postSaveRequests;
            }
        }

        /// <summary>
        /// Get all child orders
        /// </summary>
        /// <param name="orderNo">Order No</param>
        /// <returns>Sorted List</returns>
        private SortedList GetPostSaveRequests(BusinessContext businessContext, string orderNo)
        {
            bool hasPayments = false;
            DataAccess.SimpleRequest dbReq = null;
            DataSet customerDataSet = null;
            SortedList postSaveRequests = new SortedList();
            string originalOrderNo = string.Empty;
            int originalLineNo = 0;
            string orderStatusCode = string.Empty;

            dbReq = new DataAccess.SimpleRequest();
            StringBuilder sqlText = new StringBuilder();

            //Get all renewed orders of the source order
            sqlText.AppendFormat("SELECT ORDER_NO,ORDER_LINE_NO, ORIGINAL_ORDER_NO,ORIGINAL_ORDER_LINE_NO,LINE_STATUS_CODE FROM ORDER_DETAIL " +
                " WHERE ORIGINAL_ORDER_NO={0} ", TIMSS.Common.Functions.QuoteString(SourceOrderMaster.OrderNumber));
           
            // Selects every ORDER_DETAIL row whose ORIGINAL_ORDER_NO is the source order, which
            // are the lines created from it. The order number is embedded through QuoteString.
            dbReq = new DataAccess.SimpleRequest("RenewedOrders", sqlText.ToString());
            customerDataSet = OrderCommon.ReturnDataTableQuery(businessContext, dbReq);
            
            // A missing table or an empty result yields an empty list.
            if (customerDataSet != null && customerDataSet.Tables.Count > 0 && customerDataSet.Tables[0].Rows.Count > 0)
            {
                foreach (DataRow oRow in customerDataSet.Tables[0].Rows)
                {
                    // originalOrderNo and originalLineNo take the row's own ORDER_NO and
                    // ORDER_LINE_NO, the renewed line that the requests point at.
                    // ORIGINAL_ORDER_NO and ORIGINAL_ORDER_LINE_NO serve only to match the source
                    // line below.
                    originalOrderNo = Common.GetNullAsEmptyString(oRow["ORDER_NO"]);
                    originalLineNo = Common.GetNullAsZero(oRow["ORDER_LINE_NO"]);
                    orderStatusCode = oRow["LINE_STATUS_CODE"].ToString();
                    // Only the renewal of the requested line is handled; the renewals of its
                    // related lines go with it, and each request type is queued once. The order
                    // number is matched without regard to case.
                    OrderDetail oRenewalSource = (OrderDetail)TransferRequestedDetails.Find(x => x.OrderLineNumber == TransferRequestedDetail.OrderLineNumber && x.OrderNumber.Equals(Common.GetNullAsEmptyString(oRow["ORIGINAL_ORDER_NO"]), StringComparison.InvariantCultureIgnoreCase) && x.OrderLineNumber == Common.GetNullAsZero(oRow["ORIGINAL_ORDER_LINE_NO"]));

                    if (oRenewalSource != null)
                    {
                        // Payments are checked on the renewed line, not on the line being
                        // transferred.
                        hasPayments = PaymentsExist(oRenewalSource.BusinessContext, originalOrderNo, originalLineNo);

                        // A renewed line in status P with no payments is queued for deletion. The
                        // & evaluates both operands, and both are already computed here.
                        if (orderStatusCode == "P" & !hasPayments)
                        {
                            // Each request type is a SortedList key and can be added once.
                            postSaveRequests.Add("DELETE", originalOrderNo + ":" + originalLineNo);
                        }

                        // The pre-transfer copy of the requested line. Only its cycle end date is
                        // compared below.
                        OrderDetail oSourceOrderDetail = SourceOrderMaster.Details.Find(x => x.OrderLineNumber == TransferRequestedDetail.OrderLineNumber) as OrderDetail;
                        // RENEW is queued when the DTO asks for it and either the product and unit
                        // count are both unchanged, or the new line's cycle ends on the same date
                        // as the old one.
                        if (TransferProcessDTO.AddNewProductToRenewedOrder && (!(IsNewProduct || TransferRequestedDetail.RateCodeItem.NumberOfUnits != TransferredNewOrderDetail.RateCodeItem.NumberOfUnits) || TransferredNewOrderDetail.CycleEndDate == oSourceOrderDetail.CycleEndDate))
                        {                           
                            // The target order records which renewed order it replaces and the
                            // date from which the new line's cycle begins.
                            TargetOrderMaster.RenewalTransferOrderNo = originalOrderNo;
                            TargetOrderMaster.RenewalTransferDate = TransferredNewOrderDetail.CycleBeginDate;

                            postSaveRequests.Add("RENEW", TransferredNewOrderDetail.OrderNumber + ":" + TransferredNewOrderDetail.OrderLineNumber);
                            // A renewed line in status A, or any renewed line that has payments,
                            // also gets its receipts queued for transfer and, unless its status is
                            // C, a cancellation.
                            if (orderStatusCode == "A" | hasPayments)
                            {
                                postSaveRequests.Add("RECEIPTTRANSFER", originalOrderNo + ":" + originalLineNo);
                                if (orderStatusCode != "C")
                                {
                                    postSaveRequests.Add("CANCEL", originalOrderNo + ":" + originalLineNo);
                                }
                            }                            
                        }
                    }
                }
            }

            dbReq = null;

            return postSaveRequests;
        }

        /// <summary>
        /// Identifies if payment exists for the order
        /// </summary>
        /// <returns>Bool</returns>
        private bool PaymentsExist(BusinessContext businessContext, string oOrderNo, int LineNo)
        {
            DataAccess.SimpleRequest dbReq = null;
            DataSet paymentDataSet = null;

            dbReq = new DataAccess.SimpleRequest();

            StringBuilder sqlText = new StringBuilder();

            bool _tempPayments = false;

            // Do not get Reversal Payment Types 
            sqlText.AppendFormat("SELECT SUM(BASE_AMOUNT) AS PAYMENT FROM FAR_TXN " +
                " WHERE ORDER_NO={0} " +
                " AND ORDER_LINE_NO={1} AND TXN_TYPE_CODE in ('1','2','3')", TIMSS.Common.Functions.QuoteString(oOrderNo), LineNo);

            // SUM without GROUP BY returns one row even when no transaction matches, so the row
            // check passes and the sum is then read from that row.
            dbReq = new DataAccess.SimpleRequest("Payments", sqlText.ToString());
            paymentDataSet = OrderCommon.ReturnDataTableQuery(businessContext, dbReq);

            if (paymentDataSet != null && paymentDataSet.Tables.Count > 0 && paymentDataSet.Tables[0].Rows.Count > 0)
            {
                // Payments are stored as negative amounts, so only a sum below zero counts as
                // paid. A null sum, no payment at all, is read as zero.
                if (Common.GetNullDecimalAsZero(paymentDataSet.Tables[0].Rows[0]["PAYMENT"]) < 0)
                {
                    _tempPayments = true;
                }
            }

            return _tempPayments;
        }

        private void CancellHotelRoomReservation()
        {
        }

        private bool HandleRequiredAndPreReqProducts()
        {
           
            return true;
        }

        /// <summary>
        /// Calculate matching receipts in case of LCR(existing Admitted Membership member ) conversion,
        /// transfer matching receipts to new order transaction.
        /// </summary>
        private decimal CalculateAndTransferReceipts(OrderDetail transferFromDetailLine, OrderDetail transferToDetailLine, decimal amountLeftToTransfer, decimal leftBalance, bool alwaysTransfer = false)
        {
            ARReceipts ARReceiptInfos = null;
            ARReceipt ARReceiptInfo;
            // Keyed by receipt number, so the loop below visits the receipts from the highest
            // number down.
            SortedList ARReceipts = new SortedList();
            decimal amountLeft = 0;
            decimal toTransfer = 0;
            decimal amountTransferred = 0;
            decimal lineAmount = 0;
            Dictionary<string, object> macroParameters = new Dictionary<string, object>();

            ARReceiptInfos = GetReceiptsForTransfer(transferFromDetailLine);

            foreach (ARReceipt oReceipt in ARReceiptInfos)
            {
                ARReceipts.Add(oReceipt.ReceiptNumber, oReceipt);
            }

            // amountLeft is reduced as receipts are queued, while amountLeftToTransfer keeps the
            // caller's original figure.
            amountLeft = amountLeftToTransfer;

            // This runs when there is something left to move, or always in the catch-up mode used
            // by CreateReceiptTransfer's second pass. The | evaluates both operands.
            if (amountLeft > 0 | alwaysTransfer)
            {
                for (int i = ARReceipts.Count - 1; i >= 0; i--)
                {
                    ARReceiptInfo = (ARReceipt)ARReceipts.GetByIndex(i);

                    // Only posted receipts are moved. Unposted ones are skipped without reducing
                    // any total.
                    if (ARReceiptInfo.PostedFlag)
                    {
                        lineAmount = 0;

                        // Sums this receipt's transactions on the source line. Payments are
                        // negative, so the sum is negated to a positive amount paid. Example: -60
                        // and -40 give a line amount of 100.
                        foreach (ARTransaction FarTxn in ARReceiptInfo.Transactions.Expand())
                        {
                            if (FarTxn.OrderLineNumber == transferFromDetailLine.OrderLineNumber)
                            {
                                lineAmount += FarTxn.ActualAmount;
                            }
                        }

                        lineAmount = -lineAmount;

                        // The whole line amount is taken if it fits in what is left, or in
                        // catch-up mode once amountLeft has gone negative. Otherwise only what is
                        // left is taken. Example: a line amount of 100 with 70 left gives 70.
                        if (lineAmount <= amountLeft || alwaysTransfer && amountLeft < 0)
                        {
                            toTransfer = lineAmount;
                        }
                        else
                        {
                            toTransfer = amountLeft;
                        }

                        if (toTransfer > 0)
                        {
                                // Outside catch-up mode, the amount is also capped by the target
                                // line's remaining balance. Example: 70 to move with a balance of
                                // 50 moves 50.
                                if (toTransfer > leftBalance && !alwaysTransfer)
                                {
                                    // Recompute the toTransfer amount to avoid Over-deposit of Receipt amount
                                    toTransfer = leftBalance;
                                }

                            // Flags the target order and creates its request list on first use.
                            // The list then collects entries from every call made for this
                            // transfer.
                            TargetOrderMaster.ReceiptTransferRequired = true;

                            if (TargetOrderMaster.ReceiptsToTransfer == null)
                            {
                                TargetOrderMaster.ReceiptsToTransfer = new SortedList();
                            }                         

                            string key = transferFromDetailLine.OrderLineNumber + ":" + ARReceiptInfo.ReceiptNumber + ":" + toTransfer;
                            string value = transferFromDetailLine.OrderNumber + "-" + transferFromDetailLine.OrderLineNumber + ":" + transferToDetailLine.OrderNumber + "-" + transferToDetailLine.OrderLineNumber;
                            TargetOrderMaster.ReceiptsToTransfer.Add(key, value); 
     
                            // The three totals move together, so later receipts see less left to
                            // move and less room on the target.
                            amountTransferred += toTransfer;
                            amountLeft -= toTransfer;
                            leftBalance -= toTransfer;
                        }
                    }                  
                }
            }

            // Returns the total queued across all receipts, and callers subtract it from their own
            // remaining amount.
            return amountTransferred;
        }
        /// <summary>
        /// True only when both lines are MBR at the same level above 1, the target line's type is
        /// IP, and all three member-group details are found: for the requested line, the from line
        /// and the to line. The requested line's group must include zip links and both other groups
        /// must be zip-linked. If any group is missing, the result is false.
        /// </summary>
        private bool IsZipLinkedLine(OrderDetail transferFromDetailLine, OrderDetail transferToDetailLine)
        {
            bool flag = false;
            MembershipGroupDetail sourceLineGroup = null;
            MembershipGroupDetail transferFromLineGroup = null;
            MembershipGroupDetail transferToLineGroup = null;

            if (transferFromDetailLine.Subsystem == "MBR" && transferToDetailLine.Subsystem == "MBR" &&
                transferFromDetailLine.LineLevel == transferToDetailLine.LineLevel &&
                transferFromDetailLine.LineLevel > 1 && transferToDetailLine.LineLevel > 1 && transferToDetailLine.LineTypeCode == "IP")
            {
                sourceLineGroup = TransferRequestedDetail.Product.MemberGroup.Details.Find(o => o.Level1 == TransferRequestedDetail.Product.MembershipProduct.Level1);
                transferFromLineGroup = transferFromDetailLine.Product.MemberGroup.Details.Find(o => o.Level1 == transferFromDetailLine.Product.MembershipProduct.Level1);
                transferToLineGroup = transferToDetailLine.Product.MemberGroup.Details.Find(o => o.Level1 == transferToDetailLine.Product.MembershipProduct.Level1);

                if (sourceLineGroup != null & transferFromLineGroup != null & transferToLineGroup != null)
                {
                    if (sourceLineGroup.IncludeZipLinksFlag && transferFromLineGroup.ZipLinkedFlag && transferToLineGroup.ZipLinkedFlag)
                    {
                        flag = true;
                    }
                }
            }

            return flag;
        }

        /// <summary>
        /// Transfer order receipt deposit amount from source order to target order
        /// </summary>
        private void CreateReceiptTransfer()
        {
            decimal amountLeft = 0;
            decimal balance = 0;
            decimal lineAmountTransferred = 0;

            // The amount already moved out of each source line, keyed by line number. The second
            // pass below reads it.
            SortedList TransferredReceipts = new SortedList();
            // The amount already moved into each target line, keyed by line number, so later
            // source lines see a reduced target balance.
            Hashtable TransferredTargetDetails = new Hashtable();

            foreach (OrderDetail fromDetailLine in TransferRequestedDetails)
            {
                // The remaining credit on the source line is its total plus its payments
                // (negative) plus its write-off, negated. Example: total 100, payments -150 and
                // write-off 0 give 50 to move.
                amountLeft = (-1 * (fromDetailLine.ActualTotalAmount + GetLinePaymentsAmount(fromDetailLine) + fromDetailLine.WriteOffAmount));

                foreach (OrderDetail toDetailLine in TransferredNewOrderDetails)
                {
                    // A target line qualifies if the source line names it through its transfer-to
                    // fields, or the product changed, or the two lines are zip-linked. IC lines
                    // are never targets. The source line must be the requested line or related to
                    // it.
                    if (((fromDetailLine.TransferToOrder == toDetailLine.OrderNumber && fromDetailLine.TransferToOrderLineNumber == toDetailLine.OrderLineNumber) || (IsNewProduct || IsZipLinkedLine(fromDetailLine, toDetailLine)))
                        && toDetailLine.LineTypeCode != "IC"
                        && (fromDetailLine.RelatedLineNumber == TransferProcessDTO.SourceOrderLine || fromDetailLine.OrderLineNumber == TransferProcessDTO.SourceOrderLine))
                    {
                        // The room on the target is its line balance minus whatever earlier source
                        // lines already moved into it.
                        balance = toDetailLine.LineBalanceAmount;

                        if (TransferredTargetDetails.Contains(toDetailLine.OrderLineNumber))
                        {
                            balance -= Common.GetNullDecimalAsZero(TransferredTargetDetails[toDetailLine.OrderLineNumber]);
                        }

                        // Both operands are evaluated by &. A source line with nothing to move, or
                        // a target with no room, is skipped.
                        if (amountLeft > 0 & balance > 0)
                        {
                            lineAmountTransferred = CalculateAndTransferReceipts(fromDetailLine, toDetailLine, amountLeft, balance);

                            if (TransferredReceipts.Contains(fromDetailLine.OrderLineNumber))
                            {
                                TransferredReceipts[fromDetailLine.OrderLineNumber] = Common.GetNullDecimalAsZero(TransferredReceipts[fromDetailLine.OrderLineNumber]) + lineAmountTransferred;
                            }
                            else
                            {
                                TransferredReceipts.Add(fromDetailLine.OrderLineNumber, lineAmountTransferred);
                            }

                            if (TransferredTargetDetails.Contains(toDetailLine.OrderLineNumber))
                            {
                                TransferredTargetDetails[toDetailLine.OrderLineNumber] = Common.GetNullDecimalAsZero(TransferredTargetDetails[toDetailLine.OrderLineNumber]) + lineAmountTransferred;
                            }
                            else
                            {
                                TransferredTargetDetails.Add(toDetailLine.OrderLineNumber, lineAmountTransferred);
                            }

                            amountLeft -= lineAmountTransferred;

                            // Once this source line has nothing left, the remaining target lines
                            // are not visited.
                            if (amountLeft <= 0)
                            {
                                break;
                            }
                        }
                    }
                }

                amountLeft = 0;
            }

            //Check if some amount left that was not transferred, means order line balance not enough to transfer all receipts
            decimal previousTransferredLineAmount = 0;
            // The second pass runs when a source line's negated balance still exceeds what was
            // moved for it. The difference is then forced onto the new parent line in catch-up
            // mode, ignoring the target's balance. Example: a balance of -80 with 50 moved forces
            // 30 more. Lines that moved nothing in the first pass have no entry and are skipped.
            foreach (OrderDetail fromDetailLine in TransferRequestedDetails)
            {
                amountLeft = (-1 * (fromDetailLine.LineBalanceAmount));
                int index = TransferredReceipts.IndexOfKey(fromDetailLine.OrderLineNumber);

                if (index >= 0)
                {
                    previousTransferredLineAmount = Convert.ToDecimal(TransferredReceipts.GetByIndex(index));
                    if (amountLeft > 0 & amountLeft > previousTransferredLineAmount)
                    {
                        lineAmountTransferred = CalculateAndTransferReceipts(fromDetailLine, TransferredNewOrderDetail, amountLeft - previousTransferredLineAmount, 0, true);
                    }
                }
            }
        }
        /// <summary>
        /// Getting order detail paid amount
        /// </summary>
        /// <param name="oDetail">Order detail object</param>
        /// <returns>Decimal value</returns>
        private decimal GetLinePaymentsAmount(OrderDetail oDetail)
        {
            // Sums the ActualAmount of posted type 1, 2 and 3 transactions on the line's own
            // number. Only the direct collection is walked, without Expand().
            decimal _tempPayments = 0;

            foreach (ARTransaction FarTxn in oDetail.OrderLineTransactions)
            {               
                if (TIMSS.Common.Utilities.StringInArr(FarTxn.TransactionTypeCode, new string[] { "1", "2", "3" }) && FarTxn.PostedFlag && FarTxn.OrderLineNumber == oDetail.OrderLineNumber)
                {
                    _tempPayments += FarTxn.ActualAmount;
                }
            }

            return _tempPayments;
        }

        /// <summary>
        /// True when the product allows direct price update and the line has a price item whose
        /// price is zero.
        /// </summary>
        private bool IsPriceUpdateRequired(OrderDetail oDetail)
        {
            return (oDetail.Product.DirectPriceUpdateFlag && oDetail.PriceItem != null && oDetail.PriceItem.Price == 0);
        }

        /// <summary>
        /// Looks only at newly added lines that came from the requested line: the line built
        /// directly from it, or a head line (one related to itself) from the same order. The flag
        /// is set when such a line needs a price and the DTO's updated price is 0. In that case the
        /// line's status is overridden unless it is already A, and the loop stops. Only a true
        /// result ends the loop early.
        /// </summary>
        private bool CheckDirectPriceUpdates()
        {
            bool directPriceUpdateFlag = false;

            for (int i = 0; i <= TransferredNewOrderDetails.Count - 1; i++)
            {
                if (TransferredNewOrderDetails[i].ObjectState == TIMSS.Enumerations.BusinessObjectState.Added)
                {
                    if (TransferredNewOrderDetails[i].TransferFromOrder == TransferRequestedDetail.OrderNumber &&
                        TransferredNewOrderDetails[i].TransferFromOrderLineNumber == TransferRequestedDetail.OrderLineNumber)
                    {
                        directPriceUpdateFlag = IsPriceUpdateRequired((OrderDetail)TransferredNewOrderDetails[i]) &&
                                                TransferProcessDTO.UpdatedNewLinePrice == 0;
                    }
                    else
                    {
                        if (TransferredNewOrderDetails[i].TransferFromOrder == TransferRequestedDetail.OrderNumber &&
                            TransferredNewOrderDetails[i].RelatedLineNumber == TransferredNewOrderDetails[i].OrderLineNumber)
                        {
                            directPriceUpdateFlag = IsPriceUpdateRequired((OrderDetail)TransferredNewOrderDetails[i]) &&
                                                    TransferProcessDTO.UpdatedNewLinePrice == 0;
                        }
                    }

                    if (directPriceUpdateFlag && !string.Equals(TransferredNewOrderDetails[i].LineStatusCode, "A"))
                    {
                        OverrideLineStatus((OrderDetail)TransferredNewOrderDetails[i]);
                    }

                    if (directPriceUpdateFlag)
                    {
                        break;
                    }
                }
            }

            return directPriceUpdateFlag;
        }

        // Parameter orderDetailLine is an OrderDetail BusinessObject
        private void OverrideLineStatus(OrderDetail oDetail)
        {
            // Tests ZeroPriceFlag
            // This is a setting on the rate code item and it indicates the $0.00 rate can be overridden
            // If this flag is not set then any transacating of zero amount is not allowed
            string status = "";

            // Line Waiting
            if (TIMSS.Common.Utilities.StringsEqual(oDetail.OrderMaster.OrderStatusCode, "A") && !TIMSS.Common.Utilities.StringsEqual(oDetail.LineTypeCode, "IC") && !TIMSS.Common.Utilities.StringsEqual(oDetail.LineStatusCode, "PK"))
            {
                // This first rule wins over the later ones. Even when the child exception below
                // leaves the status empty, the else branches are not tried.
                if (oDetail.Product.ZeroPriceFlag || IsStandingOrderProductWithComponentPricing(oDetail))
                {
                    // Children lines of a pending parent line keep their status
                    if (!(oDetail.LineLevel > 1 && oDetail.ParentDetail.LineStatusCode == "P"))
                    {
                        status = "A";
                    }
                }
                else if (!oDetail.Product.DirectPriceUpdateFlag && oDetail.PriceItem.Price == 0 && !oDetail.PriceItem.UseScheduleFlag && !(oDetail.LineLevel > 1 && oDetail.ParentDetail.LineStatusCode == "P") && oDetail.PriceItem.ScheduleId.Length == 0)
                {
                    // This is not a price update scenario and the price is 0 but the price item is being manual overridden at the customer product price or
                    // code or level with schedule.
                    // We need to set the line to waiting otherwise this line will move into a Pending line status later
                    // and the job will not be allowed to complete
                    status = "A";
                }
                else if (TIMSS.Common.Utilities.StringsEqual(oDetail.RateCodeItem.ShortPayProcCode, "REJECT") ||
                         TIMSS.Common.Utilities.StringsEqual(oDetail.RateCodeItem.ShortPayProcCode, "ADJUST") ||
                         (TIMSS.Common.Utilities.StringsEqual(oDetail.RateCodeItem.ShortPayProcCode, "AR") &&
                          oDetail.PaidAmount < oDetail.PriceItem.MinPrice))
                {
                    // Pending status
                    status = "P";
                }
                else if (oDetail.Product.DirectPriceUpdateFlag && oDetail.PriceItem.Price == 0)
                {
                    // Need to set the line status to 'Waiting' here
                    // so that we avoid creating records with line status of Pending in the database except
                    // in cases where the Pending line status is absolutely required
                    status = "A";
                }

                // All return paths have been handled, so we can test and see if we need to
                // update the line status
                if (status.Length > 0)
                {
                    // overcoming issue(TotalAmount 0) or here is the logic to prevent fulfilled mbr/inv orders to go to pending
                    if ((!TIMSS.Common.Utilities.StringsEqual(oDetail.Subsystem, "MTG") || !TIMSS.Common.Utilities.StringsEqual(oDetail.LineStatusCode, "W")) &&
                        (!TIMSS.Common.Utilities.StringsEqual(oDetail.Subsystem, "INV") || !TIMSS.Common.Utilities.StringsEqual(oDetail.LineStatusCode, "B")))
                    {
                        // The guard keeps MTG lines in W and INV lines in B. Any other line takes
                        // the new status.
                        oDetail.LineStatusCode = status;
                    }
                }
            }
        }

        private bool IsStandingOrderProductWithComponentPricing(OrderDetail oDetail)
        {
            // True only for product type S with pricing method COMP, both compared through
            // StringsEqual.
            return (TIMSS.Common.Utilities.StringsEqual(oDetail.Product.ProductTypeCode, "S") && TIMSS.Common.Utilities.StringsEqual(oDetail.Product.PricingMethodCode, "COMP"));
        }

        #region SersisFractionDividends
        /// <summary>
        /// Number of days of overlapping subscription term divided onto remaining of the subscription term.
        /// </summary>
        private decimal FractionOfService
        {
            // The value is computed on the first read and cached by _IsFractionOfServiceComputed.
            // The setter stores a value without setting that flag, so a first read after setting
            // still recomputes.
            get
            {
                if (!_IsFractionOfServiceComputed)
                {
                    // MTG lines and lines whose cycle begins and ends on the same date get 0. Each
                    // write-off reversal then reverses the full amount, and receipt transfer runs.
                    if (TransferRequestedDetail.Subsystem == "MTG" || TransferRequestedDetail.CycleBeginDate == TransferRequestedDetail.CycleEndDate)
                    {
                        _FractionOfService = 0;
                    }
                    else
                    {
                        // With a cycle begin date set, the cycle end date is used. With none
                        // (MinValue), the date comes from an adjustment batch if one exists,
                        // otherwise from the line's sales date.
                        if (TransferRequestedDetail.CycleBeginDate != DateTime.MinValue)
                        {
                            _DateToCheck = TransferRequestedDetail.CycleEndDate;
                        }
                        else
                        {
                            _DateToCheck = Global.App.ServerDateTime.Date;

                            if (Global.FinancialBatches.Exists(Context) &&
                                Global.FinancialBatches[Context].BatchTypeCode.ToUpper() == "ADJUSTMENT")
                            {
                                _DateToCheck = Global.FinancialBatches[Context].BatchDate;
                            }
                            else
                            {
                                _DateToCheck = GetOrderLineSalesDate();
                            }
                        }

                        // GetEffectiveDate clamps the chosen date into the requested line's cycle
                        // before the helper computes the fraction.
                        _EffectiveDate = GetEffectiveDate(TransferRequestedDetail.OrderLineNumber, _DateToCheck);

                        _FractionOfService = HelperContext.GetServiceFraction(OriginalOrderDetail, TransferRequestedDetail, TransferredNewOrderDetail, _EffectiveDate);
                    }

                    _IsFractionOfServiceComputed = true;
                }

                return _FractionOfService;
            }
            set
            {
                _FractionOfService = value;
            }
        }

        /// <summary>
        /// Gets order line sales date, either from order transaction or server datetime
        /// </summary>
        /// <returns>
        /// Date
        /// </returns>
        private DateTime GetOrderLineSalesDate()
        {
            // With UseOrderTransactionDate set, the date of the first type 4 transaction on the
            // line wins. Otherwise, or if no such transaction exists, today's server date is
            // returned.
            if (UseOrderTransactionDate)
            {
                foreach (ARTransaction ARTxn in TransferRequestedDetail.OrderLineTransactions.Expand())
                {
                    if (ARTxn.TransactionTypeCode == "4") //sales
                    {
                        return ARTxn.TransactionDate;
                    }
                }
            }

            return Global.App.ServerDateTime.Date;
        }

        /// <summary>
        /// Determines the effective date for service fraction computation
        /// </summary>
        /// <param name="OrderLineNo">Order Line Number</param>
        /// <param name="EffectiveDate">Effective Date</param>
        /// <returns>A Date</returns>
        private DateTime GetEffectiveDate(int OrderLineNo, DateTime EffectiveDate)
        {
            DateTime returnDate = new DateTime();
            OrderDetail oDetail = null;

            oDetail = null;

            // Find the order detail responsible for the change
            foreach (OrderDetail orderDetailLine in TransferRequestedDetails)
            {
                if (orderDetailLine.OrderLineNumber == OrderLineNo)
                {
                    oDetail = orderDetailLine;
                    break;
                }
            }

            // A line number not found among the transferred lines, or a line that is not MBR or
            // SUB, gives MinValue.
            if (oDetail == null || (oDetail.Subsystem != "MBR" && oDetail.Subsystem != "SUB"))
            {
                return DateTime.MinValue;
            }

            // Determine the date to use for the computationt.
            if (oDetail.CycleEndDate <= EffectiveDate)
            {
                // The date is clamped to the cycle. Example: for a cycle from day 10 to day 40,
                // day 50 gives 40, day 5 gives 10 and day 20 stays 20. When FractionOfService
                // passes the cycle end date, the result is that end date.
                returnDate = oDetail.CycleEndDate;
            }
            else if (EffectiveDate <= oDetail.CycleBeginDate)
            {
                returnDate = oDetail.CycleBeginDate;
            }
            else
            {
                returnDate = EffectiveDate;
            }

            return returnDate;
        }
        #endregion SersisFractionDividends

        /// <summary>
        /// Builds a receipt collection from the line's type 1, 2 and 3 transactions on its own
        /// number that carry a receipt number above 0. Each receipt number is added once.
        /// </summary>
        private ARReceipts GetReceiptsForTransfer(OrderDetail detailLine)
        {
            ARReceipts bReceipts = null;

            // A new collection from the global factory. The Count check below only skips the
            // duplicate scan for the first receipt.
            bReceipts = (ARReceipts)Milerel.Global.GetCollection(Context, TIMSS.Enumerations.NamespaceEnum.AccountingInfo, "ARReceipts");
            foreach (ARTransaction bARTxn in detailLine.OrderLineTransactions.Expand())
            {
                if (detailLine.OrderLineNumber == bARTxn.OrderLineNumber &&
                    (TIMSS.Common.Utilities.StringsEqual(bARTxn.TransactionTypeCode, "1") ||
                     TIMSS.Common.Utilities.StringsEqual(bARTxn.TransactionTypeCode, "2") ||
                     TIMSS.Common.Utilities.StringsEqual(bARTxn.TransactionTypeCode, "3"))
                    && bARTxn.ReceiptNumber > 0)
                {
                    if (bReceipts.Count > 0)
                    {
                        if (!bReceipts.Cast<ARReceipt>().Any(ar => ar.ReceiptNumber == bARTxn.ReceiptNumber))
                        {
                            bReceipts.Add(bARTxn.ReceiptInfo);
                        }
                    }
                    else
                    {
                        bReceipts.Add(bARTxn.ReceiptInfo);
                    }
                }
            }

            return bReceipts;
        }

        // Parameter TransferredOrderLineNo is the OrderLineNumber being transferred
        // Parameter TransferToOrderLineNo can be either the TransferredOrderLineNo if a transfer is happening 
        //          within the same order or the parent order line number in the new destination order
        // Parameter TransferDate is the date the transfer is taking effect as of
        private bool ChangeComponentLineStatusOnTransfer(OrderMaster oMaster, int TransferredOrderLineNo, int TransferToOrderLineNo, DateTime TransferDate)
        {
            string tempStatus = "";
            OrderDetail oDetail = null;

            // Need to perform the scenario described here
            // If you cancel a line that has related lines it MAY or MAY NOT take effect as of the next renewal cycle.
            // Scenario: Say you have a product with 2 related pubs that will not be activated until next cycle.
            // neither of these products will be active when you cancel the main line. Because they are already cancelled
            // they will not automatically be set to canceled.  But the subscicriber should not receive any of these
            // subscriptions after they are canceled.  Therefore we need to pull the status of the main line down to all
            // related lines if they have already been canceled with the above rule.  When we pull the line status to
            // the related lines if in a Pending or Waiting status then we need to perform the canceling logic because
            // otherwise the line will not be included in processing because it has already been canceled.
            tempStatus = TransferredNewOrderDetail.LineStatusCode;

            // The new parent line's status drives everything. If it is C, the IC components of the
            // old line are cancelled according to their subsystem, and the old line takes the
            // status unless it is MBR or SUB. In every case, the IC components of the new line
            // take the status.
            for (int i = 0; i <= oMaster.Details.Count - 1; i++)
            {
                oDetail = (OrderDetail)oMaster.Details[i];

                // The line status code of the transferred off line is Cancelled so we will pull
                // that status to all component lines
                if (tempStatus == "C")
                {
                    // Only IC lines related to the old line are affected, excluding the old line
                    // itself.
                    if (oDetail.LineTypeCode == "IC" && oDetail.OrderLineNumber != TransferredOrderLineNo && oDetail.RelatedLineNumber == TransferredOrderLineNo)
                    {
                        // These are related display lines and we need to cancel them
                        if (oDetail.Subsystem == "INV")
                        {
                            // INV components whose fulfil status is S or P keep their status.
                            if (oDetail.FulfillStatusCode != "S" && oDetail.FulfillStatusCode != "P")
                            {
                                oDetail.LineStatusCode = "C";
                            }
                        }
                        else if (oDetail.Subsystem == "MTG")
                        {
                            // If we are past the last day of the subscription term end we assume all mag subscription
                            // runs have been complete for the cycle and we should not cancel the lines.  Even if they
                            // are pending/waiting, if it is past the end of the subscription the member should not be impacted.

                            // If we are on the last day of the subscription term and there is 1 or more issues of the magazine
                            // that need to be sent to the subscriber we will cancel the subscription as soon as any issues
                            // are sent.  In some cases the subscriber might not receive last or second to last copy of the magazine
                            if (oDetail.CycleEndDate <= TransferDate)
                            {
                                oDetail.LineStatusCode = "C";
                            }
                        }
                        else
                        {
                            // Cancel all other related items
                            oDetail.LineStatusCode = "C";
                        }
                    }

                    // make sure transferred order detail actually has been canceled to transfer statuses to this line
                    if (oDetail.OrderLineNumber == TransferredOrderLineNo && oDetail.Subsystem != "MBR" && oDetail.Subsystem != "SUB")
                    {
                        // Lines in W or B keep their status when the new status is A. Otherwise the
                        // transferred-off line outside membership and subscription takes the new status.
                        if (oDetail.LineStatusCode == "W" & tempStatus == "A" | oDetail.LineStatusCode == "B" & tempStatus == "A")
                        {

                        }
                        else if (!string.IsNullOrEmpty(tempStatus))
                        {
                            oDetail.LineStatusCode = tempStatus;
                        }
                    }
                }

                // This runs for any non-empty status, not only C. When TransferToOrderLineNo is 0,
                // it reaches only IC lines whose related number is 0.
                if (oDetail.LineTypeCode == "IC" && oDetail.OrderLineNumber != TransferToOrderLineNo && oDetail.RelatedLineNumber == TransferToOrderLineNo && !string.IsNullOrEmpty(tempStatus))
                {
                    if (tempStatus != oDetail.LineStatusCode)
                    {
                        oDetail.LineStatusCode = tempStatus;
                    }
                }
            }

            return true;
        }

        // Cancels all detail lines being transferred off.  This still leaves receipts at the order level,
        // but the receipts will get transferred to the new destination order next.
        private bool CancelTransferredLines()
        {
            string prevDiscountId;

            // Only MTG lines and single-day cycles are cancelled here. For any other line the
            // method returns true without cancelling.
            if (TransferRequestedDetail.Subsystem == "MTG" || TransferRequestedDetail.CycleBeginDate == TransferRequestedDetail.CycleEndDate)
            {
                // The discount id is saved before the cancellation so that it can be restored
                // afterwards.
                prevDiscountId = TransferRequestedDetail.ProductDiscountId;

                var helper = Global.GetHelperObject<CancellationHelper>(TIMSS.Enumerations.NamespaceEnum.OrderInfo, "CancellationHelper");
                // Builds a cancellation over the whole source working copy, then marks only the
                // source line for cancellation before transactions are generated.
                CancellationProcessResult retCancellationProcess = helper.CreateCancellation((OrderMaster)TransferredMasterCollectionToSave[0], null, false, false, false);
                CancellationDTO transferCancellationDto = retCancellationProcess.CancellationValue;

                CancellationDetailDTO tempDetailLine = retCancellationProcess.CancellationValue.CancellationDetails.Find(x => x.OrderLineNumber == TransferProcessDTO.SourceOrderLine);
                tempDetailLine.IsSelectedForCancellation = true;

                retCancellationProcess = helper.GenerateCancellationTransactions(retCancellationProcess.CancellationValue, (OrderMaster)TransferredMasterCollectionToSave[0]);

                if (retCancellationProcess.Success)
                {
                    // After a successful cancel, a zero-price line whose discount id changed gets
                    // its old discount id back.
                    if (!TIMSS.Common.Utilities.StringsEqual(TransferRequestedDetail.ProductDiscountId, prevDiscountId) &&
                        TransferRequestedDetail.BaseUnitPrice == 0)
                    {
                        TransferRequestedDetail.ProductDiscountId = prevDiscountId;
                    }
                }
                else
                {
                    // Cancel failed and we should return false to abort the transfer because we want to
                    // cancel the transferred off line but not transfer any money to the new destination order.
                    return false;
                }
            }

            return true;
        }

        private void UpdateDeferredTransactions()
        {
            decimal dueAmount = 0;
            decimal actualDueAmount = 0;
            decimal dueAmountToDate = 0;
            decimal actualDueAmountToDate = 0;
            decimal orderLineTransactionsDueAmount = 0;
            decimal actualOrderLineTransactionsDueAmount = 0;

            OrderDetail oDetail;
            OrderPaymentSchedule payment = null;
            bool hasPositiveSchedule = false;
            ARTransaction earnedTxn = null;


            // For each transferred line with payment schedules, the amount on its type 9
            // transaction is recomputed from the schedules and payments. The first MTG line ends
            // the whole method, so the lines after it are not processed.
            for (int i = 0; i <= TransferRequestedDetails.Count - 1; i++)
            {
                oDetail = (OrderDetail)TransferRequestedDetails[i];

                if (oDetail.Subsystem == "MTG")
                {
                    return;
                }

                if (oDetail.PaymentSchedules.Expand().Count > 0)
                {
                    dueAmount = 0;
                    actualDueAmount = 0;
                    dueAmountToDate = 0;
                    actualDueAmountToDate = 0;
                    orderLineTransactionsDueAmount = 0;
                    actualOrderLineTransactionsDueAmount = 0;

                    for (int j = 0; j <= oDetail.PaymentSchedules.Expand().Count - 1; j++)
                    {
                        payment = (OrderPaymentSchedule)oDetail.PaymentSchedules[j];

                        // Schedules that are not PENDING, or that fall due by the transfer date,
                        // count as due to date. Example: three schedules of 50 with two of them
                        // due give a due total of 150 and a due-to-date amount of 100.
                        if (payment.PaymentStatusCode.ToUpper() != "PENDING" || payment.DueDate <= TransferProcessDTO.TransferDate)
                        {
                            dueAmountToDate += payment.DueAmount;
                            actualDueAmountToDate += payment.ActualDueAmount;
                        }

                        dueAmount += payment.DueAmount;
                        actualDueAmount += payment.ActualDueAmount;
                    }

                    // Types 1, 2, 3 and 5 are summed negated, as positive amounts received.
                    foreach (ARTransaction FarTxn in oDetail.OrderLineTransactions)
                    {
                        if (FarTxn.TransactionTypeCode == "1" || FarTxn.TransactionTypeCode == "2" || FarTxn.TransactionTypeCode == "3" ||
                            FarTxn.TransactionTypeCode == "5")
                        {
                            orderLineTransactionsDueAmount += (FarTxn.BaseAmount * -1);
                            actualOrderLineTransactionsDueAmount += (FarTxn.ActualAmount * -1);
                        }
                    }

                    // Whichever is larger, the amount due to date or the amount received, is
                    // subtracted. Example: due 150, to date 100, received 120 leaves 30, which is
                    // negated to -30.
                    if (dueAmountToDate > orderLineTransactionsDueAmount)
                    {
                        dueAmount -= dueAmountToDate;
                        actualDueAmount -= actualDueAmountToDate;
                    }
                    else
                    {
                        dueAmount -= orderLineTransactionsDueAmount;
                        actualDueAmount -= actualOrderLineTransactionsDueAmount;
                    }

                    dueAmount *= -1;
                    actualDueAmount *= -1;

                    // A non-negative result sets the flag, and it stays set for all remaining
                    // lines because nothing clears it.
                    if (dueAmount >= 0)
                    {
                        hasPositiveSchedule = true;
                    }

                    // The first type 9 transaction on the line receives both recomputed amounts.
                    earnedTxn = oDetail.OrderLineTransactions.Find(x => x.TransactionTypeCode == "9");

                    if (earnedTxn != null)
                    {
                        earnedTxn.BaseAmount = dueAmount;
                        earnedTxn.ActualAmount = actualDueAmount;

                        if (earnedTxn.BaseAmount == 0 || hasPositiveSchedule)
                        {
                            // There are extra transactions that haven't been removed. Lets clean them up here.
                            oDetail.OrderLineTransactions.Remove(earnedTxn);

                            // We also need to make sure they don't appear at the Order Master level
                            oDetail.OrderMaster.Transactions.IsFilled = false;
                            // Clearing IsFilled before Fill forces the master's transaction list
                            // to reload without the removed transaction.
                            oDetail.OrderMaster.Transactions.Fill();

                            hasPositiveSchedule = true;
                            
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Copies membership associates from the requested line to the new line named by its
        /// transfer-to fields. That line's status must be A or P, its fulfil status must not be T,
        /// and the requested line must have associates. Customers already on the new parent line
        /// are skipped.
        /// </summary>
        private void CopyAssociates()
        {
            OrderDetail temp = null;
            OrderMembershipAssociate orderMembershipAssociate = null;

            for (int i = 0; i <= TransferredNewOrderDetails.Count - 1; i++)
            {
                temp = (OrderDetail)TransferredNewOrderDetails[i];

                if (TransferRequestedDetail.TransferToOrder == temp.OrderNumber && TransferRequestedDetail.TransferToOrderLineNumber == temp.OrderLineNumber &&
                    TIMSS.Common.Utilities.StringInArr(temp.LineStatusCode, new string[] { "A", "P" }) && !TIMSS.Common.Utilities.StringsEqual(temp.FulfillStatusCode,"T") &&
                    TransferRequestedDetail.MembershipAssociates.Expand().Count > 0)
                {
                    for (int j = 0; j <= TransferRequestedDetail.MembershipAssociates.Expand().Count - 1; j++)
                    {
                        if (!IsExistMBRAssociate(TransferRequestedDetail.MembershipAssociates[j].MasterCustomerId, TransferRequestedDetail.MembershipAssociates[j].SubCustomerId))
                        {
                            orderMembershipAssociate = CloneMBRAssociateInfo(TransferRequestedDetail.MembershipAssociates[j], temp.MembershipAssociates);
                            // The clone skips the order number and line, so they are set here to
                            // the receiving line.
                            orderMembershipAssociate.OrderNumber = temp.OrderNumber;
                            orderMembershipAssociate.OrderLineNumber = temp.OrderLineNumber;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Adds a blank associate to the target collection and copies every schema property except
        /// order number, line, changed-by and changed-on. Added-by takes the source's operator
        /// alias, added-on takes today's server date and the concurrency id is set to 0.
        /// </summary>
        private OrderMembershipAssociate CloneMBRAssociateInfo(BusinessObject SourceObject, BusinessObjectCollection CopiedMBRAssociatesObject)
        {
            BusinessObject oBusinessObjectNew = null;
            string Name = null;

            oBusinessObjectNew = CopiedMBRAssociatesObject.Add();
            foreach (Milerel.API.Core.PropertyInfo Property in SourceObject.Schema)
            {
                Name = Property.Name;

                switch (Name.ToUpper())
                {
                    case "ORDERNUMBER":
                    case "ORDERLINENUMBER":
                    case "CHANGEDBY":
                    case "CHANGEDON":
                        break;
                    case "ADDEDBY":
                        oBusinessObjectNew.SetPropertyValue(Property, SourceObject.AddModOperatorAlias, TIMSS.Enumerations.ValuePropogationFlags.Copy);
                        break;
                    case "ADDEDON":
                        oBusinessObjectNew.SetPropertyValue(Property, Global.App.ServerDateTime.Date, TIMSS.Enumerations.ValuePropogationFlags.Copy);
                        break;
                    case "CONCURRENCYID":
                        oBusinessObjectNew.SetPropertyValue(Property, 0, TIMSS.Enumerations.ValuePropogationFlags.Copy);
                        break;
                    default:
                        oBusinessObjectNew.SetPropertyValue(Property, SourceObject.GetPropertyValue(Name), TIMSS.Enumerations.ValuePropogationFlags.Copy);
                        break;
                }
            }

            return (OrderMembershipAssociate)oBusinessObjectNew;
        }

        private bool IsExistMBRAssociate(string MasterCustomerId, int SubCustomerId)
        {
            // The check is made against TransferredNewOrderDetail's associates, matching order,
            // line, master customer and sub customer.
            List<OrderMembershipAssociate> orderMembershipAssociates = TransferredNewOrderDetail.MembershipAssociates.Expand().FindAll(x => x.OrderNumber == TransferredNewOrderDetail.OrderNumber && x.OrderLineNumber == TransferredNewOrderDetail.OrderLineNumber
                && x.MasterCustomerId == MasterCustomerId && x.SubCustomerId == SubCustomerId);

            return orderMembershipAssociates != null && orderMembershipAssociates.Count > 0;
        }

        /// <summary>
        /// Checks the certification expiration for every order line of the order
        /// </summary>
        /// <returns>Boolean</returns>
        private bool CheckCertification(BusinessObject ob)
        {
            // Every line is checked. One failure makes the result false, but the loop still visits
            // the rest.
            bool status = true;
            OrderMaster oMaster = (OrderMaster)ob;

            foreach (OrderDetail oDetail in oMaster.Details)
            {
                if (!CheckCertificationExpiration(oDetail))
                {
                    status = false;
                }
            }

            return status;
        }

        private bool CheckCertificationExpiration(OrderDetail oDetail)
        {
            bool status = true;
            bool purchaseOrderExists = false;
            bool renewed = false;

            // Only the requested line, and only when it is MBR, is examined. Every other line
            // falls through to the returned status.
            if (TIMSS.Common.Utilities.StringsEqual(TransferRequestedDetail.Subsystem, "MBR") &&
                TransferRequestedDetail.OrderLineNumber == oDetail.OrderLineNumber)
            {
                // taking care of those that have RenewalInfo that transfers from existing member (those with free trials, REGL, etc.)
                foreach (CertificationCustomerCertification certCust in TransferRequestedDetail.ShipCustomer.Certifications.Expand())
                {
                    if (TIMSS.Common.Utilities.StringsEqual(certCust.CertificationStatusCode, "COMPLETED") &&
                        (certCust.CertificationExpirationDate == DateTime.MinValue ||
                        TransferRequestedDetail.CycleEndDate < certCust.CertificationExpirationDate))
                    {
                        foreach (CertificationCustomerRequirement certReq in certCust.Requirements.Expand())
                        {
                            foreach (CertificationCustomerRequirementDetail certReqDetail in certReq.Details.Expand())
                            {
                                if (TIMSS.Common.Utilities.StringsEqual(certReqDetail.CRTRequirementDetailInfo.RequirementTypeCode.ToUpper(), "PRODUCT") &&
                                    TIMSS.Common.Utilities.StringsEqual(certReqDetail.CRTRequirementDetailInfo.RequirementMetCode.ToUpper(), "PURCHASE") &&
                                    TIMSS.Common.Utilities.StringsEqual(certReqDetail.OrderNumber, TransferRequestedDetail.OrderNumber) &&
                                    certReqDetail.OrderLineNumber == TransferRequestedDetail.OrderLineNumber)
                                {
                                    renewed = renewed || certCust.RenewalInfo != null;
                                }
                            }
                        }
                    }
                }
            }

            return status;
        }

        /// <summary>
        /// Prorates write off transactions
        /// </summary>
        /// <returns>A list of ARtransactions</returns>
        private List<ARTransaction> ProrateWriteOffTxns()
        {
            // Collects the type 5 and J transactions of every transferred-off line into one list.
            // It returns null rather than an empty list when there are none.
            OrderDetail fromDetailLine = null;
            OrderDetail oTargetDetail = null;
            decimal prorateAmount = 0;
            List<ARTransaction> toDetailLine = null;

            for (int i = 0; i <= TransferRequestedDetails.Count - 1; i++)
            {
                fromDetailLine = (OrderDetail)TransferRequestedDetails[i];
                prorateAmount = 0;

                foreach (ARTransaction FarTxn in fromDetailLine.OrderLineTransactions)
                {
                    if (TIMSS.Common.Utilities.StringsEqual(FarTxn.TransactionTypeCode, "5") || TIMSS.Common.Utilities.StringsEqual(FarTxn.TransactionTypeCode, "J"))
                    {
                        // This is the Actual amount to prorate
                        prorateAmount += FarTxn.ActualAmount;

                        if (toDetailLine == null)
                        {
                            toDetailLine = new List<ARTransaction>();
                        }

                        toDetailLine.Add(FarTxn);
                    }
                }
            }

            return toDetailLine;
        }
        private void CreateReverseWriteoff(ARTransaction oFarTxn, string BaseCurrency, int InvoiceCurrencyPrecision, ARTransactions Transactions)
        {
            // The reversal is added to the collection passed in, which is the source order's, and
            // copies the write-off's line, product, customers, currency, rate, organization, type
            // and posted flag.
            ARTransaction toFarTxn = Transactions.Add();

            toFarTxn.OrderLineNumber = oFarTxn.OrderLineNumber;
            toFarTxn.Application = "ORD001J";
            toFarTxn.ProductId = oFarTxn.ProductId;
            toFarTxn.Subsystem = oFarTxn.Subsystem;
            toFarTxn.BillMasterCustomerId = oFarTxn.BillMasterCustomerId;
            toFarTxn.BillSubCustomerId = oFarTxn.BillSubCustomerId;

            toFarTxn.ShipMasterCustomerId = oFarTxn.ShipMasterCustomerId;
            toFarTxn.ShipSubCustomerId = oFarTxn.ShipSubCustomerId;

            // An adjustment batch supplies both the batch and the date. Otherwise the later of the
            // original transaction's date and today's server date is used.
            if (Global.FinancialBatches.Exists(Context) && TIMSS.Common.Utilities.StringsEqual(Global.FinancialBatches[Context].BatchTypeCode, "ADJUSTMENT"))
            {
                toFarTxn.Batch = Global.FinancialBatches[Context].BatchId;
                toFarTxn.TransactionDate = Global.FinancialBatches[Context].BatchDate;
            }
            else if (Global.App.ServerDateTime.Date < oFarTxn.TransactionDate)
            {
                toFarTxn.TransactionDate = oFarTxn.TransactionDate;
            }
            else
            {
                toFarTxn.TransactionDate = Global.App.ServerDateTime.Date;
            }

            toFarTxn.ActualCurrencyCode = oFarTxn.ActualCurrencyCode;
            // Reverses the part not covered by the fraction: (amount - round(amount × fraction)) ×
            // -1. Example: -100 with a fraction of 0.25 gives (-100 - -25) × -1 = 75.
            toFarTxn.ActualAmount = ((oFarTxn.ActualAmount - TIMSS.Common.Currency.Round(oFarTxn.ActualAmount * FractionOfService, BaseCurrency)) * -1);
            toFarTxn.BaseAmount = ((oFarTxn.BaseAmount - TIMSS.Common.Currency.Round(oFarTxn.BaseAmount * FractionOfService, BaseCurrency)) * -1);
            toFarTxn.Xrate = oFarTxn.Xrate;

            toFarTxn.XrateDate = oFarTxn.XrateDate;
            toFarTxn.OrganizationId = oFarTxn.OrganizationId;
            toFarTxn.OrganizationUnitId = oFarTxn.OrganizationUnitId;
            toFarTxn.Comments = "Reversed - FAR Write Offs";
            toFarTxn.TransactionTypeCode = oFarTxn.TransactionTypeCode;

            toFarTxn.PostedFlag = oFarTxn.PostedFlag;
            toFarTxn.GLTransactionNumber = 0;

            if (oFarTxn.InvoiceNumber.Length != 0)
            {
                toFarTxn.InvoiceNumber = oFarTxn.InvoiceNumber;
            }

            // A MinValue invoice date is stored as null instead of being copied.
            if (oFarTxn.InvoiceDate == DateTime.MinValue)
            {
                toFarTxn.SetNull("InvoiceDate");
            }
            else
            {
                toFarTxn.InvoiceDate = oFarTxn.InvoiceDate;
            }

            // Each detail is copied with its base amount reversed by the same formula, and both of
            // its GL transaction numbers are reset to 0.
            foreach (ARTransactionDetail FarTxnDtl in oFarTxn.Details)
            {
                ARTransactionDetail toFarTxnDtl = toFarTxn.Details.Add();

                toFarTxnDtl.BaseAmount = ((FarTxnDtl.BaseAmount - TIMSS.Common.Currency.Round(FarTxnDtl.BaseAmount * FractionOfService, BaseCurrency)) * -1);
                toFarTxnDtl.IntercompanyGLTransactionNumber = 0;
                toFarTxnDtl.IntercompanyGLXrate = FarTxnDtl.IntercompanyGLXrate;
                toFarTxnDtl.ConsolidatedGLTransactionNumber = 0;
                toFarTxnDtl.ConsolidatedGLXrate = FarTxnDtl.ConsolidatedGLXrate;

                toFarTxnDtl.IntercompanyGLCurrency = FarTxnDtl.IntercompanyGLCurrency;
                toFarTxnDtl.ConsolidatedGLCurrency = FarTxnDtl.ConsolidatedGLCurrency;

                if (toFarTxnDtl.IntercompanyGLCurrency.Length == 0)
                {
                    toFarTxnDtl.IntercompanyGLCurrency = "";
                }

                if (toFarTxnDtl.ConsolidatedGLCurrency.Length == 0)
                {
                    toFarTxnDtl.ConsolidatedGLCurrency = "";
                }

                toFarTxnDtl.OrganizationId = FarTxnDtl.OrganizationId;
                toFarTxnDtl.CompanyNumber = FarTxnDtl.CompanyNumber;
                toFarTxnDtl.Account = FarTxnDtl.Account;
                toFarTxnDtl.TransactionFunctionCode = FarTxnDtl.TransactionFunctionCode;
            }
        }
		#endregion Private Methods

        #region Local Properties
        /// <summary>
        /// Working values of the FractionOfService getter, kept between calls.
        /// </summary>
        DateTime _EffectiveDate;
        DateTime _DateToCheck;
        /// <summary>
        /// The cached fraction. It holds its default of 0 until the first read or a set.
        /// </summary>
        decimal _FractionOfService;

        OrderDetail TransferRequestedDetail;
        OrderDetail TransferredNewOrderDetail;
        List<OrderDetail> TransferredNewOrderDetails;
        List<OrderDetail> TransferRequestedDetails;

        /// <summary>
        /// Both flags are set in Save from the old and new lines.
        /// </summary>
        bool IsNewProduct;
        bool IsNewShipCustomer;

        OrderDetail OriginalOrderDetail;

        /// <summary>
        /// False until the first FractionOfService read. Nothing resets it, so one instance
        /// computes the fraction once.
        /// </summary>
        bool _IsFractionOfServiceComputed = false;
        #endregion Local Properties
    }
}
