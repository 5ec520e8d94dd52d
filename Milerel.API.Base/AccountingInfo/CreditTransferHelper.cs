/*
 * Finds the one order line to be credited, lists the bill-to customer's available credits in that
 * line's currency, and later moves the selected credits onto that line as receipt transfers.
 * GetBillCustomerCreditBalances builds the CreditTransferProcessResult that ApplyTransfer later
 * reads, including each detail's IsSelectedForTransfer flag. ApplyTransfer validates, then works
 * out every receipt portion for all selected lines before creating any transfer, so a failure
 * found while calculating creates none. Problems are reported on the paid line's ValidationIssues.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using Logger = Milerel.Logging.Logger;
using LogManager = Milerel.Logging.LogManager;
using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated;
using Milerel.API.Base.OrderInfo;
using Milerel.API.Generated.AccountingInfo;

using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;

namespace Milerel.API.Base.AccountingInfo
{
    [Serializable]
    public class CreditTransferHelper
    {

        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");

        #region Methods

        /// <summary>
        /// The credit transfer fields, paid line list and credit details are filled only when the
        /// order number and line number match exactly one order detail; for zero or several matches
        /// none of them is set here.
        /// </summary>
        public virtual CreditTransferProcessResult GetBillCustomerCreditBalances(BusinessContext businessContext, String targetOrderNumber, Int32 targetOrderLineNumber)
        {
            _logger.Debug(String.Format("Executing GetCustomerCreditBalances with parameters: Order Number {0} and Order Line {1}", targetOrderNumber, targetOrderLineNumber));
            var result = new CreditTransferProcessResult();
            result.BusinessContext = businessContext;

            var paidLineList = (Milerel.API.Base.OrderInfo.OrderDetails)Global.GetCollection(businessContext, NamespaceEnum.OrderInfo, "OrderDetails");
            paidLineList.Filter.Add("OrderNumber", targetOrderNumber); //Order Number
            paidLineList.Filter.Add("OrderLineNumber", targetOrderLineNumber.ToString()); //Order Line Number
            paidLineList.Fill();

            if (paidLineList.Count == 1)
            {
                if (result.CreditTransfer == null)
                {
                    result.CreditTransfer = Global.GetHelperObject<CreditTransferDTO>(NamespaceEnum.AccountingInfo, "CreditTransferDTO");
                }
                result.CreditTransfer.BillMasterCustomerId = paidLineList[0].OrderMaster.BillMasterCustomerId;
                result.CreditTransfer.BillSubCustomerId = paidLineList[0].OrderMaster.BillSubCustomerId;
                result.CreditTransfer.BillCustomerLabelName = paidLineList[0].OrderMaster.BillToCustomer.LabelName;
                result.CreditTransfer.TargetOrderNumber = targetOrderNumber;
                result.CreditTransfer.TargetOrderLineNumber = targetOrderLineNumber;
                result.CreditTransfer.OrderCurrencyCode = paidLineList[0].CurrencyCode;
                result.CreditTransfer.CurrentOrderBalance = paidLineList[0].CurrentActualLineBalance;
                result.CreditTransfer.DeferredOrderBalance = paidLineList[0].DeferredAmount;

                // Later steps reach the paid line as PaidLineList[0], and all validation issues
                // are recorded on that line.
                result.PaidLineList = paidLineList;

                // Needs BillMasterCustomerId, BillSubCustomerId and OrderCurrencyCode from above,
                // so it must run after them.
                PopulateCreditTransferDetails(result);
            }
            return result;
        }

        /// <summary>
        /// Loads the bill-to customer's credit balances in the order currency for the context's
        /// organization and unit, adding one detail per row.
        /// </summary>
        protected virtual void PopulateCreditTransferDetails(CreditTransferProcessResult processResult)
        {
            List<GetCustomerCreditBalancesOutput> creditBalancesList = GetCustomerCreditBalances.GetData(processResult.BusinessContext, processResult.CreditTransfer.BillMasterCustomerId, processResult.CreditTransfer.BillSubCustomerId, processResult.BusinessContext.OrgId, processResult.BusinessContext.OrgUnitId, processResult.CreditTransfer.OrderCurrencyCode);

            foreach (GetCustomerCreditBalancesOutput customerTransfer in creditBalancesList)
            {
                // The list is created on the first row, so with no credit rows
                // CreditTransferDetails stays as it was, and ValidateTransferData then rejects a
                // null or empty list.
                if (processResult.CreditTransfer.CreditTransferDetails == null)
                {
                    processResult.CreditTransfer.CreditTransferDetails = new List<CreditTransferDetailDTO>();
                }
                CreditTransferDetailDTO creditTransferDetail = Global.GetHelperObject<CreditTransferDetailDTO>(NamespaceEnum.AccountingInfo, "CreditTransferDetailDTO");
                if (creditTransferDetail != null)
                {
                    creditTransferDetail.OrderDate = customerTransfer.OrderDate;
                    creditTransferDetail.OrderNumber = customerTransfer.OrderNumber;
                    creditTransferDetail.OrderLineNumber = customerTransfer.OrderLineNumber;
                    creditTransferDetail.Subsystem = customerTransfer.Subsystem;
                    creditTransferDetail.LineStatusCode = customerTransfer.LineStatusCode;
                    creditTransferDetail.Description = customerTransfer.Description;
                    creditTransferDetail.ShipMasterCustomerId = customerTransfer.ShipMasterCustomerId;
                    creditTransferDetail.ShipSubCustomerId = customerTransfer.ShipSubCustomerId;
                    creditTransferDetail.ShipCustomerLabelName = customerTransfer.ShipLabelName;
                    creditTransferDetail.Xrate = customerTransfer.ExchangeRate;
                    creditTransferDetail.AvailableCreditBalance = customerTransfer.AvailableAmount;

                    processResult.CreditTransfer.CreditTransferDetails.Add(creditTransferDetail);

                }
            }
        }

        /// <summary>
        /// Returns false with no issue recorded when there is no result, no detail or no paid line.
        /// Otherwise it clears the paid line's issues and passes two checks to Assert, each with
        /// its issue code: at least one detail selected, and NewOrderBalance not below zero. Both
        /// checks always run, so both issues can be reported together; the return is true only when
        /// both pass.
        /// </summary>
        protected virtual bool ValidateTransferData(CreditTransferProcessResult processResult)
        {
            //Is there anything selected for transfer?:
            if (processResult == null || processResult.CreditTransfer == null || processResult.CreditTransfer.CreditTransferDetails == null || processResult.CreditTransfer.CreditTransferDetails.Count == 0 || processResult.PaidLineList == null || processResult.PaidLineList.Count == 0)
            {
                return false;
            }

            processResult.PaidLineList[0].ValidationIssues.RemoveAll();

            var lineCountIssue = (!processResult.CreditTransfer.CreditTransferDetails.Any(a => (a.IsSelectedForTransfer)));
            bool validTransfer = (!lineCountIssue);
            processResult.PaidLineList[0].ValidationIssues.Assert(lineCountIssue, new IssueBase("NUMBER_OF_LINES_SELECTED_FOR_CREDIT_TRANSFER_ISSUE", processResult.PaidLineList[0]));

            //Does the balance on the order go negative?
            var paidAmountIssue = (processResult.CreditTransfer.NewOrderBalance < 0m);
            // Overwritten only when the selection check passed, so a valid balance cannot hide a
            // missing selection.
            if (validTransfer)
            {
                validTransfer = (!paidAmountIssue);
            }
            processResult.PaidLineList[0].ValidationIssues.Assert(paidAmountIssue, new IssueBase("SELECTED_RECEIPT_FOR_CREDIT_TRANSFER_AMOUNT_ISSUE", processResult.PaidLineList[0]));

            return validTransfer;
        }

        /// <summary>
        /// Works in two passes: every selected detail is first turned into receipt portions, then
        /// each portion becomes a line-level receipt transfer onto the target line. When validation
        /// fails, Success is left untouched. Success ends false on any failed step or when no
        /// portion is found. Transfers created before a failed call are not undone here.
        /// </summary>
        public virtual CreditTransferProcessResult ApplyTransfer(CreditTransferProcessResult processResult)
        {
            if (!ValidateTransferData(processResult))
            {
                return processResult;
            }

            List<TransferableReceipt> receiptsToBeTransferred = new List<TransferableReceipt>();
            processResult.Success = true;
            //Calculate what receipts can be transferred...
            foreach (CreditTransferDetailDTO detail in processResult.CreditTransfer.CreditTransferDetails)
            {
                if (!detail.IsSelectedForTransfer)
                    continue;

                // The detail's own AvailableCreditBalance is passed as the transfer-to balance; a
                // false return stops before any transfer is created.
                if (!CalculateAndTransferReceipts(processResult, detail, processResult.PaidLineList[0], detail.AvailableCreditBalance, receiptsToBeTransferred))
                {
                    processResult.Success = false;
                    return processResult;
                }
            }

            //Perform reversal:
            if (processResult.Success && receiptsToBeTransferred != null && receiptsToBeTransferred.Count > 0)
            {
                // Each portion moves its amount from its source order line to the target order and
                // line.
                foreach (TransferableReceipt transferableReceipt in receiptsToBeTransferred)
                {
                    ARReceipt receiptInfo = transferableReceipt.Receipt;

                    if (!receiptInfo.CreateReceiptTransferLineLevel(transferableReceipt.OrderNumber, transferableReceipt.OrderLineNumber, processResult.CreditTransfer.TargetOrderNumber, processResult.CreditTransfer.TargetOrderLineNumber, transferableReceipt.TransferAmount))
                    {
                        processResult.Success = false;
                        return processResult;
                    }

                }
            }
            else
            {
                // Finding no portion for any selected line, for example because no receipt is
                // posted or none has a negative total, counts as failure.
                processResult.Success = false;
                return processResult;
            }

            processResult.Success = true;
            return processResult;

        }


        /// <summary>
        /// Loads AR transactions for the credit line's order, line, subsystem and ship-to customer
        /// paid in the given currency, and returns the receipts behind them.
        /// </summary>
        protected virtual List<ARReceipt> GetReceiptsForTransfer(CreditTransferDetailDTO transferDetail, BusinessContext businessContext, String currencyCode)
        {

            ARTransactions transactions = Global.GetCollection(businessContext, NamespaceEnum.AccountingInfo, "ARTransactions") as ARTransactions;
            transactions.Filter.Add("OrderNumber", transferDetail.OrderNumber);
            transactions.Filter.Add("OrderLineNumber", transferDetail.OrderLineNumber.ToString());
            transactions.Filter.Add("Subsystem", transferDetail.Subsystem);
            transactions.Filter.Add("ShipMasterCustomerID", transferDetail.ShipMasterCustomerId);
            transactions.Filter.Add("ShipSubCustomerID", transferDetail.ShipSubCustomerId.ToString());
            transactions.Filter.Add("PaymentCurrencyCode", currencyCode);
            transactions.Fill();

            // Transactions with receipt number 0 are left out; Distinct keeps a receipt reached
            // through several transactions once, under the receipt type's equality.
            List<ARReceipt> receiptInfos = transactions.Where(a => ((ARTransaction)a).ReceiptNumber != 0).Select(a => (ARReceipt)((ARTransaction)a).ReceiptInfo).Distinct().ToList();

            return receiptInfos;
        }

        //Calculates how much on a given receipt can be successfully reversed onto a given transfer-to (credit) line:
        protected virtual bool CalculateAndTransferReceipts(CreditTransferProcessResult processResult, CreditTransferDetailDTO transferFromLine, Milerel.API.Generated.OrderInfo.OrderDetail transferToDetailLine, decimal transferToLineBalance, List<TransferableReceipt> receiptsToBeTransferred)
        {
            List<ARReceipt> receiptInfos = null;

            decimal transferAmount = new decimal();
            decimal amountWeCanReverse = new decimal();
            bool transferSuccess = true;
            decimal totalReceiptAmount = new decimal();

            // Receipts are searched in the paid line's currency, not the credit line's.
            receiptInfos = GetReceiptsForTransfer(transferFromLine, processResult.BusinessContext, processResult.PaidLineList[0].CurrencyCode);
            // A negative available credit skips the search and reports success with nothing added.
            if (transferFromLine.AvailableCreditBalance >= 0)
            {
                // The amount is capped by the available credit: a balance of -150 with 100
                // available gives 150 > 100, so 100 is moved; with 100 available and a balance of
                // 80, 80 is moved.
                if (Math.Abs(transferToLineBalance) > transferFromLine.AvailableCreditBalance)
                {
                    transferAmount = transferFromLine.AvailableCreditBalance;
                }
                else
                {
                    transferAmount = transferToLineBalance;
                }

                for (int i = 0; i <= receiptInfos.Count - 1; i++)
                {
                    ARReceipt receiptInfo = receiptInfos[i];
                    if (receiptInfo.PostedFlag)
                    {
                        // Sums actual amounts over the receipt's transactions except type code
                        // "9"; only a negative total counts as movable credit.
                        totalReceiptAmount = receiptInfo.Transactions.Expand().Where(a => (!((ARTransaction)a).TransactionTypeCode.Equals("9"))).Sum(a => ((ARTransaction)a).ActualAmount);
                        if (totalReceiptAmount < 0)
                        {
                            //Make amount positive:
                            totalReceiptAmount = totalReceiptAmount * -1;

                            // Takes the smaller of the receipt's credit and what is left: a -60
                            // receipt with 100 left gives 60, leaving 40; a following -80 receipt
                            // gives 40, leaving 0 and ending the loop.
                            if (totalReceiptAmount <= transferAmount)
                            {
                                amountWeCanReverse = totalReceiptAmount;
                            }
                            else
                            {
                                amountWeCanReverse = transferAmount;
                            }

                            // Uses today's server date unless a financial batch of type
                            // ADJUSTMENT, compared ignoring case, exists for the context; then its
                            // batch date is used.
                            var batchDate = Global.App.ServerDateTime.Date;
                            if ((Global.FinancialBatches.Exists(processResult.BusinessContext) && Global.FinancialBatches[processResult.BusinessContext].BatchTypeCode.Equals("ADJUSTMENT", StringComparison.InvariantCultureIgnoreCase)))
                            {
                                batchDate = Global.FinancialBatches[processResult.BusinessContext].BatchDate;
                            }
                            // A receipt dated after the transfer date fails the whole calculation;
                            // portions already added stay listed, but ApplyTransfer returns before
                            // using them.
                            if (receiptInfo.ReceiptDate > batchDate)
                            {
                                processResult.PaidLineList[0].ValidationIssues.Assert(true, new IssueBase("RECEIPT_DATE_AFTER_TRANSFER_DATE_ISSUE", processResult.PaidLineList[0], null, new string[] { receiptInfo.ReceiptNumber.ToString() }));
                                transferSuccess = false;
                                break;
                            }

                            TransferableReceipt newTransferableReceipt = Global.GetHelperObject<TransferableReceipt>(NamespaceEnum.AccountingInfo, "TransferableReceipt");
                            newTransferableReceipt.OrderNumber = transferFromLine.OrderNumber;
                            newTransferableReceipt.OrderLineNumber = transferFromLine.OrderLineNumber;
                            newTransferableReceipt.TransferAmount = amountWeCanReverse;
                            newTransferableReceipt.Receipt = receiptInfo;
                            receiptsToBeTransferred.Add(newTransferableReceipt);

                            transferAmount = transferAmount - amountWeCanReverse;

                            if (transferAmount <= 0)
                                break;
                        }

                    }
                }
            }
            return transferSuccess;
        }
        #endregion
    }
}
