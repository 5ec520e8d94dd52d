/*
 * Turns an order's posted transactions into a refund and carries it out. CreateRefund sums each
 * order line's posted transactions into a RefundDTO, setting ActualCreditAmount and a reason where
 * a line has nothing to refund. The public CreateReceiptDetail then takes the lines the caller
 * marked IsSelectedForRefund, gathers the receipts that paid them, spreads each line's credit over
 * those receipts and converts the totals into base and payment currency. ProcessRefund converts
 * the caller's requested amounts back, validates them, spreads each receipt's amount onto its
 * receipt lines and saves vouchers. The RefundDTO and the OrderMaster are the state these steps
 * share, and each step reads fields the one before it filled. Validation results are written as
 * issues on the order and its lines.
 */
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated;
using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Generated.ApplicationInfo;
using Milerel.API.Generated.CreditCardInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.OrderInfo;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Text.RegularExpressions;
using TIMSS.Common;
using TIMSS.Enumerations;
using TIMSS.SqlObjects;
using static TIMSS.Common.Utilities;

namespace Milerel.API.Base.OrderInfo
{
    /// <summary>
    /// This is the Helper class for Refund Functional family
    /// </summary>
    [Serializable]
    public class RefundHelper
    {
        /// <summary>
        /// create refund for a order
        /// </summary>
        /// <param name="orderMaster">The order master.</param>
        /// <returns>RefundProcessResult</returns>
        [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling")]
        public virtual RefundProcessResult CreateRefund(OrderMaster orderMaster)
        {
            // The result points at the same orderMaster that was passed in, so changes made to the
            // order later in the refund flow are visible through ResultOrderMaster.
            var result = Global.GetHelperObject<RefundProcessResult>(NamespaceEnum.OrderInfo, "RefundProcessResult");
            result.Refund = Global.GetHelperObject<RefundDTO>(NamespaceEnum.OrderInfo, "RefundDTO");
            result.ResultOrderMaster = orderMaster;
            result.Refund.OrderNumber = orderMaster.OrderNumber;
            result.Refund.InvoiceCurrency = orderMaster.CurrencyCode;
            result.Refund.OrderDate = orderMaster.OrderDate;
            result.Refund.BillToLabelName = orderMaster.BillToCustomer.LabelName;
            // The list is created only when the order has at least one line. With no lines the
            // loop below never runs, so RefundDetails keeps whatever value the helper object
            // started with.
            if (orderMaster.Details.Expand().Count > 0)
            {
                result.Refund.RefundDetails = new List<RefundDetailDTO>();
            }

            foreach (OrderDetail detail in orderMaster.Details.Expand())
            {
                var line = Global.GetHelperObject<RefundDetailDTO>(NamespaceEnum.OrderInfo, "RefundDetailDTO");
                line.OrderNumber = detail.OrderNumber;
                line.OrderLineNumber = detail.OrderLineNumber;
                line.RelatedLineNumber = detail.RelatedLineNumber;
                line.LineLevel = detail.LineLevel;
                line.OrderQuantity = detail.OrderQuantity;
                line.PayPriority = detail.PayPriority;
                line.OrderDate = detail.OrderDate;
                // Only the invoice date is cut to its date part. OrderDate is copied as it is,
                // time included.
                line.InvoiceDate = detail.InvoiceDate.Date;
                if (detail.Product != null)
                {
                    line.ProductDescription = detail.Product.ShortName;
                }

                // When the order has no transactions, every amount keeps its initial value and
                // ReasonForNoRefund is not set, so such a line carries no explanation.
                if (orderMaster.Transactions.Expand().Count > 0)
                {
                    // Only posted transactions are counted, and only those on the same line
                    // number. One transaction can add to several totals because the type checks
                    // below are independent ifs, not else-ifs.
                    foreach (ARTransaction transaction in orderMaster.Transactions.Where(a => ((ARTransaction)a).PostedFlag))
                    {
                        if (transaction.OrderLineNumber == line.OrderLineNumber)
                        {
                            // Type 4 amounts go into ActualInvoicedAmount and also set SaleDate.
                            // When a line has several posted type 4 transactions, the date from
                            // the last one in collection order is kept.
                            if (StringsEqual(transaction.TransactionTypeCode, "4"))
                            {
                                line.ActualInvoicedAmount += transaction.ActualAmount;
                                line.SaleDate = transaction.TransactionDate;
                            }

                            if (StringsEqual(transaction.TransactionTypeCode, "6"))
                            {
                                line.ActualAdjustmentAmount += transaction.ActualAmount;
                            }

                            if (StringsEqual(transaction.TransactionTypeCode, "2"))
                            {
                                line.ActualRefundedAmount += transaction.ActualAmount;
                            }

                            if (StringsEqual(transaction.TransactionTypeCode, "1"))
                            {
                                line.ActualPaidAmount += transaction.ActualAmount;
                            }

                            if (StringsEqual(transaction.TransactionTypeCode, "3"))
                            {
                                line.ActualPaidAmount += transaction.ActualAmount;
                            }

                            // Types 1, 2 and 3 are netted together in ActualPaymentAmount.
                            // ActualPaidAmount counts only types 1 and 3, and ActualRefundedAmount
                            // counts only type 2.
                            if (StringInArr(transaction.TransactionTypeCode, new string[] { "1", "2", "3" }))
                            {
                                line.ActualPaymentAmount += transaction.ActualAmount;
                            }

                            // The balance sums types 1 through 6, so type 9 amounts never reach
                            // the balance or the credit. Example: a type 4 of 100 and a type 1 of
                            // -130 give a balance of -30.
                            if (StringInArr(transaction.TransactionTypeCode, new string[] { "1", "2", "3", "4", "5", "6" }))
                            {
                                line.ActualOrderBalanceAmount += transaction.ActualAmount;
                            }

                            if (StringsEqual(transaction.TransactionTypeCode, "9"))
                            {
                                // Type 9 amounts count toward the deferred total only when they
                                // carry a receipt number.
                                if (transaction.ReceiptNumber > 0)
                                {
                                    line.ActualDeferredPaymentAmount += transaction.ActualAmount;
                                }
                            }
                        }
                    }

                    // The paid, payment and deferred sums have their sign flipped so that negative
                    // transaction amounts read as positive figures. The invoiced, adjustment and
                    // refunded sums keep their original sign. Example: a type 1 of -60 gives
                    // ActualPaidAmount 60 and ActualPaymentAmount 60.
                    line.ActualPaidAmount = line.ActualPaidAmount * -1;
                    line.ActualPaymentAmount = line.ActualPaymentAmount * -1;
                    line.ActualDeferredPaymentAmount = line.ActualDeferredPaymentAmount * -1;
                    // Credit is set only when the balance is below zero, and it becomes the size
                    // of that overpayment. Example: a balance of -30 gives ActualCreditAmount 30.
                    // A balance of zero or more leaves ActualCreditAmount untouched.
                    if (line.ActualOrderBalanceAmount < 0)
                    {
                        line.ActualCreditAmount = line.ActualOrderBalanceAmount * -1;
                    }

                    // A reason is recorded only when the net payment is zero or less. When the
                    // line's only payments are type 9 receipts, the message reports their flipped
                    // total. Otherwise the generic no-payment text is used.
                    if (line.ActualPaymentAmount <= 0)
                    {
                        if (line.ActualDeferredPaymentAmount > 0)
                        {
                            line.ReasonForNoRefund = string.Format("Order line has only deferred receipts of amount {0}.", line.ActualDeferredPaymentAmount);
                        }
                        else
                        {
                            line.ReasonForNoRefund = "Order line has no payment for refund.";
                        }
                    }
                }

                // Each order line gets a RefundDetailDTO whether or not it can be refunded. The
                // caller picks lines from this list by setting IsSelectedForRefund before calling
                // CreateReceiptDetail.
                result.Refund.RefundDetails.Add(line);
            }

            return result;
        }

        /// <summary>
        /// create receipt detail based on selected line in refund DTO
        /// </summary>
        /// <param name="orderMaster">The order master.</param>
        /// <param name="refundDto">The refund dto.</param>
        /// <returns>RefundProcessResult</returns>
        public virtual RefundProcessResult CreateReceiptDetail(OrderMaster orderMaster, RefundDTO refundDto)
        {
            // The result is built before the input checks, so the early return still hands back
            // the caller's objects with Success left as the helper object created it.
            var result = Global.GetHelperObject<RefundProcessResult>(NamespaceEnum.OrderInfo, "RefundProcessResult");
            result.Refund = refundDto;
            result.ResultOrderMaster = orderMaster;
            // A null order or DTO, a DTO whose order number differs from the order's, or missing
            // refund details all return without building any receipt details.
            if (orderMaster == null || refundDto == null || orderMaster.OrderNumber != refundDto.OrderNumber || refundDto.RefundDetails == null)
            {
                return result;
            }

            // Issues already on the order are cleared before the receipts are rebuilt, so nothing
            // raised by an earlier validation run is carried into this one.
            orderMaster.ValidationIssues.Clear();
            // The protected overload returns null when nothing is selected. Replacing that null
            // with an empty list lets the loops below, and the later ProcessRefund call, iterate
            // ReceiptDetails without a null check.
            refundDto.ReceiptDetails = CreateReceiptDetail(orderMaster, refundDto.RefundDetails) ?? new List<ReceiptDetailDTO>();
            foreach (ReceiptDetailDTO rcpt in refundDto.ReceiptDetails)
            {
                // A receipt's available amount is the sum of what its lines still hold.
                // ValidateRefund later compares the requested refund against this figure.
                rcpt.ActualAmountAvailable = rcpt.ReceiptOrderDetails.Sum(a => a.ActualAmountAvailable);
            }

            // The map holds the amount still unclaimed on each receipt line. Its keys are
            // "receiptNumber|orderLineNumber", for example "1001|3". A receipt line is seeded from
            // ActualAmountAvailable the first time it is met. After that, only the remaining
            // amount is read, so no receipt line gives more than it holds.
            var refundReceiptOrderDetailMap = new Hashtable();
            // Refund lines are served highest PayPriority first, then highest line number. Inside
            // each line, receipts are taken in ReceiptDetails order, so earlier receipts are
            // drained first.
            foreach (RefundDetailDTO line in refundDto.RefundDetails.OrderByDescending(a => a.PayPriority).ThenByDescending(a => a.OrderLineNumber))
            {
                decimal creditAmount = line.ActualCreditAmount;
                // Only selected lines that actually have credit hand out money. creditAmount is a
                // local copy, so the line's own ActualCreditAmount is not changed.
                if (line.IsSelectedForRefund && creditAmount > 0)
                {
                    foreach (ReceiptDetailDTO rcpt in refundDto.ReceiptDetails)
                    {
                        foreach (ReceiptOrderDetailDTO line2 in rcpt.ReceiptOrderDetails.OrderByDescending(a => a.PayPriority).ThenByDescending(a => a.OrderLineNumber))
                        {
                            if (line2.OrderLineNumber == line.OrderLineNumber)
                            {
                                decimal receiptLinePayment;
                                string receiptLineKey = $"{rcpt.ReceiptNumber}|{line2.OrderLineNumber}";
                                if (refundReceiptOrderDetailMap.Contains(receiptLineKey))
                                {
                                    receiptLinePayment = Convert.ToDecimal(refundReceiptOrderDetailMap[receiptLineKey]);
                                }
                                else
                                {
                                    receiptLinePayment = line2.ActualAmountAvailable;
                                    refundReceiptOrderDetailMap.Add(receiptLineKey, receiptLinePayment);
                                }

                                if (receiptLinePayment > 0)
                                {
                                    // Example: a line with credit 50 meets receipt A's line
                                    // holding 30, then receipt B's line holding 40. A gets 30 and
                                    // is left with 0, leaving credit 20. B gets 20 and is left
                                    // with 20. Default and Requested are raised together so they
                                    // start out equal.
                                    if (receiptLinePayment > creditAmount)
                                    {
                                        rcpt.DefaultActualRefundAmount += creditAmount;
                                        rcpt.RequestedActualRefundAmount += creditAmount;
                                        receiptLinePayment -= creditAmount;
                                        creditAmount = 0;
                                    }
                                    else
                                    {
                                        rcpt.DefaultActualRefundAmount += receiptLinePayment;
                                        rcpt.RequestedActualRefundAmount += receiptLinePayment;
                                        creditAmount -= receiptLinePayment;
                                        receiptLinePayment = 0;
                                    }

                                    // The remainder is written back so that any later visit to the
                                    // same receipt line starts from what is left.
                                    refundReceiptOrderDetailMap[receiptLineKey] = receiptLinePayment;
                                }
                            }
                        }
                    }
                }
            }

            // The requested amounts built so far are in order currency. This loop derives the base
            // and payment currency figures from them for each receipt.
            foreach (ReceiptDetailDTO rcpt in refundDto.ReceiptDetails)
            {
                if (StringsEqual(rcpt.OrderCurrencyCode, rcpt.BaseCurrencyCode))
                {
                    rcpt.RequestedBaseRefundAmount = rcpt.RequestedActualRefundAmount;
                }
                else
                {
                    // When the order currency differs from base, the amount is divided by the
                    // current rate and rounded in base currency. Example: 90 at a rate of 0.9
                    // gives 100.
                    rcpt.RequestedBaseRefundAmount = Currency.Round(rcpt.RequestedActualRefundAmount / rcpt.CurrentBaseExchangeRateFromOrderCurrency, rcpt.BaseCurrencyCode);
                }

                // The Default copies let ProcessRefund tell later whether the caller edited
                // RequestedPaymentRefundAmount.
                rcpt.DefaultBaseRefundAmount = rcpt.RequestedBaseRefundAmount;
                if (StringsEqual(rcpt.OrderCurrencyCode, rcpt.CurrencyCode))
                {
                    rcpt.RequestedPaymentRefundAmount = rcpt.RequestedActualRefundAmount;
                }
                else
                {
                    // The payment amount comes from the base amount times the receipt's own rate,
                    // rounded in the receipt currency. Example: base 100 at 1.2 gives 120.
                    rcpt.RequestedPaymentRefundAmount = Currency.Round(rcpt.RequestedBaseRefundAmount * rcpt.ExchangeRate, rcpt.CurrencyCode);
                }

                rcpt.DefaultPaymentRefundAmount = rcpt.RequestedPaymentRefundAmount;
            }

            return result;
        }

        /// <summary>
        /// Gets the base currency of the receipt's organization.
        /// </summary>
        /// <param name="receipt">The receipt.</param>
        /// <returns>base currency code</returns>
        protected virtual string GetBaseCurrency(ARReceipt receipt)
        {
            // The base currency is read from the cached organization record found through the org
            // id of the receipt's business context.
            return CachedApplicationOrganization.GetCachedData(receipt.BusinessContext, receipt.BusinessContext.OrgId).CurrencyCode;
        }

        /// <summary>
        /// Gets the exchange rate from the currency to the base currency.
        /// </summary>
        /// <param name="currency">The currency.</param>
        /// <param name="TxnDate">The transaction date.</param>
        /// <param name="receipt">The receipt.</param>
        /// <returns>exchange rate</returns>
        protected virtual ApplicationExchangeRate GetExchangeRate(string currency, DateTime TxnDate, ARReceipt receipt)
        {
            // The rate is looked up through a read-only collection filtered on the currency pair,
            // with the receipt's organization supplying the base currency, and the first filled
            // row is returned. CreateReceiptDetail falls back to a rate of 1 when this gives null.
            var exchangeRates = (ApplicationExchangeRates)receipt.GetCollectionReadOnly(NamespaceEnum.ApplicationInfo, "ApplicationExchangeRates");
            exchangeRates.Filter.Add("CurrencyCode", currency);
            exchangeRates.Filter.Add("BaseCurrencyCode", this.GetBaseCurrency(receipt));
            exchangeRates.Fill();
            return exchangeRates[0];
        }

        /// <summary>
        /// create receipt detail based on selected line in refund DTO
        /// </summary>
        /// <param name="orderMaster">The order master.</param>
        /// <param name="refundDetails">The refund details.</param>
        /// <returns>ReceiptDetailDTO list</returns>
        protected virtual List<ReceiptDetailDTO> CreateReceiptDetail(OrderMaster orderMaster, List<RefundDetailDTO> refundDetails)
        {
            // Null is returned when nothing is selected, and the caller then takes an empty
            // list for ReceiptDetails.
            if (orderMaster == null || refundDetails == null || refundDetails.Count == 0)
            {
                return null;
            }

            List<ReceiptDetailDTO> receiptDetails = new List<ReceiptDetailDTO>();
            // The selected lines use the same priority order as the public method. This order
            // decides which refund lines' transactions are scanned first when receipts are
            // collected below.
            List<RefundDetailDTO> selectedRefundDetails = refundDetails.Where(a => a.IsSelectedForRefund).OrderByDescending(a => a.PayPriority).ThenByDescending(a => a.OrderLineNumber).ToList();
            if (selectedRefundDetails.Count == 0)
            {
                return null;
            }

            // Only transaction types 1, 2 and 3 are kept. They are sorted newest first, then by
            // receipt number descending, and that order decides the order in which receipts enter
            // receiptInfo, and so the order of ReceiptDetails.
            List<BusinessObject> orderTransactions = orderMaster.Transactions.Expand()
                .Where(a => StringInArr(((ARTransaction)a).TransactionTypeCode, new string[] { "1", "2", "3" })).OrderByDescending(a => ((ARTransaction)a).TransactionDate).ThenByDescending(a => ((ARTransaction)a).ReceiptNumber).ToList();
            // Amounts are summed for each receipt and line pair and then negated, so that payments
            // show as positive. Example: -100 and +40 on the same pair give 60. Anonymous types
            // compare by value, so Distinct compares all four fields. Pairs with no net positive
            // payment amount are dropped.
            var receiptLines = orderMaster.Transactions.Expand()
                .Where(a => ((ARTransaction)a).ReceiptNumber > 0 && StringInArr(((ARTransaction)a).TransactionTypeCode, new string[] { "1", "2", "3" })).GroupBy(a => new { ((ARTransaction)a).ReceiptNumber, ((ARTransaction)a).OrderLineNumber }, (g, r) =>
                {
                    // The group is turned into an array once, so that the two sums do not
                    // enumerate it twice.
                    var arr = r as BusinessObject[] ?? r.ToArray();
                    return new
                    {
                        g.ReceiptNumber,
                        g.OrderLineNumber,
                        SumOfPaymentAmount = arr.Sum(a => ((ARTransaction)a).PaymentAmount) * -1,
                        SumOfActualAmount = arr.Sum(a => ((ARTransaction)a).ActualAmount) * -1
                    };
                }).Distinct().Where(a => a.SumOfPaymentAmount > 0).ToList();

            // receiptInfo collects each receipt that will get a ReceiptDetailDTO, one entry per
            // receipt number.
            var receiptInfo = Global.GetCollection(orderMaster.BusinessContext, NamespaceEnum.AccountingInfo, "ARReceipts") as ARReceipts;
            foreach (RefundDetailDTO detail in selectedRefundDetails)
            {
                foreach (BusinessObject transaction in orderTransactions)
                {
                    var oTxn = (ARTransaction)transaction;
                    // A receipt is added when it paid a selected line and at least one of its
                    // receipt and line pairs kept a positive net payment. That pair does not have
                    // to be on the selected line. The Any check on ReceiptNumber keeps duplicates
                    // out.
                    if (oTxn.ReceiptNumber > 0 && oTxn.OrderLineNumber == detail.OrderLineNumber)
                    {
                        if (receiptLines.Any(a => a.ReceiptNumber == oTxn.ReceiptNumber))
                        {
                            if (!receiptInfo.Any(a => ((ARReceipt)a).ReceiptNumber == oTxn.ReceiptNumber))
                            {
                                receiptInfo.Add(oTxn.ReceiptInfo);
                            }
                        }
                    }
                }
            }
            
            foreach (var bo in receiptInfo)
            {
                // Each collected receipt becomes one ReceiptDetailDTO. Its identity, amounts,
                // currencies, payment method and payor address are copied here before its receipt
                // lines are built.
                var rcpt = Global.GetHelperObject<ReceiptDetailDTO>(NamespaceEnum.OrderInfo, "ReceiptDetailDTO");
                var oReceipt = (ARReceipt)bo;
                rcpt.BusinessContext = oReceipt.BusinessContext;
                rcpt.ReceiptNumber = oReceipt.ReceiptNumber;
                rcpt.PayorMasterCustomerId = oReceipt.MasterCustomerId;
                rcpt.PayorSubCustomerId = oReceipt.SubCustomerId;
                rcpt.ReceiptDate = oReceipt.ReceiptDate;
                rcpt.ReceiptTypeCode = oReceipt.ReceiptTypeCode;
                rcpt.ReceiptAmount = oReceipt.ActualAmount;
                rcpt.BaseReceiptAmount = oReceipt.BaseAmount;
                rcpt.BaseCurrencyCode = this.GetBaseCurrency(oReceipt);
                // The order-to-base rate is looked up for today's server date. When no rate is
                // found, 1 is used, so the division in the public CreateReceiptDetail carries
                // amounts over unchanged.
                ApplicationExchangeRate orderXchangeRateForToday = this.GetExchangeRate(orderMaster.CurrencyCode, Global.App.ServerDateTime.Date, oReceipt);
                if (orderXchangeRateForToday != null)
                {
                    rcpt.CurrentBaseExchangeRateFromOrderCurrency = orderXchangeRateForToday.Xrate;
                }
                else
                {
                    rcpt.CurrentBaseExchangeRateFromOrderCurrency = 1;
                }

                rcpt.CurrencyCode = oReceipt.CurrencyCode;
                rcpt.ExchangeRate = oReceipt.Xrate;
                rcpt.ExchangeRateDate = oReceipt.XrateDate;
                rcpt.OrderCurrencyCode = orderMaster.CurrencyCode;
                rcpt.OrderExchangeRate = orderMaster.Xrate;
                rcpt.OrderExchangeRateDate = orderMaster.XrateDate;
                // These two flags feed the pay-by-check checks in ValidateRefund. CanPayByCheck is
                // true when the receipt has no card request answers, or when one of them is
                // approved with request type SALE or MANUAL-AUTH.
                rcpt.IsCCReqAnsExistForReceipt = oReceipt.CreditCardReqAnswers != null && oReceipt.CreditCardReqAnswers.Expand().Count > 0;
                rcpt.CanPayByCheck = oReceipt.CreditCardReqAnswers == null || oReceipt.CreditCardReqAnswers.Expand().Count == 0 || oReceipt.CreditCardReqAnswers.Find(a => ((CreditCardReqAnswer)a).ApprovedFlag && StringInArr(((CreditCardReqAnswer)a).ReqTypeCode, new string[] { "SALE", "MANUAL-AUTH" })) != null;
                rcpt.ReceiptOrderDetails = new List<ReceiptOrderDetailDTO>();
                rcpt.ReceiptStatusCode = oReceipt.ReceiptStatusCode;
                rcpt.PayorName = oReceipt.PayorCustomer.LabelName;
                // Every payor address is offered as a choice. Both the default and the requested
                // refund address start at the payor's primary address.
                rcpt.PayorAddresses = oReceipt.PayorCustomer.AddressDetails.Expand().Select(a => new RefundAddress
                {
                    AddressId = ((CustomerAddressDetail)a).CustomerAddressId,
                    AddressTypeCode = ((CustomerAddressDetail)a).AddressTypeCode,
                    AddressLabel = ((CustomerAddressDetail)a).Address.FormattedAddress
                }).ToList();
                rcpt.DefaultRefundToAddressTypeCode = oReceipt.PayorCustomer.PrimaryAddress.AddressTypeCode;
                rcpt.DefaultRefundToAddressID = oReceipt.PayorCustomer.PrimaryAddress.CustomerAddressId;
                rcpt.RequestedRefundToAddressTypeCode = oReceipt.PayorCustomer.PrimaryAddress.AddressTypeCode;
                rcpt.RequestedRefundToAddressId = oReceipt.PayorCustomer.PrimaryAddress.CustomerAddressId;

                // A receipt with neither a card reference nor a PaypalTransactionId gets blank
                // card fields. IsPayPalReceipt is not assigned on this path.
                if (oReceipt.CCReference.Length == 0 && oReceipt.PaypalTransactionId.Length == 0)
                {
                    rcpt.IsCCReceipt = false;
                    rcpt.CreditCardNumber = "";
                    rcpt.DefaultCCExpirationDate = DateTime.MinValue;
                    rcpt.DefaultCCName = "";
                    rcpt.DefaultCCAddress = "";
                    rcpt.DefaultCCCity = "";
                    rcpt.DefaultCCState = "";
                    rcpt.DefaultCCPostalCode = "";
                    rcpt.DefaultCCCountryCode = "";
                }
                else
                {
                    // Card number and expiry are copied only when a card reference exists. Name
                    // and address are copied for card and PaypalTransactionId receipts alike.
                    rcpt.IsCCReceipt = oReceipt.CCReference.Length > 0;
                    rcpt.IsPayPalReceipt = oReceipt.PaypalTransactionId.Length > 0;
                    if (rcpt.IsCCReceipt)
                    {
                        rcpt.CreditCardNumber = oReceipt.CCReference;
                        rcpt.DefaultCCExpirationDate = oReceipt.CCExpirationDate;
                    }

                    rcpt.DefaultCCName = oReceipt.CCName;
                    rcpt.DefaultCCAddress = oReceipt.CCAddress1;
                    rcpt.DefaultCCCity = oReceipt.CCCity;
                    rcpt.DefaultCCState = oReceipt.CCState;
                    rcpt.DefaultCCPostalCode = oReceipt.CCPostalCode;
                    rcpt.DefaultCCCountryCode = oReceipt.CCCountryCode;

                    string originalRequestType = string.Empty;
                    string originalAuthToken = string.Empty;
                    // The request type and token come back through the ref arguments together with
                    // the reference. All three are empty when the lookup finds nothing.
                    rcpt.OriginalCCAuthReference = this.GetOriginalCcAuthReference(orderMaster.BusinessContext, oReceipt.ReceiptNumber, ref originalRequestType, ref originalAuthToken);
                    rcpt.OriginalCCAuthRequestType = originalRequestType;
                    rcpt.OriginalCCAuthToken = originalAuthToken;

                    // try to select Forced to Refund matched with Sale type
                    if (string.IsNullOrEmpty(rcpt.OriginalCCAuthReference) && rcpt.IsCCReceipt)
                    {
                        // When forced refunds are allowed, a stored card profile reference stands
                        // in for the missing authorization, and its request type is marked
                        // CUSTOMER-PROFILE. If no profile matches, the reference stays empty, and
                        // ValidateRefund then requires a valid card number for this receipt.
                        rcpt.AllowForcedRefund = this.GetAllowForcedRefund(oReceipt);
                        if (rcpt.AllowForcedRefund)
                        {
                            rcpt.OriginalCCAuthReference = this.GetPayorCustomerCreditCardProfileReference(oReceipt);
                            if (!string.IsNullOrEmpty(rcpt.OriginalCCAuthReference))
                            {
                                rcpt.OriginalCCAuthRequestType = "CUSTOMER-PROFILE";
                            }
                        }
                    }
                }

                foreach (var line in receiptLines)
                {
                    // Receipt lines are built only for pairs on this receipt with a positive net
                    // actual amount, and only for order lines the caller selected.
                    // ActualAmountAvailable is that net amount.
                    if (line.SumOfActualAmount > 0 && line.ReceiptNumber == rcpt.ReceiptNumber)
                    {
                        RefundDetailDTO lineInDto = selectedRefundDetails.Find(a => a.OrderLineNumber == line.OrderLineNumber);
                        if (lineInDto != null)
                        {
                            ReceiptOrderDetailDTO newLine = Global.GetHelperObject<ReceiptOrderDetailDTO>(NamespaceEnum.OrderInfo, "ReceiptOrderDetailDTO");
                            newLine.OrderNumber = orderMaster.OrderNumber;
                            newLine.OrderLineNumber = line.OrderLineNumber;
                            newLine.ReceiptNumber = rcpt.ReceiptNumber;
                            // The order detail with the same line number supplies the pay priority
                            // and the order-side currency and rate for the receipt line.
                            OrderDetail transaction = orderMaster.Details.Expand().Find(a => a.OrderLineNumber == line.OrderLineNumber) as OrderDetail;
                            newLine.PayPriority = transaction.PayPriority;
                            newLine.ActualAmountAvailable = line.SumOfActualAmount;
                            newLine.OrderCurrencyCode = transaction.CurrencyCode;
                            newLine.OrderExchangeRate = transaction.Xrate;
                            newLine.OrderExchangeRateDate = transaction.XrateDate;
                            newLine.ReceiptCurrencyCode = rcpt.CurrencyCode;
                            newLine.ReceiptExchangeRate = rcpt.ExchangeRate;
                            newLine.ReceiptExchangeRateDate = rcpt.ExchangeRateDate;
                            rcpt.ReceiptOrderDetails.Add(newLine);
                            lineInDto.HasPaypalReceipt = true;
                        }
                    }
                }

                // Requested card fields start equal to the defaults, so the caller sees them
                // filled in and edits only what changes. The default check note is the text
                // CreateVoucherAndSave later compares against to find comments the user added.
                rcpt.RequestedCreditCardNumber = rcpt.CreditCardNumber;
                rcpt.RequestedCCExpirationDate = rcpt.DefaultCCExpirationDate;
                rcpt.RequestedCCName = rcpt.DefaultCCName;
                rcpt.RequestedCCAddress = rcpt.DefaultCCAddress;
                rcpt.RequestedCCCity = rcpt.DefaultCCCity;
                rcpt.RequestedCCState = rcpt.DefaultCCState;
                rcpt.RequestedCCPostalCode = rcpt.DefaultCCPostalCode;
                rcpt.RequestedCCCountryCode = rcpt.DefaultCCCountryCode;
                rcpt.RequestedCheckNotes = "Refund for order " + orderMaster.OrderNumber;
                rcpt.RequestedCheckNumber = "";
                rcpt.RequestedPresettledFlag = false;
                rcpt.RequestedCheckPreCutFlag = false;
                receiptDetails.Add(rcpt);
            }

            return receiptDetails;
        }

        /// <summary>
        /// Get original cc sale information
        /// </summary>
        /// <param name="businessContext">The business context.</param>
        /// <param name="receiptNo">The receipt no.</param>
        /// <param name="requestType">The request type</param>
        /// <param name="authToken">The auth token</param>
        /// <returns>Original CC info</returns>
        [SuppressMessage("Microsoft.Globalization", "CA1303:DoNotPassLiteralsAsLocalizedParameters", MessageId = "usp_GetOriginalCreditCardReferenceForRefund")]
        [SuppressMessage("Microsoft.Reliability", "CA2000:DisposeObjectsBeforeLosingScope")]
        protected virtual string GetOriginalCcAuthReference(BusinessContext businessContext, long receiptNo, ref string requestType, ref string authToken)
        {
            // The ref outputs are reset first, so the caller gets empty strings when the query
            // fails or returns no values.
            var originalCcAuthReference = string.Empty;
            requestType = string.Empty;
            authToken = string.Empty;
            // The stored procedure takes the receipt number and returns the request type,
            // reference and token as output parameters.
            var storedProcedureRequest = new StoredProcedureRequest("usp_GetOriginalCreditCardReferenceForRefund");
            storedProcedureRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_receipt_no", receiptNo, ParameterDirection.Input));
            storedProcedureRequest.InvocationParameters.Add(new StoredProcedureParameterItem("op_request_type_code", requestType, ParameterDirection.Output));
            storedProcedureRequest.InvocationParameters.Add(new StoredProcedureParameterItem("op_request_reference", originalCcAuthReference, ParameterDirection.Output));
            storedProcedureRequest.InvocationParameters.Add(new StoredProcedureParameterItem("op_request_token", authToken, ParameterDirection.Output));

            var queryResult = Global.App.Execute(businessContext, new QueryRequest(storedProcedureRequest, null));
            // Output parameters come back as rows of the ParameterReturnValues table, with the
            // name in column 0 and the value in column 1. Names are matched by suffix, and rows
            // with a null name or value are skipped, leaving that output empty.
            if (queryResult.Success && queryResult.DataSet != null && queryResult.DataSet.Tables["ParameterReturnValues"] != null)
            {
                foreach (DataRow row in queryResult.DataSet.Tables["ParameterReturnValues"].Rows)
                {
                    if (row.ItemArray.Length > 1 && row[0] != DBNull.Value && row[1] != DBNull.Value)
                    {
                        if (row[0].ToString().EndsWith("request_type_code"))
                        {
                            requestType = row[1].ToString();
                        }
                        else if (row[0].ToString().EndsWith("request_reference"))
                        {
                            originalCcAuthReference = row[1].ToString();
                        }
                        else if (row[0].ToString().EndsWith("request_token"))
                        {
                            authToken = row[1].ToString();
                        }
                    }
                }
            }

            return originalCcAuthReference;
        }

        /// <summary>
        /// Gets the allow forced refund.
        /// </summary>
        /// <param name="oReceipt">The receipt.</param>
        /// <returns>flag about allowing for forced refund</returns>
        protected virtual bool GetAllowForcedRefund(ARReceipt oReceipt)
        {
            // Whether a forced refund is allowed is decided by the card processing interface,
            // using the payment handler and merchant id from the receipt's batch.
            return new global::Milerel.API.Core.CCProcessingInterface().get_IsForcedRefundAllowed(oReceipt.BatchDetailInfo.PaymentHandler, oReceipt.BatchDetailInfo.MerchantId);
        }

        /// <summary>
        /// Gets the payor customer credit card profile reference.
        /// </summary>
        /// <param name="oReceipt">The receipt.</param>
        /// <returns>profile reference</returns>
        protected virtual string GetPayorCustomerCreditCardProfileReference(ARReceipt oReceipt)
        {
            // A profile matches when its card reference equals the receipt's and its payment
            // handler and merchant id equal the batch's PaymentHandler and Vendor. The first
            // matching profile that passes the date test below is returned.
            foreach (CustomerCreditCardProfile profile in oReceipt.PayorCustomer.CustomerCreditCardProfiles)
            {
                if (profile.CCReference == oReceipt.CCReference &&
                    profile.PaymentHandler == oReceipt.BatchDetailInfo.PaymentHandler &&
                    profile.MerchantId == oReceipt.BatchDetailInfo.Vendor)
                {
                    // The valid period is an interface parameter read per payment handler. A
                    // missing or non-numeric value becomes 1 day, because TryParse fails on null
                    // or on text.
                    var validPeriod = CachedApplicationInterfaceParameter.GetCachedData(oReceipt.BusinessContext, oReceipt.BusinessContext.OrgId, oReceipt.BusinessContext.OrgUnitId, profile.PaymentHandler, "CREDIT_CARD_PROFILE_VALID_PERIOD")?.ParameterValue;
                    var validPeriodNumber = 0;
                    if (validPeriod != "ALWAYS")
                    {
                        if (!int.TryParse(validPeriod, out validPeriodNumber))
                        {
                            validPeriodNumber = 1;
                        }
                    }

                    // ALWAYS accepts any matching profile. Otherwise only SALE profiles count, and
                    // only while ProfileDate plus the period is after the server time. Example: a
                    // profile dated day D with a 30 day period is accepted until D+30. Returns
                    // empty when none qualifies.
                    if (validPeriod == "ALWAYS" || (profile.ProfileReferenceType == "SALE" && profile.ProfileDate.AddDays(validPeriodNumber) > Global.App.ServerDateTime))
                    {
                        return profile.ProfileReference;
                    }
                }
            }

            return string.Empty;
        }

        /// <summary>
        /// Check if the specified Credit Card Number is valid
        /// </summary>
        /// <param name="biz">The biz.</param>
        /// <param name="cardNumber">Credit Card Number</param>
        /// <param name="receiptType">The receiptType.</param>
        /// <returns>Indicates validity of Credit Card number</returns>
        protected virtual bool IsCreditCardNumberValid(BusinessContext biz, string cardNumber, string receiptType)
        {
            var ret = false;
            ARReceiptTypes receiptTypes = null;
            // Receipt types are filled for the org, org unit and receipt type code. The card is
            // checked only when exactly one type matches. Zero or several matches return false.
            receiptTypes = Global.GetCollection(biz, NamespaceEnum.AccountingInfo, "ARReceiptTypes") as ARReceiptTypes;
            receiptTypes.Fill(biz.OrgId, biz.OrgUnitId, receiptType);
            if (receiptTypes.Count == 1)
            {
                ICCProcessingInterface ccProcess = new global::Milerel.API.Core.CCProcessingInterface();
                // Length, start digits and the check-digit flag come from that receipt type's
                // setup.
                ret = ccProcess.IsCreditCardNumberValid(cardNumber, receiptTypes[0].CCLength, receiptTypes[0].CCStartDigits, receiptTypes[0].ValidateCheckDigitFlag);
            }

            return ret;
        }

        /// <summary>
        /// transfer amount from refund line to receipt line
        /// </summary>
        /// <param name="receiptDetails">The receipt details.</param>
        /// <param name="refundDetails">The refund details.</param>
        protected virtual void PropogateRefundAmountToLines(List<ReceiptDetailDTO> receiptDetails, List<RefundDetailDTO> refundDetails)
        {
            // Nothing is changed when there are no receipts or no selected lines, so receipt line
            // amounts from any earlier call are left in place.
            if (receiptDetails == null || receiptDetails.Count == 0 || refundDetails == null || !refundDetails.Any(a => a.IsSelectedForRefund))
            {
                return;
            }

            // Every receipt line is reset first, so repeated calls do not add onto earlier
            // results.
            foreach (var rcpt in receiptDetails)
            {
                foreach (var line in rcpt.ReceiptOrderDetails)
                {
                    line.RequetedActualRefundAmount = decimal.Zero;
                }
            }

            // The map holds each selected line's remaining credit, keyed by its line number as
            // text. Hashtable.Add throws on a repeated key, so selected lines must have distinct
            // line numbers.
            var refundLineCreditAmountMap = new Hashtable();
            foreach (var line in refundDetails)
            {
                if (line.IsSelectedForRefund)
                {
                    refundLineCreditAmountMap.Add(line.OrderLineNumber.ToString(), line.ActualCreditAmount);
                }
            }

            // As in CreateReceiptDetail, the amount left on each receipt line is tracked under
            // "receiptNumber|orderLineNumber". It starts fresh here rather than carrying over
            // values from that method.
            var refundReceiptOrderDetailMap = new Hashtable();
            foreach (var rcpt in receiptDetails)
            {
                // creditReceiptAmount is how much of this receipt's requested total is still
                // unplaced. Receipts with no requested amount are skipped.
                if (rcpt.RequestedActualRefundAmount > 0)
                {
                    var creditReceiptAmount = rcpt.RequestedActualRefundAmount;
                    foreach (var line in rcpt.ReceiptOrderDetails.OrderByDescending(a => a.PayPriority).ThenByDescending(a => a.OrderLineNumber))
                    {
                        if (refundLineCreditAmountMap.Contains(line.OrderLineNumber.ToString()))
                        {
                            decimal toBePaidInReceipt = Convert.ToDecimal(refundLineCreditAmountMap[line.OrderLineNumber.ToString()]);
                            if (toBePaidInReceipt > 0)
                            {
                                decimal receiptLinePayment;
                                string receiptLineKey = $"{rcpt.ReceiptNumber}|{line.OrderLineNumber}";
                                if (refundReceiptOrderDetailMap.Contains(receiptLineKey))
                                {
                                    receiptLinePayment = Convert.ToDecimal(refundReceiptOrderDetailMap[receiptLineKey]);
                                }
                                else
                                {
                                    receiptLinePayment = line.ActualAmountAvailable;
                                    refundReceiptOrderDetailMap.Add(receiptLineKey, receiptLinePayment);
                                }

                                decimal paymentAmount = toBePaidInReceipt < receiptLinePayment ? toBePaidInReceipt : receiptLinePayment;
                                if (creditReceiptAmount > paymentAmount)
                                {
                                    line.RequetedActualRefundAmount += paymentAmount;
                                    toBePaidInReceipt -= paymentAmount;
                                    receiptLinePayment -= paymentAmount;
                                    creditReceiptAmount -= paymentAmount;
                                }
                                else
                                {
                                    line.RequetedActualRefundAmount += creditReceiptAmount;
                                    toBePaidInReceipt -= creditReceiptAmount;
                                    receiptLinePayment -= creditReceiptAmount;
                                    creditReceiptAmount -= creditReceiptAmount;
                                }

                                refundReceiptOrderDetailMap[receiptLineKey] = receiptLinePayment;
                                refundLineCreditAmountMap[line.OrderLineNumber.ToString()] = toBePaidInReceipt;
                            }
                        }
                    }

                    // A second pass runs when the receipt's requested total exceeds what the line
                    // credits absorbed, for example after the caller raised the amount. The rest
                    // goes onto lines of selected order lines in the same order, limited only by
                    // what each receipt line still holds.
                    if (creditReceiptAmount > 0)
                    {
                        foreach (var line in rcpt.ReceiptOrderDetails.OrderByDescending(a => a.PayPriority).ThenByDescending(a => a.OrderLineNumber))
                        {
                            if (refundLineCreditAmountMap.Contains(line.OrderLineNumber.ToString()))
                            {
                                string receiptLineKey = $"{rcpt.ReceiptNumber}|{line.OrderLineNumber}";
                                decimal receiptLinePayment;
                                if (refundReceiptOrderDetailMap.Contains(receiptLineKey))
                                {
                                    receiptLinePayment = Convert.ToDecimal(refundReceiptOrderDetailMap[receiptLineKey]);
                                }
                                else
                                {
                                    receiptLinePayment = line.ActualAmountAvailable;
                                    refundReceiptOrderDetailMap.Add(receiptLineKey, receiptLinePayment);
                                }

                                if (receiptLinePayment > 0)
                                {
                                    if (creditReceiptAmount > receiptLinePayment)
                                    {
                                        line.RequetedActualRefundAmount += receiptLinePayment;
                                        creditReceiptAmount -= receiptLinePayment;
                                        receiptLinePayment = 0;
                                    }
                                    else
                                    {
                                        line.RequetedActualRefundAmount += creditReceiptAmount;
                                        receiptLinePayment -= creditReceiptAmount;
                                        creditReceiptAmount = 0;
                                    }

                                    refundReceiptOrderDetailMap[receiptLineKey] = receiptLinePayment;
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// validate refund process
        /// </summary>
        /// <param name="orderMaster">The order master.</param>
        /// <param name="refundDto">The refund dto.</param>
        /// <returns>flag about valid refund or not</returns>
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")]
        [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling")]
        protected virtual bool ValidateRefund(OrderMaster orderMaster, RefundDTO refundDto)
        {
            // Returns false with no issues written for a null input, a mismatched order number, an
            // empty ReceiptDetails or no selected lines.
            if (orderMaster == null || refundDto == null || !StringsEqual(orderMaster.OrderNumber, refundDto.OrderNumber) || (refundDto.ReceiptDetails == null && refundDto.RefundDetails == null) || refundDto.ReceiptDetails.Count == 0 || !refundDto.RefundDetails.Any(a => a.IsSelectedForRefund))
            {
                return false;
            }

            bool retStatus = true;
            // Issues with these keys from an earlier run are removed. The loop runs backwards so
            // that Remove does not shift entries still to be visited.
            for (int i = orderMaster.ValidationIssues.Count - 1; i >= 0; i--)
            {
                IssueBase issue = orderMaster.ValidationIssues[i];
                if (issue != null)
                {
                    if (issue.Key.Contains("PRE_SETTLED_RECEIPT_REFUND_BYCHECK_ISSUE") ||
                        issue.Key.Contains("REFUND_AMOUNT_INVALID_ISSUE") ||
                        issue.Key.Contains("NO_REFUND_AMOUNT_ON_RECIPTS_ISSUE") ||
                        issue.Key.Contains("RECEIPT_NUMBER_SPECIFIED_FOR_REFUND_IS_INVALID_ISSUE") ||
                        issue.Key.Contains("ORDER_LINE_NO_INVALID_FOR_REFUND_ISSUE") ||
                        issue.Key.Contains("UNSETTLED_RECIPT_REFUND_BYCHECK_ISSUE") ||
                        issue.Key.Contains("AMOUNT_TOBE_REFUNDED_ISNOT_AVAILABLE_FOR_ORDER_LINE_ISSUE"))
                    {
                        orderMaster.ValidationIssues.Remove(issue);
                    }
                }
            }

            bool refundLineSelected = false;
            string preSettledReceiptRefundByCheck = string.Empty;
            string amountExceedsReceiptAmount = string.Empty;
            string unSettledReceiptRefundByCheck = string.Empty;
            bool existsUnfinalizedReceiptRefundByCheck = false;
            string receiptNumberToMeetInvalidCreditCardNumber = string.Empty;
            string receiptNumberToMeetCreditCardNotAuth = string.Empty;
            // Only receipts with a positive requested amount are checked. Each failed check
            // appends that receipt's number to a comma-separated list, for example "1001,1004",
            // which is later passed to its issue.
            foreach (ReceiptDetailDTO rcpt in refundDto.ReceiptDetails)
            {
                if (rcpt.RequestedActualRefundAmount > 0)
                {
                    if (!refundLineSelected)
                    {
                        refundLineSelected = true;
                    }

                    if (rcpt.RequestedPresettledFlag)
                    {
                        // A presettled refund that also asks for a check, by flag or by a check
                        // number, fails.
                        if (rcpt.RequestedPayByCheckFlag || !string.IsNullOrEmpty(rcpt.RequestedCheckNumber))
                        {
                            preSettledReceiptRefundByCheck = string.IsNullOrEmpty(preSettledReceiptRefundByCheck) ? rcpt.ReceiptNumber.ToString() : string.Format("{0},{1}", preSettledReceiptRefundByCheck, rcpt.ReceiptNumber.ToString());
                            if (retStatus)
                            {
                                retStatus = false;
                            }
                        }
                    }

                    // Asking for more than the receipt's lines hold fails. Example: available 80,
                    // requested 100.
                    if (rcpt.ActualAmountAvailable < rcpt.RequestedActualRefundAmount)
                    {
                        amountExceedsReceiptAmount = string.IsNullOrEmpty(amountExceedsReceiptAmount) ? rcpt.ReceiptNumber.ToString() : string.Format("{0},{1}", amountExceedsReceiptAmount, rcpt.ReceiptNumber.ToString());
                        if (retStatus)
                        {
                            retStatus = false;
                        }
                    }

                    // A card receipt refunded by check fails when card request answers exist but
                    // none is an approved SALE or MANUAL-AUTH.
                    if (rcpt.IsCCReceipt && rcpt.RequestedPayByCheckFlag && rcpt.IsCCReqAnsExistForReceipt && !rcpt.CanPayByCheck)
                    {
                        unSettledReceiptRefundByCheck = string.IsNullOrEmpty(unSettledReceiptRefundByCheck) ? rcpt.ReceiptNumber.ToString() : string.Format("{0},{1}", unSettledReceiptRefundByCheck, rcpt.ReceiptNumber.ToString());
                        if (retStatus)
                        {
                            retStatus = false;
                        }
                    }

                    // A card receipt with no card answers at all can be refunded by check, but
                    // only after the confirmation issue handled below is dealt with.
                    if (rcpt.IsCCReceipt && rcpt.RequestedPayByCheckFlag && !rcpt.IsCCReqAnsExistForReceipt && rcpt.CanPayByCheck)
                    {
                        if (!existsUnfinalizedReceiptRefundByCheck)
                        {
                            existsUnfinalizedReceiptRefundByCheck = true;
                        }
                    }

                    // A card refund with no original authorization fails outright unless forced
                    // refunds are allowed. When they are, the requested card number must be
                    // present, and if it is all digits it must also pass IsCreditCardNumberValid.
                    // A value with other characters skips that check.
                    if (rcpt.IsCCReceipt && !rcpt.RequestedPayByCheckFlag && !rcpt.RequestedPresettledFlag && string.IsNullOrEmpty(rcpt.OriginalCCAuthReference))
                    {
                        if (!rcpt.AllowForcedRefund)
                        {
                            receiptNumberToMeetCreditCardNotAuth = string.IsNullOrEmpty(receiptNumberToMeetCreditCardNotAuth) ? rcpt.ReceiptNumber.ToString() : string.Format("{0},{1}", receiptNumberToMeetCreditCardNotAuth, rcpt.ReceiptNumber.ToString());
                            if (retStatus)
                            {
                                retStatus = false;
                            }
                        }
                        else
                        {
                            if (string.IsNullOrEmpty(rcpt.RequestedCreditCardNumber) || (Regex.Match(rcpt.RequestedCreditCardNumber, "^[0-9]*$").Success && !this.IsCreditCardNumberValid(orderMaster.BusinessContext, rcpt.RequestedCreditCardNumber, rcpt.ReceiptTypeCode)))
                            {
                                receiptNumberToMeetInvalidCreditCardNumber = string.IsNullOrEmpty(receiptNumberToMeetInvalidCreditCardNumber) ? rcpt.ReceiptNumber.ToString() : string.Format("{0},{1}", receiptNumberToMeetInvalidCreditCardNumber, rcpt.ReceiptNumber.ToString());
                                if (retStatus)
                                {
                                    retStatus = false;
                                }
                            }
                        }
                    }
                }
            }

            // Each Assert gets the condition for its issue and, where a list was built, the
            // collected receipt numbers as the issue's last argument.
            orderMaster.ValidationIssues.Assert(!refundLineSelected, new global::Milerel.API.Core.Validation.IssueBase("NO_REFUND_AMOUNT_ON_RECIPTS_ISSUE", orderMaster, null, null));
            orderMaster.ValidationIssues.Assert(!string.IsNullOrEmpty(preSettledReceiptRefundByCheck), new global::Milerel.API.Core.Validation.IssueBase("PRE_SETTLED_RECEIPT_REFUND_BYCHECK_ISSUE", orderMaster, null, preSettledReceiptRefundByCheck));
            orderMaster.ValidationIssues.Assert(!string.IsNullOrEmpty(amountExceedsReceiptAmount), new global::Milerel.API.Core.Validation.IssueBase("REFUND_AMOUNT_INVALID_ISSUE", orderMaster, null, amountExceedsReceiptAmount));
            orderMaster.ValidationIssues.Assert(!string.IsNullOrEmpty(unSettledReceiptRefundByCheck), new global::Milerel.API.Core.Validation.IssueBase("UNSETTLED_RECIPT_REFUND_BYCHECK_ISSUE", orderMaster, null, unSettledReceiptRefundByCheck));
            orderMaster.ValidationIssues.Assert(!string.IsNullOrEmpty(receiptNumberToMeetInvalidCreditCardNumber), new global::Milerel.API.Core.Validation.IssueBase("INVALID_CREDIT_CARD_NUMBER_ISSUE", orderMaster, null, receiptNumberToMeetInvalidCreditCardNumber));
            orderMaster.ValidationIssues.Assert(!string.IsNullOrEmpty(receiptNumberToMeetCreditCardNotAuth), new global::Milerel.API.Core.Validation.IssueBase("CC_RECEIPTS_WITHOUT_AUTH_ISSUE", orderMaster, null, receiptNumberToMeetCreditCardNotAuth));
            // With no such receipts, the confirmation issue is asserted false. Otherwise the
            // issue's key goes to HandleResponseRequiredIssue, the issue is asserted when that
            // returns false, and validation fails while the issue is still in the collection.
            if (!existsUnfinalizedReceiptRefundByCheck)
            {
                orderMaster.ValidationIssues.Assert(false, new global::Milerel.API.Core.Validation.IssueBase("UNFINALIZED_RECEIPT_BEING_REFUNDED_BYCHECK_ISSUE", orderMaster, null, null));
            }
            else
            {
                string issueKey = IssueBase.GetIssueKey("UNFINALIZED_RECEIPT_BEING_REFUNDED_BYCHECK_ISSUE", orderMaster);
                if (!orderMaster.ValidationIssues.HandleResponseRequiredIssue(issueKey))
                {
                    orderMaster.ValidationIssues.Assert(true, new global::Milerel.API.Core.Validation.IssueBase("UNFINALIZED_RECEIPT_BEING_REFUNDED_BYCHECK_ISSUE", orderMaster, null, null));
                }

                if (retStatus && orderMaster.ValidationIssues[issueKey] != null)
                {
                    retStatus = false;
                }
            }

            // The single & makes both ValidateSaleDate and ValidateRefundLine run and record their
            // issues even when retStatus is already false.
            retStatus = retStatus & this.ValidateSaleDate(orderMaster, refundDto) & this.ValidateRefundLine(orderMaster, refundDto);

            return retStatus;
        }

        /// <summary>
        /// Validates the refund line.
        /// </summary>
        /// <param name="orderMaster">The order master.</param>
        /// <param name="refundDto">The refund dto.</param>
        /// <returns>flag about valid refund line or not</returns>
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")]
        protected virtual bool ValidateRefundLine(OrderMaster orderMaster, RefundDTO refundDto)
        {
            bool retStatus = true;
            // All refund lines are visited, selected or not. A line whose order detail is not
            // found returns false at once, leaving the lines after it unchecked.
            foreach (var refundDetail in refundDto.RefundDetails)
            {
                OrderDetail orderDetail = orderMaster.Details.Expand().Find(a => a.OrderLineNumber == refundDetail.OrderLineNumber) as OrderDetail;
                if (orderDetail == null)
                {
                    return false;
                }

                // The four date issues are asserted false first, so that a rerun starts with none
                // of them before the checks below decide.
                orderDetail.ValidationIssues.Assert(false, new IssueBase("REFUNDDATE_BEFORE_GLCLOSEDATE_ISSUE", orderDetail, null, null));
                orderDetail.ValidationIssues.Assert(false, new IssueBase("REFUNDDATE_BEFORE_SALEDATE_ISSUE", orderDetail, null, null));
                orderDetail.ValidationIssues.Assert(false, new IssueBase("REFUNDDATE_BEFORE_ORDERDATE_ISSUE", orderDetail, null, null));
                orderDetail.ValidationIssues.Assert(false, new IssueBase("REFUNDDATE_BEFORE_INVOICEDATE_ISSUE", orderDetail, null, null));
                if (refundDetail.IsSelectedForRefund)
                {
                    // The effective date is the later of today and the sale date, unless an
                    // ADJUSTMENT batch is open, in which case its batch date is used. Example:
                    // today the 10th and sale the 12th give the 12th. An ADJUSTMENT batch dated
                    // the 5th gives the 5th.
                    DateTime effectiveDate = Global.ServerDateTime.Date;
                    if (effectiveDate < refundDetail.SaleDate.Date)
                    {
                        effectiveDate = refundDetail.SaleDate.Date;
                    }

                    if (orderMaster != null && orderMaster.CurrentOpenBatchInfo != null && orderMaster.CurrentOpenBatchInfo.BatchTypeCode == "ADJUSTMENT")
                    {
                        effectiveDate = orderMaster.CurrentOpenBatchInfo.BatchDate.Date;
                    }

                    DateTime lastRefundDate = effectiveDate;

                    // Only MTG and XBT lines take a last refund date from their meeting or
                    // exhibition product. Other lines keep the effective date, so the test below
                    // passes for them.
                    if (StringsEqual(orderDetail.Subsystem, "MTG"))
                    {
                        if (orderDetail.Product != null && orderDetail.Product.MeetingProduct != null)
                        {
                            lastRefundDate = orderDetail.Product.MeetingProduct.LastRefundDate.Date;
                        }
                    }

                    if (StringsEqual(orderDetail.Subsystem, "XBT"))
                    {
                        if (orderDetail.Product != null && orderDetail.Product.ExhibitionProduct != null)
                        {
                            lastRefundDate = orderDetail.Product.ExhibitionProduct.LastRefundDate.Date;
                        }
                    }

                    // A line refunded after its last refund date needs a confirmation. Validation
                    // fails while that issue stays in the line's collection after
                    // HandleResponseRequiredIssue.
                    if (lastRefundDate >= effectiveDate)
                    {
                        orderDetail.ValidationIssues.Assert(false, new IssueBase("ALLOW_REFUND_AFTER_LAST_DATE_CONFIRMATION_ISSUE", orderDetail, null, orderDetail.OrderLineNumber.ToString()));
                    }
                    else
                    {
                        string issueKey = IssueBase.GetIssueKey("ALLOW_REFUND_AFTER_LAST_DATE_CONFIRMATION_ISSUE", orderDetail);
                        if (!orderDetail.ValidationIssues.HandleResponseRequiredIssue(issueKey))
                        {
                            orderDetail.ValidationIssues.Assert(true, new IssueBase("ALLOW_REFUND_AFTER_LAST_DATE_CONFIRMATION_ISSUE", orderDetail, null, orderDetail.OrderLineNumber.ToString()));
                        }

                        if (orderDetail.ValidationIssues[issueKey] != null)
                        {
                            retStatus = false;
                        }
                    }

                    // The date checks run in order, and only the first failure is asserted. The GL
                    // close date comes from the first cached organization row. Since the effective
                    // date is never before the sale date unless an ADJUSTMENT batch is open, the
                    // sale date issue can arise only with such a batch.
                    if (effectiveDate <= CachedApplicationOrganization.GetCachedData(orderMaster.BusinessContext)[0].GLCloseDate.Date)
                    {
                        orderDetail.ValidationIssues.Assert(true, new IssueBase("REFUNDDATE_BEFORE_GLCLOSEDATE_ISSUE", orderDetail, null, null));
                        retStatus = false;
                    }
                    else if (effectiveDate < refundDetail.SaleDate.Date)
                    {
                        orderDetail.ValidationIssues.Assert(true, new IssueBase("REFUNDDATE_BEFORE_SALEDATE_ISSUE", orderDetail, null, null));
                        retStatus = false;
                    }
                    else if (effectiveDate < refundDetail.OrderDate.Date)
                    {
                        orderDetail.ValidationIssues.Assert(true, new IssueBase("REFUNDDATE_BEFORE_ORDERDATE_ISSUE", orderDetail, null, null));
                        retStatus = false;
                    }
                    else if (effectiveDate < refundDetail.InvoiceDate.Date)
                    {
                        orderDetail.ValidationIssues.Assert(true, new IssueBase("REFUNDDATE_BEFORE_INVOICEDATE_ISSUE", orderDetail, null, null));
                        retStatus = false;
                    }
                }
                else
                {
                    // An unselected line has its confirmation issue cleared, so a line taken out
                    // of the refund no longer holds up validation.
                    orderDetail.ValidationIssues.Assert(false, new IssueBase("ALLOW_REFUND_AFTER_LAST_DATE_CONFIRMATION_ISSUE", orderDetail, null, orderDetail.OrderLineNumber.ToString()));
                }
            }

            return retStatus;
        }

        /// <summary>
        /// Validates the sale date.
        /// </summary>
        /// <param name="orderMaster">The order master.</param>
        /// <param name="refundDto">The refund dto.</param>
        /// <returns>flag about valid sale date or not</returns>
        protected virtual bool ValidateSaleDate(OrderMaster orderMaster, RefundDTO refundDto)
        {
            if (orderMaster == null || refundDto == null)
            {
                return false;
            }

            bool retStatus = true;
            // A future sale is a selected line whose SaleDate falls after the cancellation
            // effective date. SaleDate is compared with its time part included.
            bool saleDataExists = refundDto.RefundDetails.Exists(a => a.IsSelectedForRefund && a.SaleDate > this.GetEffectiveDateForCancellation(orderMaster));
            if (!saleDataExists)
            {
                orderMaster.ValidationIssues.Assert(false, new IssueBase("FUTURE_SALES_EXISTS_ISSUE", orderMaster, null, null));
            }
            else
            {
                var issueKey = IssueBase.GetIssueKey("FUTURE_SALES_EXISTS_ISSUE", orderMaster);
                // The issue needs a response. Validation fails while it remains after
                // HandleResponseRequiredIssue. Otherwise the order is told to use the sale date as
                // the transaction date.
                if (!orderMaster.ValidationIssues.HandleResponseRequiredIssue(issueKey))
                {
                    orderMaster.ValidationIssues.Assert(true, new IssueBase("FUTURE_SALES_EXISTS_ISSUE", orderMaster, null, null));
                }

                if (orderMaster.ValidationIssues[issueKey] != null)
                {
                    if (retStatus)
                    {
                        retStatus = false;
                    }
                }
                else
                {
                    orderMaster.OverrideTransactionDateWithSaleDate = true;
                }
            }

            return retStatus;
        }

        /// <summary>
        /// Get the cancellation date
        /// </summary>
        /// <param name="orderMaster">The order master.</param>
        /// <returns>effective date</returns>
        protected virtual DateTime GetEffectiveDateForCancellation(OrderMaster orderMaster)
        {
            // An open ADJUSTMENT batch gives its BatchDate as stored. Any other case gives today's
            // server date with no time part.
            return orderMaster != null && orderMaster.CurrentOpenBatchInfo != null && orderMaster.CurrentOpenBatchInfo.BatchTypeCode == "ADJUSTMENT" ? orderMaster.CurrentOpenBatchInfo.BatchDate : Global.ServerDateTime.Date;
        }

        /// <summary>
        /// process refund based on selected receipt detail
        /// </summary>
        /// <param name="orderMaster">The order master.</param>
        /// <param name="refundDto">The refund dto.</param>
        /// <returns>RefundProcessResult</returns>
        public virtual RefundProcessResult ProcessRefund(OrderMaster orderMaster, RefundDTO refundDto)
        {
            var result = Global.GetHelperObject<RefundProcessResult>(NamespaceEnum.OrderInfo, "RefundProcessResult");
            result.Refund = refundDto;
            result.ResultOrderMaster = orderMaster;
            // Invalid input returns the result with Success not set here, and nothing is validated
            // or saved.
            if (orderMaster == null || refundDto == null || orderMaster.OrderNumber != refundDto.OrderNumber || refundDto.RefundDetails == null || refundDto.ReceiptDetails == null)
            {
                return result;
            }

            foreach (ReceiptDetailDTO rcpt in refundDto.ReceiptDetails)
            {
                // When the caller left the payment amount at its default, the actual and base
                // amounts are restored from their defaults instead of being converted again, which
                // avoids rounding drift.
                if (rcpt.RequestedPaymentRefundAmount == rcpt.DefaultPaymentRefundAmount)
                {
                    rcpt.RequestedActualRefundAmount = rcpt.DefaultActualRefundAmount;
                    rcpt.RequestedBaseRefundAmount = rcpt.DefaultBaseRefundAmount;
                }
                else
                {
                    if (StringsEqual(rcpt.CurrencyCode, rcpt.BaseCurrencyCode))
                    {
                        rcpt.RequestedBaseRefundAmount = rcpt.RequestedPaymentRefundAmount;
                    }
                    else
                    {
                        // An edited payment amount is converted to base with the receipt's rate.
                        // Example: 120 at 1.2 gives 100, rounded in base currency.
                        rcpt.RequestedBaseRefundAmount = Currency.Round(rcpt.RequestedPaymentRefundAmount / rcpt.ExchangeRate, rcpt.BaseCurrencyCode);
                    }

                    // The actual amount copies whichever figure already shares the order currency.
                    // When neither does, it is computed from base with the order's rate. Example:
                    // base 100 at 0.9 gives 90.
                    if (StringsEqual(rcpt.OrderCurrencyCode, rcpt.CurrencyCode))
                    {
                        rcpt.RequestedActualRefundAmount = rcpt.RequestedPaymentRefundAmount;
                    }

                    if (StringsEqual(rcpt.OrderCurrencyCode, rcpt.BaseCurrencyCode))
                    {
                        rcpt.RequestedActualRefundAmount = rcpt.RequestedBaseRefundAmount;
                    }

                    if (!StringsEqual(rcpt.OrderCurrencyCode, rcpt.CurrencyCode) && !StringsEqual(rcpt.OrderCurrencyCode, rcpt.BaseCurrencyCode))
                    {
                        rcpt.RequestedActualRefundAmount = Currency.Round(rcpt.RequestedBaseRefundAmount * rcpt.OrderExchangeRate, rcpt.OrderCurrencyCode);
                    }
                }
            }

            // Receipt amounts are spread onto lines, and vouchers are saved, only after validation
            // passes. Otherwise Success is false and the issues stay on the order and its lines.
            bool success = this.ValidateRefund(orderMaster, refundDto);
            if (success)
            {
                this.PropogateRefundAmountToLines(refundDto.ReceiptDetails, refundDto.RefundDetails);
                success = this.CreateVoucherAndSave(orderMaster, refundDto);
            }

            result.Success = success;
            return result;
        }

        /// <summary>
        /// create voucher and save to dabatase
        /// </summary>
        /// <param name="orderMaster">The order master.</param>
        /// <param name="refundDto">The refund dto.</param>
        /// <returns>flag about create voucher or not</returns>
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")]
        protected virtual bool CreateVoucherAndSave(OrderMaster orderMaster, RefundDTO refundDto)
        {
            var retStatus = true;
            var appliedVouchers = new List<ARVoucher>();
            foreach (var rcpt in refundDto.ReceiptDetails)
            {
                if (rcpt.RequestedActualRefundAmount > 0)
                {
                    // This is null for receipts without a card reference, so voucher creation gets
                    // no card data for them.
                    CCProcessingInterface.CreditCard cc = this.GetCreditCardInfoForReceipt(rcpt);
                    // The receipt's type 1 transaction, or failing that its type 3, leads to the
                    // payor whose vouchers receive the refund. A receipt with neither is skipped
                    // without any error.
                    var txn = orderMaster.Transactions.Expand().Find(a => a.ReceiptNumber == rcpt.ReceiptNumber && StringsEqual(a.TransactionTypeCode, "1"));
                    if (txn == null)
                    {
                        txn = orderMaster.Transactions.Expand().Find(a => a.ReceiptNumber == rcpt.ReceiptNumber && StringsEqual(a.TransactionTypeCode, "3"));
                    }

                    if (txn != null)
                    {
                        // Only receipt lines that received an amount are passed, as parallel
                        // arrays of line numbers and amounts in the same order, along with the
                        // payment and base totals.
                        var newVouchers = txn.ReceiptInfo.PayorCustomer.ARVouchers.Expand().CreateRefundForSingleReceiptAndMultipleOrderLines(rcpt.ReceiptNumber, orderMaster.OrderNumber, rcpt.ReceiptOrderDetails.Where(a => a.RequetedActualRefundAmount > 0).Select(a => a.OrderLineNumber).ToArray(), rcpt.ReceiptOrderDetails.Where(a => a.RequetedActualRefundAmount > 0).Select(a => a.RequetedActualRefundAmount).ToArray(), rcpt.RequestedPayByCheckFlag, rcpt.RequestedPresettledFlag, cc, orderMaster, rcpt.RequestedPaymentRefundAmount, rcpt.RequestedBaseRefundAmount);
                        // Any issue on the order after creating the vouchers returns false before
                        // the remaining receipts are handled and before Save.
                        if (orderMaster.ValidationIssues.Count > 0)
                        {
                            return false;
                        }

                        // Comments the user added are found by removing the default note. Example:
                        // notes "Refund for order 123 urgent" give " urgent". Notes left equal to
                        // the default add nothing.
                        string coments = string.Empty;
                        string sDefaultComments = "Refund for order " + orderMaster.OrderNumber;
                        if (!StringsEqual(rcpt.RequestedCheckNotes, sDefaultComments))
                        {
                            if (rcpt.RequestedCheckNotes.Contains(sDefaultComments))
                            {
                                coments = rcpt.RequestedCheckNotes.Replace(sDefaultComments, string.Empty);
                            }
                            else
                            {
                                coments = rcpt.RequestedCheckNotes;
                            }
                        }

                        if (coments.Length > 0)
                        {
                            for (int i = 0; i <= newVouchers.Count - 1; i++)
                            {
                                // When the default text is in the notes, each voucher's comment
                                // takes its place. Example: "X" becomes "Refund for order 123
                                // urgent" with "Refund for order 123" replaced by "X", that is "X
                                // urgent". Notes without it are prefixed as "urgent - X".
                                // Transactions are always prefixed with the extracted text.
                                if (rcpt.RequestedCheckNotes.Contains(sDefaultComments))
                                {
                                    newVouchers[i].Comments = rcpt.RequestedCheckNotes.Replace(sDefaultComments, newVouchers[i].Comments);
                                }
                                else
                                {
                                    newVouchers[i].Comments = coments + " - " + newVouchers[i].Comments;
                                }

                                foreach (ARTransaction trans in newVouchers[i].Transactions.Expand())
                                {
                                    trans.Comments = coments + " - " + trans.Comments;
                                }
                            }
                        }

                        foreach (var obj in newVouchers)
                        {
                            var voucher = (ARVoucher)obj;
                            voucher.AddressTypeCode = rcpt.RequestedRefundToAddressTypeCode;
                            voucher.CustomerAddressId = rcpt.RequestedRefundToAddressId;
                            voucher.CheckNumber = rcpt.RequestedCheckNumber;
                            // A new voucher is marked POSTED when a check number was given, or
                            // when a receipt without a card reference asked for a pre-cut check.
                            if (voucher.IsNewObjectFlag && (!string.IsNullOrEmpty(voucher.CheckNumber) || (!rcpt.IsCCReceipt && rcpt.RequestedCheckPreCutFlag)))
                            {
                                voucher.VoucherStatusCode = "POSTED";
                            }

                            appliedVouchers.Add(voucher);
                        }
                    }
                }
            }

            // Vouchers are attached to their payors only after every receipt has been processed,
            // so an early return above leaves none of them attached. The same type 1, then type 3
            // lookup finds each voucher's payor.
            foreach (var oVoucher in appliedVouchers)
            {
                var txn = orderMaster.Transactions.Expand().Find(a => a.ReceiptNumber == ((Milerel.API.Base.AccountingInfo.ARVoucher)oVoucher).ReceiptNumber && StringsEqual(a.TransactionTypeCode, "1"));
                if (txn == null)
                {
                    txn = orderMaster.Transactions.Expand().Find(a => a.ReceiptNumber == ((Milerel.API.Base.AccountingInfo.ARVoucher)oVoucher).ReceiptNumber && StringsEqual(a.TransactionTypeCode, "3"));
                }

                txn.ReceiptInfo.PayorCustomer.ARVouchers.Add(oVoucher);
            }

            // One Save on the order's container stores the refund, and its result becomes the
            // method's result.
            retStatus = orderMaster.Container.Save();
            return retStatus;
        }

        /// <summary>
        /// Gets the credit card information for receipt.
        /// </summary>
        /// <param name="rcpt">The receipt object.</param>
        /// <returns>CCInfo object</returns>
        protected CCProcessingInterface.CreditCard GetCreditCardInfoForReceipt(ReceiptDetailDTO rcpt)
        {
            // Receipts without a card reference, including those with only a PaypalTransactionId,
            // get null. Otherwise the card is built from the requested values, so any edits the
            // caller made are used.
            CCProcessingInterface.CreditCard cc = null;
            if (rcpt.IsCCReceipt)
            {
                cc = new CCProcessingInterface.CreditCard();
                if (rcpt.IsCCReceipt)
                {
                    cc.CardNumber = rcpt.RequestedCreditCardNumber;
                    cc.ExpirationDate = rcpt.RequestedCCExpirationDate;
                    cc.OriginalCCAuthToken = rcpt.OriginalCCAuthToken;
                    cc.IssuerNumber = rcpt.CCIssuerNumber;
                    cc.StartDate = rcpt.CCStartDate;
                }

                cc.NameOnCard = rcpt.RequestedCCName;
                cc.Address = rcpt.RequestedCCAddress;
                cc.City = rcpt.RequestedCCCity;
                cc.State = rcpt.RequestedCCState;
                cc.Zip = rcpt.RequestedCCPostalCode;
                cc.CountryCode = rcpt.RequestedCCCountryCode;
                cc.OriginalCCAuthReference = rcpt.OriginalCCAuthReference;
                cc.OriginalCCAuthRequestType = rcpt.OriginalCCAuthRequestType;
            }

            return cc;
        }
    }
}
