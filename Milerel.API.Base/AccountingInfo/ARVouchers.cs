/*
 * Builds a refund voucher against one cash receipt for one or more lines of an order, adds one
 * refund transaction per line and, for credit card vouchers, starts card authorization.
 * CreateRefundForSingleReceiptAndMultipleOrderLines loads the receipt and checks each requested
 * line's refund against what that receipt paid on the line. At the first failure it asserts a
 * validation issue and returns an empty voucher collection. CreateVoucherForReceipt then builds
 * the voucher header, and SetFarTransactionValuesForRefund fills each transaction, using
 * GetPaymentAmountFromActual to convert into the receipt currency and GetExchangeRate for rates
 * valid on the transaction date, both relative to BaseCurrency from cached organization data.
 */
using TIMSS.Common;
using System;
using System.Linq;
using System.Text;
using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Base.OrderInfo;
using static Milerel.API.Core.CCProcessingInterface;
using Milerel.API.Generated.ApplicationInfo;

namespace Milerel.API.Base.AccountingInfo
{
    [Serializable]
    internal class ARVouchers : Generated.AccountingInfo.ARVouchers
    {
        /// <summary>
        /// The constructors pass their arguments straight to the generated base class; the first
        /// one supports deserialization.
        /// </summary>
        public ARVouchers(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
        public ARVouchers() : base() { }
        public ARVouchers(String UserId, string OrgId, string OrgUnitId) : base(UserId, OrgId, OrgUnitId) { }
        public ARVouchers(String Name, BusinessObject ParentObject) : base(Name, ParentObject) { }

        /// <summary>
        /// OrderLineNumbers and OrderLineAmountToRefund are read in parallel by index, so the
        /// amounts array must be at least as long as the line array. Entries with a line number of
        /// zero or less are skipped in both passes. Nothing is created until every positive line
        /// has passed validation, and every exit returns a voucher collection, empty on failure.
        /// </summary>
        public override Generated.AccountingInfo.ARVouchers CreateRefundForSingleReceiptAndMultipleOrderLines
        (long ReceiptNumber
            , string OrderNumber            
            , int[] OrderLineNumbers
            , decimal[] OrderLineAmountToRefund
            , bool IsCheckRefund
            , bool IsPreSettled
            , CreditCard CreditCardInfo, Generated.OrderInfo.OrderMaster orderMaster, decimal voucherAmount, decimal baseVoucherAmount)
        {
            // These per-line balances are recomputed inside the loop for each requested line.
            var receiptCurrTotalAmountAssigned = 0.0M;
            var receiptBaseTotalAmountAssigned = 0.0M;

            ARReceipts oReceipts = null;
            ARVoucher oVoucher = null;
            ARVouchers oVouchers = null;

            #region Declaring the variables needed to create a refund voucher
            // Sum of the requested refund amounts over all positive lines; it becomes the voucher
            // amount passed to CreateVoucherForReceipt.
            decimal TotalTxnAmount = 0.0M;
            #endregion

            // Get the receipt using ReceiptNumber
            oVouchers = GetCollection(NamespaceEnum.AccountingInfo, "ARVouchers") as ARVouchers;
            // Both collections come from the same business context; oVouchers starts empty so the
            // early returns below hand back an empty collection carrying no voucher.
            oReceipts = GetCollection(NamespaceEnum.AccountingInfo, "ARReceipts") as ARReceipts;

            // Only the first receipt returned for this number is used below.
            oReceipts.Fill(ReceiptNumber);

            // With no receipt found, the issue is raised on the order master rather than on a
            // line.
            if (oReceipts.Count == 0)
            {
                orderMaster.ValidationIssues.Assert
                (true
                , new IssueBase("RECEIPT_NUMBER_SPECIFIED_FOR_REFUND_IS_INVALID_ISSUE", orderMaster, null, new string[] { ReceiptNumber.ToString() }));

                return oVouchers;
            }
           
            // Builds a suffix such as " Line number(s) 1,2" that is appended to the voucher
            // comment once the voucher exists.
            StringBuilder strLineNumbers = new StringBuilder();
            strLineNumbers.Append(" Line number(s) ");

            OrderDetail baseOrderDetail = null;
            for (int intTransactionIndex = OrderLineNumbers.GetLowerBound(0); intTransactionIndex <= OrderLineNumbers.GetUpperBound(0); intTransactionIndex++)
            {
                // The detail is looked up before the positive-number check, but its value is only
                // used for positive line numbers.
                baseOrderDetail = orderMaster.Details.Find(a => a.OrderLineNumber == OrderLineNumbers[intTransactionIndex]) as OrderDetail;
                if (OrderLineNumbers[intTransactionIndex] > 0)
                {
                    if(baseOrderDetail == null)
                    {
                        // A positive line number with no matching order detail stops the whole
                        // refund, even if earlier lines were valid.
                        orderMaster.ValidationIssues.Assert(true
                            , new IssueBase("ORDER_LINE_NO_INVALID_FOR_REFUND_ISSUE", orderMaster, null, new string[] { OrderLineNumbers[intTransactionIndex].ToString()}));
                        return oVouchers;
                    }

                    receiptCurrTotalAmountAssigned = 0.0M;
                    receiptBaseTotalAmountAssigned = 0.0M;
                    // Only the receipt's transactions on the current order line number feed the
                    // available balance.
                    foreach (Generated.AccountingInfo.ARTransaction oReceiptTransaction in oReceipts[0].Transactions)
                    {
                        var arTransaction = oReceiptTransaction as ARTransaction;
                        if (arTransaction.OrderLineNumber == OrderLineNumbers[intTransactionIndex])
                        {
                            // receiptCurrTotalAmountAssigned and receiptBaseTotalAmountAssigned
                            // are reset for each line, so the balance covers only the requested
                            // line. Receipt transactions are subtracted, so
                            // payments are expected to be stored as negative amounts to make this
                            // total positive.
                            receiptCurrTotalAmountAssigned -= arTransaction.ActualAmount;
                            receiptBaseTotalAmountAssigned -= arTransaction.PaymentAmount;
                        }
                    }

                    // The refund is checked against this line's balance alone. For example, with
                    // payments of 50 on line 1 and 30 on line 2, refunding 60 on line 2 fails
                    // because only 30 is available on that line.
                    if (receiptCurrTotalAmountAssigned < OrderLineAmountToRefund[intTransactionIndex])
                    {
                        // This issue is raised on the order detail, not the order master, so
                        // callers must inspect line-level issues to see it.
                        baseOrderDetail.ValidationIssues.Assert(true
                            , new IssueBase("AMOUNT_TOBE_REFUNDED_ISNOT_AVAILABLE_FOR_ORDER_LINE_ISSUE", baseOrderDetail, null, new string[] { OrderLineNumbers[intTransactionIndex].ToString(), ReceiptNumber.ToString() }));
                        return oVouchers;
                    }
                    // Example: lines [1, 2] with amounts [20, 30] give a total of 50 and the
                    // suffix " Line number(s) 1,2".
                    TotalTxnAmount = TotalTxnAmount + OrderLineAmountToRefund[intTransactionIndex];
                    strLineNumbers.Append(OrderLineNumbers[intTransactionIndex]);

                    if (intTransactionIndex < OrderLineNumbers.GetUpperBound(0))
                    {
                        strLineNumbers.Append(",");
                    }
                }              
            }

            //Create the required voucher
            oVouchers = CreateVoucherForReceipt(oReceipts[0] as ARReceipt, OrderNumber, TotalTxnAmount, IsCheckRefund, IsPreSettled, CreditCardInfo, voucherAmount, baseVoucherAmount);
      
            // CreateVoucherForReceipt adds a voucher only when the total is above zero, so with a
            // total of zero this block is skipped and the collection is returned with no voucher.
            if (oVouchers != null && oVouchers.Count == 1)
            {
                oVoucher = oVouchers[0] as ARVoucher;
                (oVoucher as ARVoucher).Comments = oVouchers[0].Comments + strLineNumbers.ToString();

                //Write Transactions for each order line number
                for (int intTransactionIndex = OrderLineNumbers.GetLowerBound(0); intTransactionIndex <= OrderLineNumbers.GetUpperBound(0); intTransactionIndex++)
                {
                    if (OrderLineNumbers[intTransactionIndex] > 0)
                    {
                        // The detail is looked up again because the first loop kept only the last
                        // match; each positive line was already shown to have one.
                        baseOrderDetail = orderMaster.Details.Find(a => a.OrderLineNumber == OrderLineNumbers[intTransactionIndex]) as OrderDetail;

                        // Each new transaction is added to the single voucher, so the voucher ends
                        // up with one transaction per positive line.
                        ARTransaction oNewTransaction = oVoucher.Transactions.Add() as ARTransaction;

                        //Write the transaction details to the transaction collection
                        if (oNewTransaction != null)
                        {
                            // The transaction receives its voucher number and date from the
                            // voucher, so the voucher must be fully initialized before this call.
                            SetFarTransactionValuesForRefund(OrderLineAmountToRefund[intTransactionIndex], oNewTransaction, baseOrderDetail, oReceipts[0] as ARReceipt, oVouchers[0] as ARVoucher);
                        }
                    }
                  }

                //If any validation issues occur then exit method wihout voucher being processed
                if (oVouchers.ValidationIssues.Count > 0)
                {
                    // Issues raised while filling transactions leave the voucher unauthorized; the
                    // caller receives the collection with its issues.
                    return oVouchers;
                }
                else
                {
                    //Authorize the voucher amount                   
                    if (oVoucher.CreditCardFlag)
                    {
                        // A check refund clears CreditCardFlag in CreateVoucherForReceipt, so
                        // check refunds never reach this authorization.
                        oVoucher.AuthorizeCreditCard(CreditCardInfo, IsPreSettled, "FAR003A");
                    }
                }
            }
            return oVouchers;
        }

        /// <summary>
        /// Converts a line amount in the order detail's currency into the receipt's currency, where
        /// each Xrate is units of that currency per unit of base currency.
        /// </summary>
        private decimal GetPaymentAmountFromActual(decimal ActualAmount, OrderDetail oDetail, ARReceipt oReceipt)
        {
            decimal oPaymentAmount = 0;
            if (oReceipt.CurrencyCode == BaseCurrency)
            {
                // Receipt in base currency: divide out the detail rate. Example: 110 at a detail
                // rate of 1.1 gives 100.
                oPaymentAmount = ActualAmount / oDetail.Xrate;
            }
            else if(!oReceipt.CurrencyCode.StringsEqual(oDetail.CurrencyCode) && !oDetail.CurrencyCode.StringsEqual(BaseCurrency))
            {
                // Receipt and detail in different non-base currencies: convert to base, then to
                // the receipt currency. Example: 120 at 1.2 gives 100 base, times a receipt rate
                // of 0.9 gives 90.
                oPaymentAmount = ActualAmount / oDetail.Xrate;
                oPaymentAmount = oPaymentAmount * oReceipt.Xrate;
            }
            else if (oReceipt.CurrencyCode == oDetail.CurrencyCode)
            {
                // Same currency on both sides, so no conversion is applied.
                oPaymentAmount = ActualAmount;
            }
            else
            {
                // Remaining case, detail in base currency and receipt not: multiply by the receipt
                // rate. Example: 100 at 1.5 gives 150.
                oPaymentAmount = ActualAmount * oReceipt.Xrate;
            }
            // The result is rounded to the receipt currency's precision before returning.
            oPaymentAmount = Currency.Round(oPaymentAmount, oReceipt.CurrencyCode);
            return oPaymentAmount;
        }

        //Method to update the Transaction collection of the voucher collection
        private void SetFarTransactionValuesForRefund
            (decimal AmountToRefund
            , ARTransaction oNewTransaction
            , OrderDetail oDetail
            , ARReceipt oReceipt
            , ARVoucher oVoucher)
        {
            oNewTransaction.ReceiptNumber = oReceipt.ReceiptNumber;
            oNewTransaction.TransactionDate = oVoucher.TransactionDate;
            // The type code, application code and posted flag are written as fixed values for
            // every refund transaction this class creates.
            oNewTransaction.TransactionTypeCode = "2";
            oNewTransaction.VoucherNumber = oVoucher.VoucherNumber;

            if (oNewTransaction.CurrentOpenBatchInfo != null &&
                    oNewTransaction.CurrentOpenBatchInfo.BatchTypeCode.StringInArr(new string[] { "ADJUSTMENT", "REFUND" })
                )
            {
                // The batch is taken from the open batch only when it is an ADJUSTMENT or REFUND
                // batch; otherwise Batch keeps whatever value Add() gave it.
                oNewTransaction.Batch = oNewTransaction.CurrentOpenBatchInfo.BatchId;
            }
            oNewTransaction.Application = "FAR003A";
            oNewTransaction.PostedFlag = true;
            oNewTransaction.GLTransactionNumber = 0;
            // With no order detail, customer, currency and rate are taken from the receipt and the
            // payment side mirrors the actual amount in the receipt currency.
            if (oDetail == null)
            {
                oNewTransaction.Subsystem = "UAR";
                oNewTransaction.BillMasterCustomerId = oReceipt.BillMasterCustomerId;
                oNewTransaction.BillSubCustomerId = oReceipt.BillSubCustomerId;
                oNewTransaction.ShipMasterCustomerId = oReceipt.MasterCustomerId;
                oNewTransaction.ShipSubCustomerId = oReceipt.SubCustomerId;

                oNewTransaction.ActualCurrencyCode = oReceipt.CurrencyCode;
                oNewTransaction.Xrate = oReceipt.Xrate;
                oNewTransaction.XrateDate = oReceipt.XrateDate;
                oNewTransaction.ActualAmount = AmountToRefund;
                // Base amount divides by the receipt rate: 150 at a rate of 1.5 gives 100 in base
                // currency.
                oNewTransaction.BaseAmount = Currency.Round(AmountToRefund / oNewTransaction.Xrate, BaseCurrency);

                // The payment rate is the rate valid on the voucher's transaction date, which may
                // differ from the receipt's stored rate.
                oNewTransaction.PaymentXrate = GetExchangeRate(oNewTransaction.ActualCurrencyCode, oNewTransaction.TransactionDate).Xrate;
                oNewTransaction.PaymentAmount = oNewTransaction.ActualAmount;
                oNewTransaction.PaymentCurrencyCode = oNewTransaction.ActualCurrencyCode;
            }
            else
            {
                oNewTransaction.ActualCurrencyCode = oDetail.CurrencyCode;
                oNewTransaction.Xrate = oDetail.Xrate;
                oNewTransaction.XrateDate = oDetail.XrateDate;

                // Base amount and payment amount are derived from the unrounded refund amount;
                // only the stored actual amount is rounded to the detail currency.
                oNewTransaction.BaseAmount = Currency.Round(AmountToRefund / oNewTransaction.Xrate, BaseCurrency);
                // The actual amount stays in the order line's currency while the payment amount is
                // converted into the receipt's currency.
                oNewTransaction.PaymentAmount = Currency.Round(GetPaymentAmountFromActual(AmountToRefund, oDetail, oReceipt), oReceipt.CurrencyCode);

                oNewTransaction.ActualAmount = Currency.Round(AmountToRefund, oDetail.CurrencyCode);

                oNewTransaction.PaymentCurrencyCode = oReceipt.CurrencyCode;
                oNewTransaction.PaymentXrate = GetExchangeRate(oReceipt.CurrencyCode, oNewTransaction.TransactionDate).Xrate;

                oNewTransaction.OrganizationId = oDetail.OrganizationId;
                oNewTransaction.OrganizationUnitId = oDetail.OrganizationUnitId;
                oNewTransaction.OrderNumber = oDetail.OrderNumber;
                oNewTransaction.OrderLineNumber = oDetail.OrderLineNumber;
                oNewTransaction.ProductId = oDetail.ProductId;
                oNewTransaction.Subsystem = oDetail.Subsystem;

                oNewTransaction.InvoiceNumber = oDetail.InvoiceNumber;
                oNewTransaction.InvoiceDate = oDetail.InvoiceDate;
                // Bill-to customer comes from the order master, while ship-to customer comes from
                // the line itself.
                oNewTransaction.BillMasterCustomerId = oDetail.OrderMaster.BillMasterCustomerId;
                oNewTransaction.BillSubCustomerId = oDetail.OrderMaster.BillSubCustomerId;
                oNewTransaction.ShipMasterCustomerId = oDetail.ShipMasterCustomerId;
                oNewTransaction.ShipSubCustomerId = oDetail.ShipSubCustomerId;

            }
            // The comment is set last and overwrites any comment the new transaction had.
            oNewTransaction.Comments = "Refund - Voucher No." + oVoucher.VoucherNumber;
        }

        /// <summary>
        /// Read on every access from the cached organization data for the current business
        /// context's organization; it is the currency all Xrate values are expressed against.
        /// </summary>
        private String BaseCurrency
        {
            get
            {
                return Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData(BusinessContext, BusinessContext.OrgId).CurrencyCode;
            }
        }

        /// <summary>
        /// Returns the first rate row for the currency against the base currency whose start date
        /// is on or before TxnDate and whose end date is empty or on or after it.
        /// </summary>
        private ApplicationExchangeRate GetExchangeRate(string currency, DateTime TxnDate)
        {
            Generated.ApplicationInfo.ApplicationExchangeRates Rates
                    = GetCollectionReadOnly(NamespaceEnum.ApplicationInfo, nameof(Generated.ApplicationInfo.ApplicationExchangeRates)) as Generated.ApplicationInfo.ApplicationExchangeRates;

            Rates.Filter.Add("CurrencyCode", currency);
            Rates.Filter.Add("BaseCurrencyCode", BaseCurrency);

            //Condition for date range in the criteria
            Rates.Filter.Add(new FilterItem(String.Format("XRATE_DATE<='{0}' AND  (END_DATE IS NULL OR END_DATE>='{0}')", Functions.InvariantDateFormat(TxnDate))));

            Rates.Fill();
            return Rates[0];
        }

        /// <summary>
        /// VoucherAmount, the summed line refunds, only decides whether a voucher is created;
        /// voucherAmount and baseVoucherAmount become the stored refund amounts.
        /// </summary>
        private ARVouchers CreateVoucherForReceipt
            (ARReceipt ReceiptInfo
            , string OrderNumber
            , decimal VoucherAmount
            , bool IsCheckRefund
            , bool IsPreSettled
            , CreditCard CreditCardInfo, decimal voucherAmount, decimal baseVoucherAmount)
        {
            ARVouchers VouchersInfo = GetCollection(NamespaceEnum.AccountingInfo, "ARVouchers") as ARVouchers;
            ARVoucher oNewVoucher = null;
            #region Declaring the variables needed to create a refund voucher
            ARTransaction oNewTransaction = null;
            #endregion

            // A total of zero or less adds no voucher, so an empty collection is returned.
            if (VoucherAmount > 0)
            {
                //Initialize the voucher information
                oNewVoucher = VouchersInfo.Add() as ARVoucher;
                oNewVoucher.MasterCustomerId = ReceiptInfo.MasterCustomerId;
                oNewVoucher.SubCustomerId = ReceiptInfo.SubCustomerId;

                if (oNewVoucher.CurrentOpenBatchInfo != null &&
                    oNewVoucher.CurrentOpenBatchInfo.BatchTypeCode.StringInArr(new string[] { "ADJUSTMENT", "REFUND" })
                )
                {
                    // Dating order: an open ADJUSTMENT or REFUND batch sets the date; otherwise
                    // the later of today and the receipt date is used. Example: a receipt dated
                    // tomorrow gives a voucher dated tomorrow.
                    oNewVoucher.TransactionDate = oNewVoucher.CurrentOpenBatchInfo.BatchDate;
                }
                else if (Global.App.ServerDateTime.Date < ReceiptInfo.ReceiptDate)
                {
                    oNewVoucher.TransactionDate = ReceiptInfo.ReceiptDate;
                }
                else
                {
                    oNewVoucher.TransactionDate = Global.App.ServerDateTime.Date;
                }

                oNewVoucher.CurrencyCode = ReceiptInfo.CurrencyCode;
                oNewVoucher.VoucherStatusCode = "ACTIVE";

                // The exchange rate is looked up for the date chosen above, so the date must be
                // set first.
                ApplicationExchangeRate ExchRate = GetExchangeRate(ReceiptInfo.CurrencyCode, oNewVoucher.TransactionDate);
                oNewVoucher.ExchangeRate = ExchRate.Xrate;
                oNewVoucher.ExchangeRateDate = ExchRate.XrateDate;

                oNewVoucher.Comments = "Refund on Order #" + OrderNumber;
                // The address comes from the payor's primary address.
                oNewVoucher.CustomerAddressId = ReceiptInfo.PayorCustomer.PrimaryAddress.CustomerAddressId;
                oNewVoucher.AddressTypeCode = ReceiptInfo.PayorCustomer.PrimaryAddress.AddressTypeCode;
                oNewVoucher.APTransactionNumber = 0;

                // The credit card flag is copied from the receipt first, then cleared below for
                // check refunds, so the order of these steps matters.
                oNewVoucher.CreditCardFlag = ReceiptInfo.CreditCardFlag;
                oNewVoucher.PreSettled = IsPreSettled;

                // When refunding a check, ALWAYS disable Credit Card refund
                if (IsCheckRefund)
                {
                    oNewVoucher.PayByCheck = true;
                    oNewVoucher.CreditCardFlag = false;
                    oNewVoucher.PreSettled = false;
                }
            }

            if (oNewVoucher != null)
            {
                // Both refund amounts are set only when a voucher was added above.
                oNewVoucher.ActualRefundAmount = voucherAmount;
                oNewVoucher.RefundAmount = baseVoucherAmount;
            }
            
            return VouchersInfo;
        }
    }
}
