/*
 * Builds and applies customer payments to accounts-receivable receipts in two modes: paying one
 * order, or paying a balance spread over a customer's open order lines. GetPaymentDetails chooses
 * the path by mode and returns a PaymentProcessResult that holds a PaymentDTO. The order path
 * loads the order and creates its receipt at once. The balance path loads the customer, runs
 * usp_GetOrderToPay and builds one PaymentDetailDTO per order line, and CreateReceiptForBalance
 * creates its receipt later. Callers can then fill card data from a saved profile or change the
 * payor, and ApplyPayment writes card or e-check data and amounts onto the first receipt in
 * ResultantReceipts. The Payment and PaymentBusinessContext properties are set by the two
 * Get...Result methods and read by CreatePaymentDetail, GetReceiptComments and GetOrdersToPay, so
 * those three need one of them to have run first on the same instance.
 */
using System;
using System.Collections.Generic;
using System.Data;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Base.OrderInfo;
using TIMSS.Common;
using TIMSS.SqlObjects;
using Milerel.API.Generated.GlobalDataCacheInfo;
using TIMSS.Enumerations;
namespace Milerel.API.Base.AccountingInfo
{
    /// <summary>
    /// Marked Serializable. Its instance state is the three protected properties; the logger is
    /// static and shared.
    /// </summary>
    [Serializable]
    public class PaymentHelper
    {

        /// <summary>
        /// The PaymentDTO created by the most recent GetOrderPaymentResult or
        /// GetBalancePaymentResult call. The same object is handed out as processResult.Payment, so
        /// changes through either reference show in both.
        /// </summary>
        protected PaymentDTO Payment { get; set; }

        protected ARReceipt Receipt { get; set; }

        /// <summary>
        /// Used only by GetOrdersToPay, to log a failed stored procedure call.
        /// </summary>
        private static Milerel.Logging.Logger _logger = Milerel.Logging.LogManager.GetLogger("Milerel.API.Base");

        /// <summary>
        /// Context captured by the Get...Result methods. CreatePaymentDetail, GetReceiptComments
        /// and GetOrdersToPay read it instead of taking a parameter, so it must be set before they
        /// run.
        /// </summary>
        protected BusinessContext PaymentBusinessContext { get; set; }

        /// <summary>
        /// Dispatches on mode to build the initial result. For any mode other than the two handled,
        /// it returns null. Each Get...Result method receives the receipt type code and batch in
        /// the order its own signature declares.
        /// </summary>
        public virtual PaymentProcessResult GetPaymentDetails(BusinessContext businessContext, string masterCustomerId, int subCustomerId,
            bool showOrdersWithBalanceOnly, bool showOrdersWithFutureBalance, string orderNumber, int orderLineNumber, string oBatch, string PaymentTypeCode, PaymentMode mode)
        {
            PaymentProcessResult result = null;

            switch (mode)
            {
                case (PaymentMode.OrderPayment):
                    result = GetOrderPaymentResult(businessContext, masterCustomerId, subCustomerId, showOrdersWithBalanceOnly, showOrdersWithFutureBalance, orderNumber, orderLineNumber, PaymentTypeCode, oBatch);
                    break;
                case (PaymentMode.BalancePayment):
                    result = GetBalancePaymentResult(businessContext, masterCustomerId, subCustomerId, showOrdersWithBalanceOnly, showOrdersWithFutureBalance, orderNumber, orderLineNumber, PaymentTypeCode, oBatch);
                    break;
            }
            return result;
        }

        /// <summary>
        /// Loads the order by number. If found, copies its date, bill-to address and names, total
        /// and current balance, and currency into the payment, then creates a new receipt for that
        /// order with the given receipt type code. The bill-to customer becomes the initial payor,
        /// which SetPayorCustomer can change. If the order is not found, the result has a payment
        /// with only Mode set and no receipts.
        /// </summary>
        protected virtual PaymentProcessResult GetOrderPaymentResult(BusinessContext businessContext, string masterCustomerId, int subCustomerId,
            bool showOrdersWithBalanceOnly, bool showOrdersWithFutureBalance, string orderNumber, int orderLineNumber, string PaymentTypeCode, string oBatch)
        {
            // Stored on the instance so later helper calls use the same context.
            PaymentBusinessContext = businessContext;
            var processResult = Global.GetHelperObject<PaymentProcessResult>(NamespaceEnum.AccountingInfo, "PaymentProcessResult");
            Payment = Global.GetHelperObject<PaymentDTO>(NamespaceEnum.AccountingInfo, "PaymentDTO");
            processResult.Payment = Payment;
            processResult.BusinessContext = businessContext;
            if (Payment != null)
            {
                processResult.Payment.Mode = PaymentMode.OrderPayment;
                OrderMasters orMstrs = (OrderMasters)Global.GetCollection(businessContext, NamespaceEnum.OrderInfo, "OrderMasters");
                orMstrs.Filter.Add("OrderNumber", orderNumber);
                orMstrs.Fill();
                // Only the first matching order is used.
                if (orMstrs.Count > 0)
                {
                    Milerel.API.Generated.OrderInfo.OrderMaster orMstr = orMstrs[0];
                    processResult.Payment.OrderDate = orMstr.OrderDate;
                    processResult.Payment.BillToFormattedAddress = orMstr.BillAddressInfo.FormattedAddress;
                    processResult.Payment.BillToLabelName = orMstr.BillToCustomer.LabelName;
                    processResult.Payment.BillToLastFirtsName = orMstr.BillToCustomer.LastFirstName;
                    processResult.Payment.OrderAmount = orMstr.ActualTotalOrderAmount;
                    processResult.Payment.ActualBalanceAmount = orMstr.CurrentActualOrderBalance;
                    processResult.Payment.CurrencyCode = orMstr.CurrencyCode;

                    // This collection becomes ResultantReceipts. SetPayorCustomer and ApplyPayment
                    // later act on its first element, which is the receipt created here.
                    ARReceipts receipts = (ARReceipts)Global.GetCollection(businessContext, NamespaceEnum.AccountingInfo, "ARReceipts");
                    Milerel.API.Generated.AccountingInfo.ARReceipt receipt = receipts.CreateNewReceipt(orMstr.OrderNumber, PaymentTypeCode);
                    // Order receipts get this application code. CreateReceiptForBalance sets a
                    // different code on balance receipts.
                    receipt.Application = "ORD001";
                    processResult.Payment.ReceiptTypeCode = PaymentTypeCode;

                    processResult.Payment.PayorMasterCustomerId = orMstr.BillToCustomer.MasterCustomerId;
                    processResult.Payment.PayorSubCustomerId = orMstr.BillToCustomer.SubCustomerId;
                    processResult.Payment.PayorLabelName = orMstr.BillToCustomer.LabelName;
                    processResult.Payment.PayorLastFirtsName = orMstr.BillToCustomer.LastFirstName;

                    processResult.ResultantReceipts = receipts;
                }
            }
            return processResult;
        }

        /// <summary>
        /// When the payment names a saved credit card profile, looks it up and overwrites the
        /// payment's card fields and receipt type code with the stored values. The security number
        /// and authorization are cleared instead of being copied. If no profile matches, the
        /// payment is returned unchanged.
        /// </summary>
        public virtual PaymentProcessResult GetCustomerCreditCardProfile(PaymentProcessResult inputResult)
        {

            // The profile id is nullable. When it is null there is nothing to look up.
            if (inputResult.Payment != null && inputResult.Payment.CustomerCreditCardProfileId != null)
            {
                CustomerOrderBatchDetailCreditCardViewList customerCreditCardProfileList = (CustomerOrderBatchDetailCreditCardViewList)Global.GetCollection(inputResult.BusinessContext, NamespaceEnum.CustomerInfo, "CustomerOrderBatchDetailCreditCardViewList");
                customerCreditCardProfileList.Filter.Add("CustomerCreditCardProfileId", inputResult.Payment.CustomerCreditCardProfileId.ToString());
                customerCreditCardProfileList.Fill();

                if (customerCreditCardProfileList.Count > 0)
                {
                    CustomerOrderBatchDetailCreditCardView customerCreditCardProfile = customerCreditCardProfileList[0];
                    // The stored card reference goes into CreditCardNumber, and
                    // SetReceiptCCOrEcheckInfo later passes that field to SetCreditCardInfo as the
                    // card number.
                    inputResult.Payment.CreditCardNumber = customerCreditCardProfile.CCReference;
                    inputResult.Payment.SecurityNumber = "";
                    inputResult.Payment.CCExpirationDate = customerCreditCardProfile.CCExpirationDate;
                    inputResult.Payment.CCAuthorization = "";
                    inputResult.Payment.CCIssuerNumber = customerCreditCardProfile.CCIssuerNumber;
                    inputResult.Payment.CCStartDate = customerCreditCardProfile.CCStartDate;
                    inputResult.Payment.CCName = customerCreditCardProfile.CCName;
                    inputResult.Payment.CCCountryCode = customerCreditCardProfile.CCCountryCode;
                    inputResult.Payment.CCAddress1 = customerCreditCardProfile.CCAddress1;
                    inputResult.Payment.CCPostalCode = customerCreditCardProfile.CCPostalCode;
                    inputResult.Payment.CCCity = customerCreditCardProfile.CCCity;
                    inputResult.Payment.CCState = customerCreditCardProfile.CCState;
                    // The profile's receipt type replaces the requested one.
                    // CreateReceiptForBalance builds its receipt with Payment.ReceiptTypeCode, so
                    // calling this method first changes that receipt's type.
                    inputResult.Payment.ReceiptTypeCode = customerCreditCardProfile.ReceiptTypeCode;
                }
            }
            return inputResult;
        }

        /// <summary>
        /// Sets the payor on the first resulting receipt. It then copies the payor ids and names
        /// back into the payment, along with the receipt's card-holder address, email and phone. It
        /// does nothing unless a payment and at least one receipt exist, so on the balance path
        /// CreateReceiptForBalance must run first.
        /// </summary>
        public virtual PaymentProcessResult SetPayorCustomer(PaymentProcessResult inputResult, string payorMasterCustomerId, int payorSubCustomerId)
        {
            if ((inputResult.Payment != null) && (inputResult.ResultantReceipts != null) && inputResult.ResultantReceipts.Count > 0)
            {
                Milerel.API.Generated.AccountingInfo.ARReceipt receipt = inputResult.ResultantReceipts[0];

                // The card-holder address, email and phone copied below are read from the receipt
                // after this call, so they reflect whatever state it leaves.
                receipt.SetPayorCustomer(payorMasterCustomerId, payorSubCustomerId);

                // Names are copied only when the receipt has a payor customer; the ids are copied
                // in either case.
                if (receipt.PayorCustomer != null)
                {
                    inputResult.Payment.PayorLabelName = receipt.PayorCustomer.LabelName;
                    inputResult.Payment.PayorLastFirtsName = receipt.PayorCustomer.LastFirstName;
                }
                inputResult.Payment.PayorMasterCustomerId = payorMasterCustomerId;
                inputResult.Payment.PayorSubCustomerId = payorSubCustomerId;
                inputResult.Payment.CCName = receipt.CCName;
                inputResult.Payment.CCAddress1 = receipt.CCAddress1;
                inputResult.Payment.CCCity = receipt.CCCity;
                inputResult.Payment.CCState = receipt.CCState;
                inputResult.Payment.CCPostalCode =receipt.CCPostalCode;
                inputResult.Payment.CCCountryCode =receipt.CCCountryCode;
                //Save email address and phone number
                inputResult.Payment.EmailAddress = receipt.EmailAddress;
                inputResult.Payment.PhoneNumber = receipt.PhoneNumber;
            }
            return inputResult;
        }

        /// <summary>
        /// Dispatches on the mode that the Get...Result method stored. It needs a non-null Payment.
        /// For any other mode, it returns the input unchanged.
        /// </summary>
        public virtual PaymentProcessResult ApplyPayment(PaymentProcessResult inputProcessResult)
        {
            switch (inputProcessResult.Payment.Mode)
            {
                case (PaymentMode.OrderPayment):
                    inputProcessResult = ApplyOrderPayment(inputProcessResult);
                    break;
                case (PaymentMode.BalancePayment):
                    inputProcessResult = ApplyBalancePayment(inputProcessResult);
                    break;
            }

            return inputProcessResult;
        }

        /// <summary>
        /// Creates the balance receipt for the bill-to customer and receipt type chosen earlier,
        /// replacing any existing ResultantReceipts. A null result or payment is returned as is.
        /// </summary>
        public virtual PaymentProcessResult CreateReceiptForBalance(PaymentProcessResult inputProcessResult)
        {
            if (inputProcessResult == null || inputProcessResult.Payment == null)
            {
                return inputProcessResult;
            }

            ARReceipt receipt = null;
            ARReceipts receipts = (ARReceipts)Global.GetCollection(inputProcessResult.BusinessContext, NamespaceEnum.AccountingInfo, "ARReceipts");
            receipt = receipts.CreateNewReceipt(inputProcessResult.Payment.BillToMasterCustomerId, inputProcessResult.Payment.BillToSubCustomerId,
                inputProcessResult.Payment.ReceiptTypeCode) as ARReceipt;
            // Balance receipts get this application code; order receipts use a different one.
            receipt.Application = "FAR002";
            receipt.Comments = inputProcessResult.Payment.Comments;

            inputProcessResult.ResultantReceipts = receipts;

            // Marks the receipt as fresh. The next ApplyBalancePayment then adds the unapplied
            // amount without first subtracting PreviousRequestedActualUnappliedAmount, which never
            // reached this receipt.
            inputProcessResult.Payment.IsApplyPaymentPending = true;

            return inputProcessResult;
        }

        /// <summary>
        /// Copies card or e-check data onto the receipt built by GetOrderPaymentResult, then sets
        /// its amount to the requested amount and copies the check reference and comments. Unlike
        /// the balance path, it adds no order lines and runs no total check.
        /// </summary>
        protected virtual PaymentProcessResult ApplyOrderPayment(PaymentProcessResult inputProcessResult)
        {
            ARReceipt receipt = SetReceiptCCOrEcheckInfo(inputProcessResult); 
            receipt.SetAmount(inputProcessResult.Payment.RequestedActualReceiptAmount);
            receipt.CheckReference = inputProcessResult.Payment.CheckReference;
            receipt.Comments = inputProcessResult.Payment.Comments;
            return inputProcessResult;
        }

        /// <summary>
        /// Adds the selected payment lines to the balance receipt and adjusts the receipt for the
        /// unapplied amount. It can be called again on the same result:
        /// PreviousRequestedActualUnappliedAmount records what was last added, so a changed amount
        /// replaces the old one instead of stacking on top of it. It returns early, without
        /// changes, when there is no payment or receipt or when validation fails.
        /// </summary>
        protected virtual PaymentProcessResult ApplyBalancePayment(PaymentProcessResult inputProcessResult)
        {
            if (inputProcessResult == null || inputProcessResult.Payment == null
                || inputProcessResult.ResultantReceipts == null || inputProcessResult.ResultantReceipts.Count == 0)
            {
                return inputProcessResult;
            }

            // When the total exceeds the receipt maximum, stops before touching the receipt.
            // ValidatePaymentRequest has already recorded the issue on the receipt.
            if (!ValidatePaymentRequest(inputProcessResult))
            {
                return inputProcessResult;
            }

            ARReceipt receipt = SetReceiptCCOrEcheckInfo(inputProcessResult);
            receipt.CheckReference = inputProcessResult.Payment.CheckReference;
            if (receipt != null)
            {
                // Each line that is selected, not removed and has a positive requested amount is
                // added to the receipt. This is the same filter ValidatePaymentRequest uses to
                // build its total.
                foreach (PaymentDetailDTO paymentDetail in inputProcessResult.Payment.PaymentDetails)
                {
                    if (paymentDetail.IsSelected && paymentDetail.IsRemoved == false
                        && paymentDetail.RequestedActualAppliedAmount > 0)
                    {
                        receipt.AddOrderLineToPayWithReceipt(paymentDetail.OrderNumber,
                            paymentDetail.OrderLineNumber, paymentDetail.RequestedActualAppliedAmount);

                        // Find returns the first transaction with the same order number and line
                        // number. If none matches, the bill-to ids are left as they are.
                        if (paymentDetail.AddedState == AddedStateEnum.Added)
                        {
                            //set BillmasterCustomerId/SubCustomerId (using the PaymentDetail's values) where orderNumber/OrderLineNumber (using the PaymentDetail's values) matches
                            Milerel.API.Generated.AccountingInfo.ARTransaction tr = receipt.Transactions.Find(a => a.OrderNumber.Equals(paymentDetail.OrderNumber)
                                && a.OrderLineNumber == paymentDetail.OrderLineNumber);
                            if (tr != null)
                            {
                                tr.BillMasterCustomerId = paymentDetail.BillMasterCustomerId;
                                tr.BillSubCustomerId = paymentDetail.BillSubCustomerId;
                            }
                        }
                    }
                }

                // Adjusts the receipt only when the unapplied amount changed since the last call
                // or the receipt is fresh. For example, with previous 20, requested 50 and
                // exchange rate 2, BaseAmount loses round(20/2)=10 and gains round(50/2)=25, and
                // ActualAmount loses 20 and gains 50, a net actual change of +30.
                if ((inputProcessResult.Payment.RequestedActualUnappliedAmount != inputProcessResult.Payment.PreviousRequestedActualUnappliedAmount) ||
                    (inputProcessResult.Payment.IsApplyPaymentPending))
                {
                    // A fresh receipt never had an unapplied amount added, so nothing is
                    // subtracted.
                    if (!inputProcessResult.Payment.IsApplyPaymentPending)
                    {
                        // The base amount is the actual amount divided by the receipt exchange
                        // rate, rounded in the base currency. This is the same formula used when
                        // the amount is added below, so the two steps cancel out.
                        receipt.BaseAmount -= Currency.Round(inputProcessResult.Payment.PreviousRequestedActualUnappliedAmount / receipt.Xrate, receipt.BaseCurrency);
                        receipt.ActualAmount -= inputProcessResult.Payment.PreviousRequestedActualUnappliedAmount;

                        // disable uar flag
                        receipt.CanCreateUARAutomatically = false;
                    }

                    // A zero or negative amount adds nothing. On a receipt that is not fresh, the
                    // flag then stays cleared from the step above.
                    if (inputProcessResult.Payment.RequestedActualUnappliedAmount > 0)
                    {
                        receipt.BaseAmount += Currency.Round(inputProcessResult.Payment.RequestedActualUnappliedAmount / receipt.Xrate, receipt.BaseCurrency);
                        receipt.ActualAmount += inputProcessResult.Payment.RequestedActualUnappliedAmount;

                        // enable uar flag
                        receipt.CanCreateUARAutomatically = true;
                    }

                    // Records what is now on the receipt, for the next call.
                    inputProcessResult.Payment.PreviousRequestedActualUnappliedAmount = inputProcessResult.Payment.RequestedActualUnappliedAmount;
                }
                // Cleared even when no adjustment ran, so only the first call after
                // CreateReceiptForBalance treats the receipt as fresh.
                inputProcessResult.Payment.IsApplyPaymentPending = false;
                receipt.Comments = inputProcessResult.Payment.Comments;
            }
            return inputProcessResult;
        }

        /// <summary>
        /// Checks that the selected line amounts plus the unapplied amount do not exceed the
        /// maximum that the receipt schema allows for ActualAmount. For example, with maximum 1000,
        /// lines of 600 and 300 and unapplied 150, the total is 1050 and the result is false. If
        /// the first receipt is not an ARReceipt, the check passes.
        /// </summary>
        protected virtual bool ValidatePaymentRequest(PaymentProcessResult inputProcessResult)
        {
            bool result = true;
            ARReceipt receipt = inputProcessResult.ResultantReceipts[0] as ARReceipt;

            if (receipt != null)
            {
                // Get receipt max amount
                decimal receiptMaxAmount = (receipt.Schema["ActualAmount"] as DecimalValuePropertyInfo).MaxValue;

                // Summarize request amount
                decimal requestedTotalAmount = 0;
                foreach (PaymentDetailDTO paymentDetail in inputProcessResult.Payment.PaymentDetails)
                {
                    if (paymentDetail.IsSelected && paymentDetail.IsRemoved == false
                        && paymentDetail.RequestedActualAppliedAmount > 0)
                    {
                        requestedTotalAmount = requestedTotalAmount + paymentDetail.RequestedActualAppliedAmount;
                    }
                }
                requestedTotalAmount = requestedTotalAmount + inputProcessResult.Payment.RequestedActualUnappliedAmount;
                result = requestedTotalAmount <= receiptMaxAmount;

                // The condition passed is !result, which is true only when the total exceeds the
                // maximum. The maximum is attached to the issue as text.
                receipt.ValidationIssues.Assert(!result, new IssueBase("RECEIPT_AMOUNT_EXCEEDED_ISSUE", receipt, null, receiptMaxAmount.ToString()));
            }
            return result;
        }
        
        /// <summary>
        /// Copies payment instrument data from the payment onto the first receipt based on the
        /// receipt type flags: card data for a credit card type and bank data for an e-check type.
        /// With no type info, nothing is copied. It returns that receipt for the caller to finish.
        /// </summary>
        protected virtual ARReceipt SetReceiptCCOrEcheckInfo(PaymentProcessResult inputProcessResult)
        {
            ARReceipt receipt = inputProcessResult.ResultantReceipts[0] as ARReceipt;
            if (receipt.ReceiptTypeInfo != null)
            {
                if (receipt.ReceiptTypeInfo.CreditCardReceiptFlag)
                {
                    receipt.SetCreditCardInfo(
                        inputProcessResult.Payment.CreditCardNumber,
                        inputProcessResult.Payment.CCExpirationDate != null ? inputProcessResult.Payment.CCExpirationDate.Value.Month : 0,
                        inputProcessResult.Payment.CCExpirationDate != null ? inputProcessResult.Payment.CCExpirationDate.Value.Year : 0,
                        inputProcessResult.Payment.SecurityNumber,
                        inputProcessResult.Payment.CCIssuerNumber,
                        inputProcessResult.Payment.CCStartDate,
                        inputProcessResult.Payment.CustomerCreditCardProfileId.GetValueOrDefault(),
                        false,
                        String.Empty,
                        inputProcessResult.Payment.CCName,
                        inputProcessResult.Payment.CCAddress1 + inputProcessResult.Payment.CCAddress2,
                        inputProcessResult.Payment.CCCity,
                        inputProcessResult.Payment.CCState,
                        inputProcessResult.Payment.CCPostalCode,
                        inputProcessResult.Payment.CCCountryCode,
                        inputProcessResult.Payment.Autorenew,
                        inputProcessResult.Payment.SaveCreditCard
                        );
                    receipt.CCAuthorization = inputProcessResult.Payment.CCAuthorization;
                }

                if (receipt.ReceiptTypeInfo.eCheckReceiptFlag)
                {
                    receipt.SetECheckInfo(
                        inputProcessResult.Payment.BankRoutingNumber,
                        inputProcessResult.Payment.BankAccountNumber,
                        string.Equals(receipt.PaymentHandler , "VANTIV", StringComparison.InvariantCultureIgnoreCase) ? inputProcessResult.Payment.CheckTypeCode :  "P",
                        inputProcessResult.Payment.CheckReference,
                        inputProcessResult.Payment.PersonalIdType,
                        inputProcessResult.Payment.DriversLicenseNo,
                        inputProcessResult.Payment.DriversLicenseState,
                        inputProcessResult.Payment.SSN,
                        inputProcessResult.Payment.DateOfBirth,
                        inputProcessResult.Payment.CCName,
                        inputProcessResult.Payment.CCAddress1 + inputProcessResult.Payment.CCAddress2,
                        inputProcessResult.Payment.CCCity,
                        inputProcessResult.Payment.CCState,
                        inputProcessResult.Payment.CCPostalCode,
                        inputProcessResult.Payment.CCCountryCode,
                        inputProcessResult.Payment.EmailAddress,
                        inputProcessResult.Payment.PhoneNumber
                        );
                }
            }
            return receipt;
        }


        /// <summary>
        /// Builds a balance payment for one customer. It stores the filter values, uses the
        /// customer as both payor and bill-to, loads open order lines and totals from the stored
        /// procedure, and turns the lines into payment details. No receipt is created here;
        /// CreateReceiptForBalance does that later.
        /// </summary>
        protected virtual PaymentProcessResult GetBalancePaymentResult(BusinessContext businessContext, string masterCustomerId, int subCustomerId,
            bool showOrdersWithBalanceOnly, bool showOrdersWithFutureBalance, string orderNumber, int orderLineNumber, string PaymentTypeCode, string oBatch)
        {

            PaymentBusinessContext = businessContext;
            var processResult = Global.GetHelperObject<PaymentProcessResult>(NamespaceEnum.AccountingInfo, "PaymentProcessResult");
            Payment = Global.GetHelperObject<PaymentDTO>(NamespaceEnum.AccountingInfo, "PaymentDTO");
            processResult.Payment = Payment;

            if (Payment == null)
            {
                return processResult;
            }

            processResult.Payment.Mode = PaymentMode.BalancePayment;
            processResult.Payment.ReceiptTypeCode = PaymentTypeCode;

            //set Filter
            Payment.Filter = Global.GetHelperObject<PaymentFilterDTO>(NamespaceEnum.AccountingInfo, "PaymentFilterDTO");
            Payment.Filter.MasterCustomerId = masterCustomerId;
            Payment.Filter.SubCustomerId = subCustomerId;
            Payment.Filter.ShowOrdersWithBalanceOnly = showOrdersWithBalanceOnly;
            Payment.Filter.IncludeOrdersWithFutureBalance = showOrdersWithFutureBalance;
            Payment.Filter.OrderNumber = orderNumber;
            Payment.Filter.OrderLineNumber = orderLineNumber;
            BusinessObjectCollection customers = Global.GetCollectionReadOnly(PaymentBusinessContext, NamespaceEnum.CustomerInfo, "Customers");
            customers.Filter.Add("MasterCustomerId", Payment.Filter.MasterCustomerId);
            customers.Filter.Add("SubCustomerId", Payment.Filter.SubCustomerId.ToString());
            customers.Fill();

            // Payor and bill-to ids and names are set only when the customer is found.
            if (customers.Count > 0)
            {
                Customer c = customers[0] as Customer;

                Payment.PayorMasterCustomerId = Payment.Filter.MasterCustomerId;
                Payment.PayorSubCustomerId = Payment.Filter.SubCustomerId;
                Payment.BillToMasterCustomerId = Payment.Filter.MasterCustomerId;
                Payment.BillToSubCustomerId = Payment.Filter.SubCustomerId;

                Payment.PayorLastFirtsName = c.LastFirstName;
                Payment.PayorLabelName = c.LabelName;
                Payment.BillToLastFirtsName = c.LastFirstName;
                Payment.BillToLabelName = c.LabelName;
            }

            DataTable[] ds = GetOrdersToPay(businessContext);
            DataTable orders = null;
            DataTable balanceTotals = null;
            // The procedure result is used only when exactly two tables come back: order lines
            // first, then totals.
            if (ds != null && ds.Length == 2)
            {
                orders = ds[0];
                balanceTotals = ds[1];
            }

            if (balanceTotals != null && balanceTotals.Rows.Count > 0)
            {
                // DBNull totals are read as 0.
                Payment.ActualBalanceAmount = Convert.IsDBNull(balanceTotals.Rows[0]["ACTUAL_TOTAL_BALANCE"]) ? 0
                    : Convert.ToDecimal(balanceTotals.Rows[0]["ACTUAL_TOTAL_BALANCE"]);
                Payment.TotalCreditBalanceAmount = Convert.IsDBNull(balanceTotals.Rows[0]["ACTUAL_TOTAL_CREDIT_BALANCE_AMOUNT"]) ? 0
                    : Convert.ToDecimal(balanceTotals.Rows[0]["ACTUAL_TOTAL_CREDIT_BALANCE_AMOUNT"]);
            }
            // Always set to a fresh list once the payment exists, so callers get an empty list
            // rather than null when no orders return.
            Payment.PaymentDetails = new List<PaymentDetailDTO>();
            if (orders == null || orders.Rows.Count == 0)
            {
                return processResult;
            }

            CreatePaymentDetail(oBatch, orders);

            return processResult;
        }

        /// <summary>
        /// Fills Payment.PaymentDetails from the order rows, one unselected detail per row except
        /// bundle parent lines. It also sets the header comment and the organization's currency.
        /// Each detail's base balance is added to Payment.BaseBalanceAmount, and neither that total
        /// nor the list is reset here, so the method relies on a freshly built payment.
        /// </summary>
        protected virtual void CreatePaymentDetail(string oBatch, DataTable orders)
        {
            if (Payment == null)
            {
                return;
            }
            //get header comments
            Payment.Comments = GetReceiptComments();

            //set header currency code
            Payment.CurrencyCode = CachedApplicationOrganization.GetCachedData(PaymentBusinessContext,PaymentBusinessContext.OrgId).CurrencyCode;

            //handle details
            if (orders != null && orders.Rows.Count > 0)
            {
                foreach (DataRow dr in orders.Rows)
                {
                    //we are not going to show the 'parent' bundle line which contains '$0.00' balance in our list in 'Apply Payment' tab
                    if (!Utilities.StringsEqual(Convert.ToString(dr["LINE_TYPE_CODE"]), "PK", true))
                    {
                        PaymentDetailDTO paymentDetail = Global.GetHelperObject<PaymentDetailDTO>(NamespaceEnum.AccountingInfo, "PaymentDetailDTO");
                        paymentDetail.IsSelected = false;
                        paymentDetail.ProductCode = Convert.ToString(dr["PRODUCT_CODE"]);
                        paymentDetail.ParentProduct = Convert.ToString(dr["PARENT_PRODUCT"]);
                        paymentDetail.OrderNumber = Convert.ToString(dr["ORDER_NO"]);
                        // Convert.ToString gives an empty string for DBNull, but the
                        // Convert.ToInt32, ToInt64, ToDecimal and ToDateTime calls throw on it, so
                        // those columns must be non-null.
                        paymentDetail.OrderLineNumber = Convert.ToInt32(dr["ORDER_LINE_NO"]);
                        paymentDetail.ProductName = Convert.ToString(dr["SHORT_NAME"]);
                        paymentDetail.ProductId = Convert.ToInt64(dr["PRODUCT_ID"]);
                        paymentDetail.Subsystem = Convert.ToString(dr["SUBSYSTEM"]);
                        paymentDetail.InvoiceNumber = Common.GetNullAsEmptyString(dr["INVOICE_NO"]);
                        paymentDetail.InvoiceDate = Common.GetNullAsDefaultDate(dr["INVOICE_DATE"]);
                        paymentDetail.FulFillStatusCode = Convert.ToString(dr["FULFILL_STATUS_CODE"]);
                        paymentDetail.CurrencyCode = Convert.ToString(dr["CURRENCY_CODE"]);
                        paymentDetail.InvoicePostedFlag = Utilities.StringsEqual(Convert.ToString(dr["INVOICE_POSTED_FLAG"]), "Y");
                        paymentDetail.ExchangeRateDate = Convert.ToDateTime(dr["XRATE_DATE"]);
                        paymentDetail.ExchangeRate = Convert.ToDecimal(dr["XRATE"]);
                        paymentDetail.TaxRatio = Common.GetNullDecimalAsZero(dr["TAX_RATIO"]);
                        paymentDetail.ShipMasterCustomerId = Convert.ToString(dr["SHIP_MASTER_CUSTOMER_ID"]);
                        paymentDetail.ShipSubCustomerId = Convert.ToInt32(dr["SHIP_SUB_CUSTOMER_ID"]);
                        paymentDetail.ShipLastFirtsName = Convert.ToString(dr["LAST_FIRST_NAME"]);
                        paymentDetail.ShipLabelName = Convert.ToString(dr["LABEL_NAME"]);
                        paymentDetail.LineStatusCode = Convert.ToString(dr["LINE_STATUS_CODE"]);
                        paymentDetail.ProductDesciption = Convert.ToString(dr["LONG_NAME"]);
                        paymentDetail.BaseCurrentBalance = Convert.ToDecimal(dr["BASE_BALANCE_AMOUNT"]);
                        paymentDetail.ActualCurrentBalance = Convert.ToDecimal(dr["ACTUAL_BALANCE_AMOUNT"]);
                        // Deferred amounts are sign-flipped: a stored -40 becomes a future balance
                        // of 40.
                        paymentDetail.BaseFutureBalance = (Common.GetNullDecimalAsZero(dr["BASE_DEFERRED_AMOUNT"]) * -1);
                        paymentDetail.ActualFutureBalance = (Common.GetNullDecimalAsZero(dr["ACTUAL_DEFERRED_AMOUNT"]) * -1);
                        paymentDetail.BaseWriteOffAmount = Common.GetNullDecimalAsZero(dr["BASE_WRITEOFF_AMOUNT"]);
                        paymentDetail.ActualWriteOffAmount = Common.GetNullDecimalAsZero(dr["ACTUAL_WRITEOFF_AMOUNT"]);
                        paymentDetail.PayPriority = Convert.ToDecimal(dr["PAY_PRIORITY"]);
                        paymentDetail.BillMasterCustomerId = Convert.ToString(dr["BILL_MASTER_CUSTOMER_ID"]);
                        paymentDetail.BillSubCustomerId = Convert.ToInt32(dr["BILL_Sub_CUSTOMER_ID"]);
                        Payment.PaymentDetails.Add(paymentDetail);

                        // Bundle parent lines are filtered out above, so they never count toward
                        // this total.
                        Payment.BaseBalanceAmount += paymentDetail.BaseCurrentBalance;
                    }
                }
            }
        }

        /// <summary>
        /// Uses the description of a cached application code as the receipt header comment. Falls
        /// back to "Receipt" when that code is not cached.
        /// </summary>
        protected virtual string GetReceiptComments()
        {
            CachedApplicationCode cachedApplicationCode = CachedApplicationCode.GetCachedData(PaymentBusinessContext, "FAR", "TXN_TYPE", "1");
            if (cachedApplicationCode != null)
            {
                return cachedApplicationCode.Description;
            }
            return "Receipt";
        }
        
        /// <summary>
        /// Runs usp_GetOrderToPay with the organization, a row limit and the Payment.Filter values,
        /// and returns its first two result tables. It returns null when the payment or filter is
        /// missing, when the call fails or throws, or when no tables come back.
        /// </summary>
        protected virtual DataTable[] GetOrdersToPay(BusinessContext businessContext)
        {
            DataTable[] ds = null;
            if (Payment == null || Payment.Filter == null)
            {
                return ds;
            }

            //construction the usp of usp_GetOrderToPay
            IStoredProcedureRequest spRequest = new StoredProcedureRequest("usp_GetOrderToPay");
            IStoredProcedureParameterItems op = spRequest.InvocationParameters;

            op.Add(new StoredProcedureParameterItem("org", PaymentBusinessContext.OrgId, ParameterDirection.Input));
            op.Add(new StoredProcedureParameterItem("orgUnit", PaymentBusinessContext.OrgUnitId, ParameterDirection.Input));
            // The maximum row count comes from a cached application parameter.
            op.Add(new StoredProcedureParameterItem("maxRow", CachedApplicationParameter.GetParameterValue<int>("FAR", "PROCESS_NO_OF_ORDERS_PER_RECEIPT"), ParameterDirection.Input));
            op.Add(new StoredProcedureParameterItem("masterCustomer", Payment.Filter.MasterCustomerId, ParameterDirection.Input));
            op.Add(new StoredProcedureParameterItem("subCustomer", Payment.Filter.SubCustomerId, ParameterDirection.Input));

            // With an order number, orderLineNo is added only when it is positive; otherwise the
            // parameter is left out. Without an order number, orderNo is sent as null and
            // orderLineNo as 0.
            if (!String.IsNullOrEmpty(Payment.Filter.OrderNumber))
            {
                op.Add(new StoredProcedureParameterItem("orderNo",Payment.Filter.OrderNumber, ParameterDirection.Input));

                //if order line number is 0 we'll send NULL
                if (Payment.Filter.OrderLineNumber > 0)
                {
                    op.Add(new StoredProcedureParameterItem("orderLineNo", Payment.Filter.OrderLineNumber, ParameterDirection.Input));
                }
            }
            else
            {
                string orderNo = null;
                op.Add(new StoredProcedureParameterItem("orderNo", orderNo, ParameterDirection.Input));
                op.Add(new StoredProcedureParameterItem("orderLineNo", 0, ParameterDirection.Input));
            }

            // Both balance parameters are added only when balance-only is on, so the
            // future-balance setting has no effect otherwise.
            if (Payment.Filter.ShowOrdersWithBalanceOnly)
            {
                op.Add(new StoredProcedureParameterItem("balanceOnly", "Y", ParameterDirection.Input));
                op.Add(new StoredProcedureParameterItem("withFutureBalance", Payment.Filter.IncludeOrdersWithFutureBalance ? "Y" : "N" , ParameterDirection.Input));
            }

            try
            {
                IQueryRequest Request = new QueryRequest(spRequest, null);
                IQueryResult Result = Global.App.Execute(businessContext, Request);

                if (Result.Success)
                {
                    if (Result.DataSet != null && Result.DataSet.Tables.Count > 0)
                        return new DataTable[] { Result.DataSet.Tables[0], Result.DataSet.Tables[1] };
                }
            }
            catch (Exception e)
            {
                // The exception is logged with the procedure SQL and not rethrown, so the method
                // returns null.
                _logger.Error("ERROR: trying to execute " + spRequest.SQL, e);
            }

            return null;
        }
        
    }
}
