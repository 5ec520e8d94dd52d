/*
 * Builds and persists the view models behind the accounts-receivable payment screens: paying open
 * balances, accepting a payment into a receipt batch, transferring a credit balance, reviewing a
 * receipt, and searching order lines to add. Each screen method reads its earlier state from
 * session under SessionKey + "." + ViewModelGuid, plus suffixed keys for the API batch, helper and
 * result objects. It merges the posted view model into that state, calls the accounting API
 * helpers and writes everything back. CheckValidPaymentBatch puts the batch collection under
 * "_APIBatch", which the payment screens read. The accept-payment screen can reuse the helper and
 * result stored by its caller screen through the caller's guid. ApplyPayment and ApplyTransfer
 * commit through the API and clear the session keys on success.
 */
namespace Milerel.Web.Repositories.Shared
{
    #region Namespaces

    using System;
    using System.Collections.Generic;
    using System.Linq;

    using Milerel.API.Base.AccountingInfo;
    using Milerel.API.Core;
    using Milerel.API.Generated.CustomerInfo;
    using Milerel.Web.Common;
    using Milerel.Web.Common.Models;
    using Milerel.Web.Controllers.Core;
    using Milerel.Web.Models.Core;
    using Milerel.Web.Models.Shared;
    using Milerel.Web.Models.Shared.Financials;
    using Milerel.Web.UI.Action;
    using TIMSS.Enumerations;

    using ARBatch = Milerel.API.Generated.AccountingInfo.ARBatch;
    using ARBatches = Milerel.API.Base.AccountingInfo.ARBatches;
    using Utils = Milerel.Web.Common.Utils;

    #endregion

    /// <summary>
    /// Stateless apart from the two helper repositories below; all screen state lives in
    /// this.State.Session, so one instance can serve any request that supplies the right view model
    /// guids.
    /// </summary>
    public class FARRepository : BaseControllerRepository, Interfaces.IFARRepository
    {
        /// <summary>
        /// Used only by GetXMLGenericLookUpViewModel, which gives it this repository's State the
        /// first time it is needed so both read the same session.
        /// </summary>
        private Interfaces.IChooserRepository chooserRepostiory = new ChooserRepository();

        /// <summary>
        /// Saves the resulting receipts in ApplyPayment and moves validation-question answers
        /// between view model and API objects in ApplyTransfer.
        /// </summary>
        private Interfaces.ISharedRepository sharedRepository = new SharedRepository();

        /// <summary>
        /// Gets the numeric format for the currency from OrderSearchRepository and places it in a
        /// composite format item. Negative values are shown in brackets unless byPassBraket is set;
        /// zero and positive values never get brackets. For example, if the format renders 12.5 as
        /// 12.50, then -12.5 becomes "(12.50)", and with byPassBraket it is formatted as the
        /// negative value itself.
        /// </summary>
        public string GetFormattedDecimalValue(decimal val, string currencyCode = "", bool byPassBraket = false)
        {
            if (val < 0 && !byPassBraket)
            {
                // The value is negated before formatting so the format adds no minus sign inside
                // the brackets.
                return string.Format("({0:" + OrderSearchRepository.GetCurrencyFormat(currencyCode) + "})", val * -1);
            }

            return string.Format("{0:" + OrderSearchRepository.GetCurrencyFormat(currencyCode) + "}", val);
        }

        /// <summary>
        /// Returns the pay-open-balance view model. On the first visit it builds the model and
        /// loads the customer's open lines from the API. On later visits it restores the model, the
        /// batch, the payment result and the helper from session. Lines picked in the add-order
        /// control are merged in, and a credit transfer's new balance is applied to its target
        /// line. Lines are then renumbered and, with persistState, all four objects are stored
        /// again under the model's key.
        /// </summary>
        public PayOpenBalanceViewModel PayOpenBalance(string vmPath, bool persistState, PayOpenBalanceViewModel contextData, bool refreshFromAPI)
        {
            // Key of the incoming guid; replaced below when a new model is created, because a new
            // model carries its own guid.
            var sessionKey = this.SessionKey + "." + contextData.ViewModelGuid;
            PayOpenBalanceViewModel retVal = null;
            ARBatches Batch = null;
            PaymentProcessResult resultObj = null;
            PaymentHelper apiObj = null;
            string batch = "";

            // With persistState false nothing is read from session, so the method behaves as a
            // first visit.
            if (persistState)
            {
                retVal = this.State.Session.Get<PayOpenBalanceViewModel>(sessionKey);
                Batch = this.State.Session.Get<API.Base.AccountingInfo.ARBatches>(sessionKey + "_APIBatch");
                resultObj = this.State.Session.Get<PaymentProcessResult>(sessionKey + "_ResultObj");
                apiObj = this.State.Session.Get<PaymentHelper>(sessionKey + "_paymentHelperObj");

                // A helper that was never stored is fetched from Global instead.
                if (apiObj == null)
                    apiObj = Global.GetHelperObject<PaymentHelper>(TIMSS.Enumerations.NamespaceEnum.AccountingInfo, "PaymentHelper");
            }

            // The first entry of the stored batch collection supplies the batch key sent to the
            // API and shown on the model; with no stored batch the key stays empty.
            if (Batch != null && Batch.Count > 0)
            {
                retVal.Batch = Batch[0].Batch;
                batch = Batch[0].Batch;
            }

            if (retVal == null)
            {
                retVal = new PayOpenBalanceViewModel();
                retVal.CurrentModuleName = GetCurrrentModuleName(vmPath);
                retVal.CompletePublishEvent = contextData.CompletePublishEvent;
                retVal.CancelPublishEvent = contextData.CancelPublishEvent;
                // State of a new model is saved under the new model's own guid, not under the guid
                // the request arrived with.
                sessionKey = this.SessionKey + "." + retVal.ViewModelGuid;
                retVal.ApiAttributes = new Dictionary<string, System.Collections.Hashtable>();
                // UI metadata: the unapplied receipt amount gets a minimum of 0.
                retVal.ApiAttributes["UnappliedReceiptAmount"] = new System.Collections.Hashtable() { { "MinValue", 0 } };
                // Falls back to 10 rows when the PageSize setting is absent.
                retVal.PageSize = Utils.GetAppConfigValue<int>("PageSize", 10);

                // Context values are copied before the API call, because RefreshFromAPI reads the
                // customer, order number and line from the model.
                Models.Core.Utility.CopyValues(contextData, retVal);

                resultObj = this.RefreshFromAPI(apiObj, ref retVal, contextData, batch);
            }
            else
            {
                Models.Core.Utility.CopyValues(contextData, retVal);
            }

            // On a first visit with refreshFromAPI set, the API is queried twice: once above and
            // once here.
            if (refreshFromAPI)
            {
                resultObj = this.RefreshFromAPI(apiObj, ref retVal, contextData, batch);

                ////Payment Summary
                if (resultObj != null)
                {
                    // After a refresh the deferred, deposit and unapplied totals are reset to
                    // zero, overriding the deferred and deposit amounts RefreshFromAPI just took
                    // from the payment.
                    retVal.Deferred = decimal.Zero;
                    retVal.DeferredStr = this.GetFormattedDecimalValue(retVal.Deferred, resultObj.Payment.CurrencyCode);

                    retVal.Deposit = decimal.Zero;
                    retVal.DepositStr = this.GetFormattedDecimalValue(retVal.Deposit, resultObj.Payment.CurrencyCode);

                    retVal.Unapplied = decimal.Zero;
                    retVal.UnappliedStr = this.GetFormattedDecimalValue(retVal.Unapplied, resultObj.Payment.CurrencyCode);
                }
            }

            // Order lines posted in SelectedAddOrderResult that the model does not yet hold are
            // inserted at the top, in posted order. indexLocal only advances for lines actually
            // added: if A, B and C are posted and B already exists, A goes to position 0 and C to
            // position 1. The same index is used for the API payment details.
            int indexLocal = 0;
            if (contextData.SelectedAddOrderResult.Count > 0)
            {
                foreach (var item in contextData.SelectedAddOrderResult)
                {
                    var exist = retVal.SelectedAddOrderResult.FirstOrDefault(ol => ol.OrderNumber == item.OrderNumber && ol.OrderLineNumber == item.OrderLineNumber);
                    if (exist == null)
                    {
                        this.AddAdditionalOrderLines(indexLocal, retVal, item, resultObj);
                        this.AddAdditionalPaymentDetails(indexLocal, item, resultObj);
                        ++indexLocal;
                    }
                }
            }
            else if (retVal.SelectedAddOrderResult.Count > 0 && !string.IsNullOrEmpty(retVal.CreditTransferOrderNumber) && retVal.CreditTransferOrderLineNumber > 0)
            {
                var newlyInsertedOrderDetail = retVal.SelectedAddOrderResult.FirstOrDefault(ol => ol.OrderNumber == retVal.CreditTransferOrderNumber && ol.OrderLineNumber == retVal.CreditTransferOrderLineNumber);
                if (newlyInsertedOrderDetail != null)
                {
                    // Setting the Balances manually anly for the newly inserted Row. If Its an Edit, the Previously inserted line's Balances shouldnt be altered here
                    newlyInsertedOrderDetail.Balance = retVal.CreditTransferNewLineBalance;
                    newlyInsertedOrderDetail.Receipt = newlyInsertedOrderDetail.Balance;
                }

                // The line is looked up in OrderLineDetails as well, so both lists show the new
                // balance and a matching receipt amount.
                var existOrderDetail = retVal.OrderLineDetails.FirstOrDefault(ol => ol.OrderNumber == retVal.CreditTransferOrderNumber && ol.OrderLineNumber == retVal.CreditTransferOrderLineNumber);
                if (existOrderDetail != null)
                {
                    existOrderDetail.Balance = retVal.CreditTransferNewLineBalance;
                    existOrderDetail.Receipt = existOrderDetail.Balance;
                }
            }

            // Renumbering is needed because inserted lines and the lines kept by RefreshFromAPI
            // all start counting from 0, so indexes would otherwise repeat.
            indexLocal = 0;
            foreach (var item in retVal.OrderLineDetails)
            {
                item.Index = indexLocal;
                item.DisplayIndex = indexLocal;
                ++indexLocal;
            }

            // View model paths arrive dash-separated and are stored dot-separated.
            retVal.VmPath = vmPath.Replace("-", ".");
            if (persistState)
            {
                this.State.Session.Set<PayOpenBalanceViewModel>(sessionKey, retVal);
                this.State.Session.Set<PaymentProcessResult>(sessionKey + "_ResultObj", resultObj);
                this.State.Session.Set<ARBatches>(sessionKey + "_APIBatch", Batch);
                this.State.Session.Set<PaymentHelper>(sessionKey + "_paymentHelperObj", apiObj);
            }

            return retVal;
        }


        /// <summary>
        /// Puts a chosen order line into both the displayed details and the selected list at the
        /// same position. Credit transfer is disabled when the customer has no positive credit, or
        /// when the line has neither a positive current nor a positive future balance. For example,
        /// a credit of 50 with balance 0 and future balance 20 leaves transfer enabled.
        /// </summary>
        private void AddAdditionalOrderLines(int index, PayOpenBalanceViewModel retVal, PayOpenBalanceDetailViewModel selectedItem, PaymentProcessResult paymentResult)
        {
            selectedItem.Index = index;
            selectedItem.DisplayIndex = index;
            selectedItem.DisableTransferCreditFlag = paymentResult.Payment.TotalCreditBalanceAmount <= decimal.Zero
                || (selectedItem.Balance <= decimal.Zero && selectedItem.FutureBalance <= decimal.Zero);

            retVal.OrderLineDetails.Insert(index, selectedItem);
            retVal.SelectedAddOrderResult.Insert(index, selectedItem);
        }

        /// <summary>
        /// Adds an API payment detail for a view-model line unless one with the same order and line
        /// number already exists, so repeated calls add no duplicates. The new detail is selected,
        /// its requested applied amount is the line's receipt, and both base and actual balances
        /// and write-offs take the view-model amounts.
        /// </summary>
        private void AddAdditionalPaymentDetails(int index, PayOpenBalanceDetailViewModel selectedItem, PaymentProcessResult paymentResult)
        {
            if (paymentResult.Payment.PaymentDetails.FirstOrDefault(pd => pd.OrderNumber == selectedItem.OrderNumber && pd.OrderLineNumber == selectedItem.OrderLineNumber) == null)
            {
                paymentResult.Payment.PaymentDetails.Insert(index, new API.Base.AccountingInfo.PaymentDetailDTO()
                {
                    IsSelected = true,
                    ProductCode = selectedItem.ProductCode,
                    OrderNumber = selectedItem.OrderNumber,
                    OrderLineNumber = (int)selectedItem.OrderLineNumber,
                    ProductName = selectedItem.ProductName,
                    Subsystem = selectedItem.SubSystem,
                    InvoiceNumber = selectedItem.InvoiceNum,
                    ShipLastFirtsName = selectedItem.ShipToLastFirstName,
                    ProductDesciption = selectedItem.ProductDesc,
                    LineStatusCode = selectedItem.StatusCode,
                    ShipLabelName = selectedItem.ShipToLastFirstName,
                    RequestedActualAppliedAmount = selectedItem.Receipt,
                    BillMasterCustomerId = selectedItem.BillMasterCustomerId,
                    BillSubCustomerId = selectedItem.BillSubCustomerId,

                    BaseCurrentBalance = selectedItem.Balance,
                    ActualCurrentBalance = selectedItem.Balance,
                    BaseFutureBalance = selectedItem.FutureBalance,
                    ActualFutureBalance = selectedItem.FutureBalance,
                    BaseWriteOffAmount = selectedItem.WriteOff,
                    ActualWriteOffAmount = selectedItem.WriteOff,
                });
            }
        }

        /// <summary>
        /// Decides which receipt batch the accept-payment flow posts to and flags whether it is a
        /// direct batch. The first context seen is cached under "_initialContext" until a direct
        /// batch is found. Later calls work on that cached context, including its Issues, rather
        /// than the posted one. The batch collection is stored under "_APIBatch" for the payment
        /// screens.
        /// </summary>
        public AcceptPaymentModel CheckValidPaymentBatch(bool persistState, AcceptPaymentModel context)
        {
            ARBatches apiObj = null;
            ARBatch batch = null;
            AcceptPaymentModel contextData = null;
            var sessionKey = this.SessionKey + "." + context.ViewModelGuid;
            if (persistState)
            {
                contextData = this.State.Session.Get<AcceptPaymentModel>(sessionKey + "_initialContext");
            }

            if (contextData == null)
            {
                contextData = context;
            }

            // Reuses the batch collection from session, or else creates an empty one for the
            // context's user and organisation.
            apiObj = this.State.Session.Get<ARBatches>(sessionKey + "_APIBatch");
            if (apiObj == null)
            {
                apiObj = (ARBatches)Global.GetCollection(new BusinessContext(context.UserID, context.ORGID, context.ORGUNITID), NamespaceEnum.AccountingInfo, "ARBatches");
            }

            //// No need to change batch. directly save to current one.
            if (!string.IsNullOrEmpty(Utils.CurrentBatchId) && apiObj.IsDirectBatchCurrentlyOpen(Utils.CurrentBatchId))
            {
                // When a current batch id is configured and the collection reports it open, the
                // collection's first entry is taken as the batch.
                batch = apiObj[0];
            }
            else if (Utils.AutoCreateBatchFlag)
            {
                //// check any batch is open if yes then instat of creating new one use open batch.
                if (apiObj.OpenDirectBatchForEdit())
                {
                    batch = apiObj[0];
                }
                else
                {
                    //// Showing warnning message to user to close current batch.
                    contextData.Issues.Clear();
                    // Issues are replaced, not appended, so only the latest validation messages
                    // show. The collection's issues are read by position and each is converted by
                    // a new SharedRepository.
                    contextData.Issues.AddRange(Enumerable.Range(0, apiObj.ValidationIssues.Count).Select(i => apiObj.ValidationIssues[i]).Select(validationIssue => new SharedRepository().ConvertValidationIssue(validationIssue)));
                }
            }

            // True only for the DIRECT_POSTING and DEFERRED_POSTING type codes, compared
            // case-insensitively; no batch means false.
            contextData.IsDirectBatch = batch != null && (string.Equals(batch.BatchTypeCode, "DIRECT_POSTING", StringComparison.InvariantCultureIgnoreCase)
                || string.Equals(batch.BatchTypeCode, "DEFERRED_POSTING", StringComparison.InvariantCultureIgnoreCase));

            if (persistState)
            {
                // Keeps the initial context while no direct batch is available and drops it once
                // one is, so the next check starts from a fresh context.
                if (contextData.IsDirectBatch == false)
                {
                    this.State.Session.Set<AcceptPaymentModel>(sessionKey + "_initialContext", contextData);
                }
                else
                {
                    this.State.Session.Remove(sessionKey + "_initialContext");
                }

                // The collection is stored even when no batch was chosen, so the next call reuses
                // it instead of creating another.
                this.State.Session.Set<ARBatches>(sessionKey + "_APIBatch", apiObj);
            }

            return contextData;
        }

        /// <summary>
        /// Removes the selected order line from the displayed details of the stored model. The
        /// matching API payment detail is only flagged IsRemoved, so the result object still holds
        /// it and the API is told about the removal. Only the first line matching both the order
        /// number and the line number is affected. The model, result, batch and helper are then
        /// stored again.
        /// </summary>
        public PayOpenBalanceViewModel RemoveOrderLine(string vmPath, bool persistState, PayOpenBalanceViewModel contextData)
        {
            var sessionKey = this.SessionKey + "." + contextData.ViewModelGuid;
            PayOpenBalanceViewModel retVal = null;
            ARBatches Batch = null;
            PaymentProcessResult resultObj = null;
            PaymentHelper apiObj = null;

            if (persistState)
            {
                retVal = this.State.Session.Get<PayOpenBalanceViewModel>(sessionKey);
                Batch = this.State.Session.Get<API.Base.AccountingInfo.ARBatches>(sessionKey + "_APIBatch");
                resultObj = this.State.Session.Get<PaymentProcessResult>(sessionKey + "_ResultObj");
                apiObj = this.State.Session.Get<PaymentHelper>(sessionKey + "_paymentHelperObj");

                if (apiObj == null)
                    apiObj = Global.GetHelperObject<PaymentHelper>(TIMSS.Enumerations.NamespaceEnum.AccountingInfo, "PaymentHelper");
            }

            if (retVal != null)
            {
                retVal.SelectedOrderLineNumber = contextData.SelectedOrderLineNumber;
                retVal.SelectedOrderLine = contextData.SelectedOrderLine;

                // The selected order and line number are read from the posted model, but the
                // removal is applied to the stored model.
                if (retVal.OrderLineDetails.Any(item => item.OrderLineNumber == retVal.SelectedOrderLineNumber && item.OrderNumber.Equals(retVal.SelectedOrderLine)))
                {
                    var itemToBeRemoved = retVal.OrderLineDetails.FirstOrDefault(item => item.OrderLineNumber == retVal.SelectedOrderLineNumber && item.OrderNumber.Equals(retVal.SelectedOrderLine));
                    retVal.OrderLineDetails.Remove(itemToBeRemoved);

                    if (resultObj.Payment.PaymentDetails.Any(item => item.OrderLineNumber == retVal.SelectedOrderLineNumber && item.OrderNumber.Equals(retVal.SelectedOrderLine)))
                    {
                        var paymentDetailToBeRemoved = resultObj.Payment.PaymentDetails.FirstOrDefault(item => item.OrderLineNumber == retVal.SelectedOrderLineNumber && item.OrderNumber.Equals(retVal.SelectedOrderLine));
                        // Flagged rather than deleted, so the detail keeps its position in
                        // PaymentDetails.
                        paymentDetailToBeRemoved.IsRemoved = true;
                    }
                }
            }

            retVal.VmPath = vmPath.Replace("-", ".");
            if (persistState)
            {
                this.State.Session.Set<PayOpenBalanceViewModel>(sessionKey, retVal);
                this.State.Session.Set<PaymentProcessResult>(sessionKey + "_ResultObj", resultObj);
                this.State.Session.Set<ARBatches>(sessionKey + "_APIBatch", Batch);
                this.State.Session.Set<PaymentHelper>(sessionKey + "_paymentHelperObj", apiObj);
            }

            return retVal;
        }

        /// <summary>
        /// Takes the first dash-separated segment of the path; empty entries are dropped, so
        /// "Pay-Open-Main" and "-Pay-Open" both give "Pay". An empty or all-dash path yields an
        /// empty array, and arr[0] throws IndexOutOfRangeException.
        /// </summary>
        private string GetCurrrentModuleName(string vmPath)
        {
            var arr = vmPath.Split(new string[] { "-" }, StringSplitOptions.RemoveEmptyEntries);
            return arr[0];
        }

        /// <summary>
        /// Loads the customer's open payment details from the API and rebuilds the model's order
        /// lines from them. Lines whose AddedState is 0 are kept first and the API lines are
        /// appended after them, each numbered from 0; callers renumber afterwards. The kept lines
        /// are also added to the API payment details when missing, so both sides stay in step.
        /// Returns the API result for the caller to store.
        /// </summary>
        public PaymentProcessResult RefreshFromAPI(PaymentHelper helper, ref PayOpenBalanceViewModel model, PayOpenBalanceViewModel contextData, string batch)
        {
            PaymentProcessResult resultObj = null;

            // A null ShowOpenOrder in the context counts as true and a null IncludeDeferredOrder
            // as false; both are stored on the model before the call.
            model.ShowOpenOrder = contextData.ShowOpenOrder ?? true;
            model.IncludeDeferredOrder = contextData.IncludeDeferredOrder ?? false;

            // Queried in CreateNewReceipt mode for the model's customer, order and line, within
            // the given batch key.
            resultObj = helper.GetPaymentDetails(
                new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
                model.MasterCustomerId,
                0,
                model.ShowOpenOrder ?? false,
                model.IncludeDeferredOrder ?? false,
                model.OrderNumber,
                model.OrderLineNumber,
                batch,
                string.Empty,
                API.Base.AccountingInfo.PaymentMode.CreateNewReceipt);

            model.BillToLastFirstName = resultObj.Payment.BillToLastFirtsName;
            model.TotalCreditBalance = resultObj.Payment.TotalCreditBalanceAmount;
            // Each summary amount is stored both raw and as a currency string in the payment's
            // currency.
            model.TotalCreditBalanceStr = this.GetFormattedDecimalValue(model.TotalCreditBalance, resultObj.Payment.CurrencyCode);

            model.Balance = resultObj.Payment.ActualBalanceAmount;
            model.BalanceStr = this.GetFormattedDecimalValue(model.Balance, resultObj.Payment.CurrencyCode);

            model.Deferred = resultObj.Payment.ActualDeferredAmount;
            model.DeferredStr = this.GetFormattedDecimalValue(model.Deferred, resultObj.Payment.CurrencyCode);

            model.Deposit = resultObj.Payment.ActualDepositAmount;
            model.DepositStr = this.GetFormattedDecimalValue(model.Deposit, resultObj.Payment.CurrencyCode);

            // ToList takes a snapshot first, because the Clear on the next line empties the
            // original list.
            var existing = model.OrderLineDetails.Where(item => item.AddedState == 0).ToList();

            //// Clear and resfresh OrderLine Details from API Data
            model.OrderLineDetails.Clear();
            model.OrderLineDetails = existing;

            int i = 0;
            for (; i < resultObj.Payment.PaymentDetails.Count; i++)
            {
                var item = resultObj.Payment.PaymentDetails[i];
                var multiLangKeyValuePairs = new Dictionary<string, object>();
                multiLangKeyValuePairs.Add("Subsystem", item.Subsystem);

                model.OrderLineDetails.Add(new PayOpenBalanceDetailViewModel()
                {
                    Index = i,
                    DisableTransferCreditFlag = resultObj.Payment.TotalCreditBalanceAmount <= decimal.Zero
                        || (item.ActualCurrentBalance <= decimal.Zero && item.ActualFutureBalance <= decimal.Zero),

                    OrderNumber = item.OrderNumber,
                    OrderLineNumber = item.OrderLineNumber,
                    ProductCode = item.ProductCode,
                    ProductName = item.ProductDesciption,
                    ShipToLastFirstName = item.ShipLastFirtsName,
                    ShipLabelName = item.ShipLabelName,

                    Balance = item.ActualCurrentBalance,
                    FutureBalance = item.ActualFutureBalance,
                    FutureBalanceStr = this.GetFormattedDecimalValue(item.ActualFutureBalance, resultObj.Payment.CurrencyCode),
                    WriteOff = item.ActualWriteOffAmount,
                    InvoiceNum = item.InvoiceNumber,
                    ProductDesc = item.ProductName,
                    StatusCode = item.LineStatusCode,
                    StatusDesc = this.GetCodePropertyDesc(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "OrderInfo.OrderDetails.LineStatusCode", item.LineStatusCode, multiLangKeyValuePairs),
                    AddedState = PayOpenBalanceDetailViewModel.ItemAddedState.Existing
                });
            }

            // Kept lines are inserted at the head of PaymentDetails in their own order, skipping
            // any the API already returned.
            i = 0;
            foreach (var item in existing)
            {
                this.AddAdditionalPaymentDetails(i, item, resultObj);
                ++i;
            }

            return resultObj;
        }

        /// <summary>
        /// Lists the distinct receipt types configured on the batch, keyed by receipt type code;
        /// the first detail with a given code wins. A null batch gives an empty list. PayPal and
        /// Vantiv e-check flags come from a case-insensitive match of the payment handler against
        /// VERISIGN and VANTIV.
        /// </summary>
        private List<Models.Shared.Financials.PaymentTypeModel> GetPaymentTypes(ARBatch batch)
        {
            List<Models.Shared.Financials.PaymentTypeModel> paymentTypes = new List<Models.Shared.Financials.PaymentTypeModel>();

            if (batch != null)
            {
                foreach (var item in batch.Details.Expand())
                {
                    var detail = (API.Base.AccountingInfo.ARBatchDetail)item;
                    if (paymentTypes.Find(x => x.Code == detail.ReceiptTypeCode) == null)
                    {
                        paymentTypes.Add(new Models.Shared.Financials.PaymentTypeModel
                        {
                            Code = detail.ReceiptTypeCode,
                            Desc = detail.ReceiptTypeDescription,
                            IsCC = detail.IsCreditCardReceipt,
                            IsECheck = detail.IsEcheckReceipt,

                            IsPaypalECheck = string.Equals(detail.PaymentHandler, "VERISIGN", StringComparison.InvariantCultureIgnoreCase),
                            IsVantivECheck = string.Equals(detail.PaymentHandler, "VANTIV", StringComparison.InvariantCultureIgnoreCase),

                            CurrencyCodeDesc = detail.GetCodeDetail("CurrencyCode").Description,
                            ExchangeRate = detail.Xrate,
                        });
                    }
                }
            }

            return paymentTypes;
        }

        /// <summary>
        /// Chooses the session key under which the payment helper and result are shared between
        /// screens. The model's caller guid wins over the context's, and the current key is used
        /// only when neither has one. With context caller "A" and model caller "B" the key is
        /// SessionKey + ".B"; with only "A" it is SessionKey + ".A".
        /// </summary>
        private string GetAPIObjSessionKey(BaseSharedViewModel contextData, BaseSharedViewModel model, string currentSessionKey)
        {
            string apiObjSessionKey = string.Empty;
            if (!string.IsNullOrEmpty(contextData.CallerViewModelGuid))
            {
                apiObjSessionKey = this.SessionKey + "." + contextData.CallerViewModelGuid;
            }

            // When a model is given with a caller guid, that guid is used. An empty caller guid on
            // the model leaves the earlier choice or the fallback key in place.
            if (model != null && !string.IsNullOrEmpty(model.CallerViewModelGuid))
            {
                apiObjSessionKey = this.SessionKey + "." + model.CallerViewModelGuid;
            }

            if (string.IsNullOrEmpty(apiObjSessionKey))
            {
                apiObjSessionKey = currentSessionKey;
            }

            return apiObjSessionKey;
        }

        /// <summary>
        /// Returns the accept-payment view model. The model and batch live under the screen's own
        /// key. The payment helper and result live under the key from GetAPIObjSessionKey, so a
        /// result left by the calling pay-open-balance screen is picked up. On the first visit it
        /// either creates a fresh receipt from the API or turns the caller's result into a receipt
        /// for the selected balances. On later calls it applies payor and card-profile changes from
        /// the posted model.
        /// </summary>
        public AcceptPaymentModel GetAcceptPaymentModel(string vmPath, bool persistState, AcceptPaymentModel contextData)
        {
            AcceptPaymentModel retVal = null;
            ARBatches Batch = null;
            ARBatch batch = null;
            API.Base.AccountingInfo.PaymentProcessResult resultObj = null;
            API.Base.AccountingInfo.PaymentHelper apiObj = null;
            string sessionKey = this.SessionKey + "." + contextData.ViewModelGuid;
            string apiObjSessionKey = string.Empty;
            // Check types for the Vantiv handler are looked up on every call, though they are only
            // assigned when a new model is built.
            LookUpTypeViewModelColl lookupList = this.GetCodeListByLookupName(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "PaymentHandlerCheckTypeLookup", new Dictionary<string, object>() { { "PaymentHandler", "VANTIV" } });
            string batchKey = "";

            if (persistState)
            {
                retVal = this.State.Session.Get<AcceptPaymentModel>(sessionKey);
                apiObjSessionKey = GetAPIObjSessionKey(contextData, retVal, sessionKey);
                // Helper and result come from the shared key, while the batch comes from this
                // screen's own key.
                apiObj = this.State.Session.Get<API.Base.AccountingInfo.PaymentHelper>(apiObjSessionKey + "_paymentHelperObj");
                Batch = this.State.Session.Get<ARBatches>(sessionKey + "_APIBatch");
                resultObj = this.State.Session.Get<API.Base.AccountingInfo.PaymentProcessResult>(apiObjSessionKey + "_ResultObj");
                if (apiObj == null)
                    apiObj = Global.GetHelperObject<PaymentHelper>(TIMSS.Enumerations.NamespaceEnum.AccountingInfo, "PaymentHelper");
            }

            if (Batch != null && Batch.Count > 0)
            {
                batch = Batch[0];
                batchKey = batch.Batch;
            }

            if (retVal == null)
            {
                // This reads the same key again; with persistState false it is the only session
                // read, so a stored model can still be returned.
                retVal = this.State.Session.Get<AcceptPaymentModel>(sessionKey) ?? new AcceptPaymentModel
                {
                    OrderNumber = contextData.OrderNumber,
                    ViewModelGuid = contextData.ViewModelGuid,
                    CallerViewModelGuid = contextData.CallerViewModelGuid,
                    PersonalIdType = "DL",
                    CheckTypes = lookupList.Collection
                };

                // A newly built model copies the context's guid, so the key normally stays the
                // same.
                sessionKey = this.SessionKey + "." + retVal.ViewModelGuid;

                retVal.CompletePublishEvent = contextData.CompletePublishEvent;
                retVal.CancelPublishEvent = contextData.CancelPublishEvent;
                retVal.ApiAttributes = new Dictionary<string, System.Collections.Hashtable>();

                retVal.PageSize = Utils.GetAppConfigValue<int>("PageSize", 25);
                // Payment types come from the batch, so with no batch the list is empty and the
                // receipt type falls back to an empty code.
                retVal.PaymentTypes = GetPaymentTypes(batch);

                // No shared result exists, so a standalone receipt is started for the payor and
                // order in CreateReceipt mode.
                if (resultObj == null)
                {
                    resultObj = apiObj.GetPaymentDetails(
                        new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
                        contextData.PayorMCID,
                        0,
                        false,
                        false,
                        contextData.OrderNumber,
                        0,
                        batchKey,
                        contextData.PaymentType ?? (retVal.PaymentTypes.Count > 0 ? retVal.PaymentTypes.First().Code : ""),
                        API.Base.AccountingInfo.PaymentMode.CreateReceipt);

                    var payment = resultObj.Payment;
                    if (payment != null)
                    {
                        // Only the first resulting receipt is mapped to the model; updateDetails
                        // true rebuilds the selected lines and totals.
                        this.UpdateVM(contextData, retVal, payment, resultObj.ResultantReceipts[0] as API.Base.AccountingInfo.ARReceipt, batch, true);
                        CommonHelper.UpdateViewModel(resultObj.ResultantReceipts[0], retVal, true);

                        // A MinValue expiration means no date was returned, so the field is
                        // cleared for display.
                        if (retVal.ExpirationDate == DateTime.MinValue)
                            retVal.ExpirationDate = null;

                        if (string.IsNullOrEmpty(retVal.CheckType))
                            retVal.CheckType = lookupList.DefaultCode;
                    }
                }
                else
                {
                    // The caller's result is reused: form values go into the payment DTO first,
                    // and a new receipt is then created covering the selected balances.
                    this.UpdateDTO(contextData, resultObj.Payment);
                    resultObj.Payment.Mode = API.Base.AccountingInfo.PaymentMode.CreateNewReceipt;
                    resultObj.Payment.ReceiptTypeCode = contextData.PaymentType ?? (retVal.PaymentTypes.Count > 0 ? retVal.PaymentTypes.First().Code : "");
                    resultObj.BusinessContext = new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID);
                    resultObj = apiObj.CreateReceiptForBalance(resultObj);
                    this.UpdateVM(contextData, retVal, resultObj.Payment, resultObj.ResultantReceipts[0] as API.Base.AccountingInfo.ARReceipt, batch, true);
                    CommonHelper.UpdateViewModel(resultObj.ResultantReceipts[0], retVal, true);

                    if (retVal.ExpirationDate == DateTime.MinValue)
                        retVal.ExpirationDate = null;

                    if (string.IsNullOrEmpty(retVal.CheckType))
                        retVal.CheckType = lookupList.DefaultCode;

                    // The unapplied amount is added to the total summed by UpdateVM: receipts of
                    // 80 plus 20 unapplied give Amount and TotalReceiptAmount of 100. The amount
                    // is then made read-only, since it is derived.
                    retVal.Amount = retVal.TotalReceiptAmount + (contextData.UnappliedReceiptAmount ?? 0M);
                    retVal.TotalReceiptAmount = retVal.TotalReceiptAmount + (contextData.UnappliedReceiptAmount ?? 0M);
                    retVal.TotalReceiptAmountStr = this.GetFormattedDecimalValue(retVal.TotalReceiptAmount, resultObj.Payment.CurrencyCode);
                    retVal.ApiAttributes["Amount"] = new System.Collections.Hashtable() { { "IsReadonly", true } };
                }
            }

            // Batch details are pushed onto the payment and the model on every call, not only on
            // the first visit.
            if (batch != null)
            {
                resultObj.Payment.Batch = (API.Base.AccountingInfo.ARBatch)batch;
                retVal.Batch = batch.Batch;
                retVal.BatchStatusCode = batch.BatchStatusCode;
                retVal.BatchTypeCode = batch.BatchTypeCode;
                retVal.IsDirectBatch = string.Equals(batch.BatchTypeCode, "DIRECT_POSTING", StringComparison.InvariantCultureIgnoreCase)
                    || string.Equals(batch.BatchTypeCode, "DEFERRED_POSTING", StringComparison.InvariantCultureIgnoreCase);
            }

            // A non-empty posted payor that differs in master or sub customer id re-prices the
            // payment. UpdateVM runs with updateDetails false, so the selected lines and totals
            // keep their values.
            if (!string.IsNullOrEmpty(contextData.PayorMCID) && (!string.Equals(contextData.PayorMCID, retVal.PayorMCID) || contextData.PayorSCID != retVal.PayorSCID))
            {
                resultObj = apiObj.SetPayorCustomer(resultObj, contextData.PayorMCID, contextData.PayorSCID);
                var dto = resultObj.Payment;
                this.UpdateVM(contextData, retVal, dto, resultObj.ResultantReceipts[0] as API.Base.AccountingInfo.ARReceipt, batch, false);
            }

            // A changed card profile id loads that profile onto the payment; a profile cleared to
            // null leaves the payment unchanged.
            if (contextData.CustomerCreditCardProfileId != retVal.CustomerCreditCardProfileId)
            {
                if (contextData.CustomerCreditCardProfileId.HasValue)
                {
                    resultObj.Payment.CustomerCreditCardProfileId = contextData.CustomerCreditCardProfileId;
                    resultObj = apiObj.GetCustomerCreditCardProfile(resultObj);
                    var dto = resultObj.Payment;
                    if (dto != null)
                    {
                        this.UpdateVM(contextData, retVal, dto, resultObj.ResultantReceipts[0] as API.Base.AccountingInfo.ARReceipt, batch, false);
                    }
                }
            }
            UpdateChooserVMs(vmPath, retVal, contextData);

            // The context is copied only after the comparisons above, so those comparisons see the
            // stored payor and profile rather than the posted ones.
            Models.Core.Utility.CopyValues(contextData, retVal);
            // Without a batch the credit-card settled flag is false.
            retVal.CCSettledFlag = batch != null && batch.CCSettledFlag;
            resultObj.ResultantReceipts[0].SetReceiptType(retVal.PaymentType);
            retVal.VmPath = vmPath.Replace("-", ".");

            if (persistState)
            {
                this.State.Session.Set<AcceptPaymentModel>(sessionKey, retVal);
                this.State.Session.Set<API.Base.AccountingInfo.PaymentHelper>(apiObjSessionKey + "_paymentHelperObj", apiObj);
                this.State.Session.Set<API.Base.AccountingInfo.PaymentProcessResult>(apiObjSessionKey + "_ResultObj", resultObj);
                this.State.Session.Set<ARBatches>(sessionKey + "_APIBatch", Batch);
            }

            return retVal;
        }

        /// <summary>
        /// Copies payment values from the API DTO onto the accept-payment model. Security number
        /// and card authorization are always cleared. With updateDetails, the selected lines are
        /// rebuilt from the payment details marked IsSelected. The receipt total sums the Receipt
        /// of posted lines matching by order and line number; selected lines not posted add 0.
        /// Balance 300 with posted receipts 100 and 50 gives a total of 150 and a new balance of
        /// 150.
        /// </summary>
        private void UpdateVM(AcceptPaymentModel context, AcceptPaymentModel retVal, API.Base.AccountingInfo.PaymentDTO payment, API.Base.AccountingInfo.ARReceipt receipt, ARBatch batch, bool updateDetails)
        {
            retVal.BillToAddress = payment.BillToFormattedAddress;
            retVal.BillToLastFirstName = payment.BillToLastFirtsName;
            retVal.Total = payment.OrderAmount;
            retVal.Balance = payment.ActualBalanceAmount;
            retVal.PayorLabelName = payment.PayorLabelName;
            retVal.PayorMCID = payment.PayorMasterCustomerId;
            retVal.PayorSCID = payment.PayorSubCustomerId;

            retVal.CardNo = payment.CreditCardNumber;
            retVal.SecurityNo = "";
            retVal.ExpirationDate = payment.CCExpirationDate;
            retVal.CardAuthorization = "";
            retVal.CardIssuer = payment.CCIssuerNumber;
            retVal.CardStartDate = payment.CCStartDate;
            retVal.Name = payment.CCName;
            retVal.Country = payment.CCCountryCode;
            retVal.BillingAddress1 = payment.CCAddress1;
            retVal.Zip = payment.CCPostalCode;
            retVal.City = payment.CCCity;
            retVal.State = payment.CCState;

            decimal totalReceiptAmount = 0.0M;
            string currencyCode = payment.CurrencyCode;

            if (payment.PaymentDetails != null && updateDetails)
            {
                retVal.SelectedOrderLines.Clear();
                int i = 0;
                // Rebuilt lines are numbered from 0 in the order the selected details appear.
                foreach (API.Base.AccountingInfo.PaymentDetailDTO item in payment.PaymentDetails.Where(l => l.IsSelected))
                {
                    var multiLangKeyValuePairs = new Dictionary<string, object>();
                    multiLangKeyValuePairs.Add("Subsystem", item.Subsystem);

                    if (context.SelectedOrderLines != null && context.SelectedOrderLines.Any(l => l.OrderNumber.Equals(item.OrderNumber) && l.OrderLineNumber == item.OrderLineNumber))
                    {
                        PayOpenBalanceDetailViewModel data = context.SelectedOrderLines.First(l => l.OrderNumber.Equals(item.OrderNumber) && l.OrderLineNumber == item.OrderLineNumber);
                        totalReceiptAmount += data.Receipt;
                    }

                    retVal.SelectedOrderLines.Add(new PayOpenBalanceDetailViewModel()
                    {
                        Index = i++,
                        OrderNumber = item.OrderNumber,
                        OrderLineNumber = item.OrderLineNumber,
                        ProductCode = item.ProductCode,
                        ProductName = item.ProductName,
                        ShipToLastFirstName = item.ShipLastFirtsName,

                        Balance = item.ActualCurrentBalance,
                        WriteOff = item.ActualWriteOffAmount,
                        InvoiceNum = item.InvoiceNumber,
                        ProductDesc = item.ProductDesciption,
                        StatusCode = item.LineStatusCode,
                        StatusDesc = this.GetCodePropertyDesc(retVal.UserID, retVal.ORGID, retVal.ORGUNITID, "OrderInfo.OrderDetails.LineStatusCode", item.LineStatusCode, multiLangKeyValuePairs),

                        NewBalance = item.ActualNewBalanceAmount
                    });
                }

                retVal.TotalReceiptAmount = totalReceiptAmount;
                retVal.TotalReceiptAmountStr = this.GetFormattedDecimalValue(totalReceiptAmount, currencyCode);
                // A null balance counts as 0, so the new balance can go negative.
                retVal.TotalNewBalance = retVal.Balance.GetValueOrDefault() - retVal.TotalReceiptAmount;
                retVal.TotalNewBalanceStr = this.GetFormattedDecimalValue(retVal.TotalNewBalance, currencyCode);
            }

            // Batch status and type descriptions are looked up only when a batch is known.
            if (batch != null)
            {
                retVal.BatchStatusCode = batch.BatchStatusCode;
                retVal.BatchStatusDesc = this.GetCodePropertyDesc(retVal.UserID, retVal.ORGID, retVal.ORGUNITID, "AccountingInfo.ARBatches.BatchStatusCode", retVal.BatchStatusCode, null);
                retVal.BatchTypeCode = batch.BatchTypeCode;
                retVal.BatchTypeDesc = this.GetCodePropertyDesc(retVal.UserID, retVal.ORGID, retVal.ORGUNITID, "AccountingInfo.ARBatches.BatchTypeCode", retVal.BatchTypeCode, null);
            }

            retVal.Balance = payment.ActualBalanceAmount;
            retVal.BalanceStr = this.GetFormattedDecimalValue(retVal.Balance.GetValueOrDefault(), currencyCode);

            retVal.ReceiptNo = receipt.ReceiptNumber.ToString();
        }

        /// <summary>
        /// Attaches the generic lookup model for the chooser under the parent of vmPath, or at the
        /// root name when vmPath is empty. persistState is passed as false, so the lookup model is
        /// never read from or written to session here. The caller guid is set to the payment
        /// model's guid.
        /// </summary>
        private void UpdateChooserVMs(string vmPath, AcceptPaymentModel storeObj, AcceptPaymentModel contextData)
        {
            //// Should Not Create a New GuID - Else, Chooser cannnot identify the correct CallerViewmodelGuId
            storeObj.GenericLookUpViewModel = this.GetXMLGenericLookUpViewModel(string.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : Milerel.Web.Models.Core.Utility.GetParentVMPath(vmPath, 0) + ".GenericLookUpControlView", false, contextData.GenericLookUpViewModel);

            storeObj.GenericLookUpViewModel.CallerViewModelGuid = contextData.ViewModelGuid;
        }

        /// <summary>
        /// Get the Generic Object ViewModel from XML
        /// </summary>
        /// <param name="vmPath">viewmodel path from context</param>
        /// <param name="persistState">Whether to store in session or not</param>
        /// <param name="contextData">context view model. Used in case if the view model is not available in XML/Session</param>
        /// <returns>GenericLookUpViewModel</returns>
        private GenericLookUpViewModel GetXMLGenericLookUpViewModel(string vmPath, bool persistState, GenericLookUpViewModel contextData)
        {
            // With no context or no chooser name, a blank lookup model is returned and nothing
            // else runs.
            if (contextData == null || contextData != null && string.IsNullOrEmpty(contextData.ChooserName))
            {
                return new GenericLookUpViewModel();
            }
            else
            {
                // The key includes the path as well as the guid, so the same lookup guid under two
                // paths gives two entries.
                var sessionKey = this.SessionKey + "." + vmPath + "." + contextData.ViewModelGuid;
                GenericLookUpViewModel retVal = null;
                if (persistState)
                    retVal = this.State.Session.Get<GenericLookUpViewModel>(sessionKey);

                if (retVal == null)
                {
                    // The chooser repository gets this repository's State the first time, so both
                    // share the session.
                    if (this.chooserRepostiory.State == null)
                    {
                        this.chooserRepostiory.State = this.State;
                    }

                    retVal = this.chooserRepostiory.GetGenericLookUpViewModel(vmPath, true, true, contextData);
                    // The context's guid and path are kept on the loaded model so the chooser
                    // still matches its caller.
                    retVal.ViewModelGuid = contextData.ViewModelGuid;
                    retVal.VmPath = contextData.VmPath;
                }

                Models.Core.Utility.CopyValues(contextData, retVal);
                // Any path copied from the context is replaced by the dot form of the requested
                // path.
                retVal.VmPath = vmPath.Replace("-", ".");

                if (persistState)
                    this.State.Session.Set<GenericLookUpViewModel>(sessionKey, retVal);

                return retVal;
            }
        }

        /// <summary>
        /// Commits the accept-payment receipt. It takes the stored model, not the posted one, as
        /// the source of the DTO values, and reads helper and result under the shared key. On a
        /// successful save all five session entries are removed and true is returned. Otherwise the
        /// state is stored again so the user can correct it and retry.
        /// </summary>
        public bool ApplyPayment(string vmPath, bool persistState, AcceptPaymentModel model)
        {
            AcceptPaymentModel storeObj = null;
            ARBatches Batch = null;
            ARBatch batch = null;
            API.Base.AccountingInfo.PaymentProcessResult resultObj = null;
            API.Base.AccountingInfo.PaymentHelper apiObj = null;
            string apiObjSessionKey = string.Empty;
            string sessionKey = this.SessionKey + "." + model.ViewModelGuid;
            if (persistState)
            {
                storeObj = this.State.Session.Get<AcceptPaymentModel>(sessionKey);
                // Model is passed as both arguments, so its caller guid is used when set and the
                // screen's own key otherwise.
                apiObjSessionKey = GetAPIObjSessionKey(model, model, sessionKey);
                apiObj = this.State.Session.Get<API.Base.AccountingInfo.PaymentHelper>(apiObjSessionKey + "_paymentHelperObj");
                Batch = this.State.Session.Get<ARBatches>(sessionKey + "_APIBatch");
                resultObj = this.State.Session.Get<API.Base.AccountingInfo.PaymentProcessResult>(apiObjSessionKey + "_ResultObj");
            }

            this.UpdateDTO(storeObj, resultObj.Payment);

            // Keys of validation questions already answered; the same list instance goes to
            // SaveBusinessObjectCollection and is what gets stored on failure, so anything that
            // call adds is kept.
            var respondedIssueKeys = this.State.Session.Get<List<string>>(apiObjSessionKey + "_respondedIssueKeys") ?? new List<string>();

            resultObj = apiObj.ApplyPayment(resultObj);

            if (this.sharedRepository.SaveBusinessObjectCollection(model, resultObj.ResultantReceipts, respondedIssueKeys))
            {
                this.State.Session.Remove(sessionKey);
                this.State.Session.Remove(apiObjSessionKey + "_paymentHelperObj");
                this.State.Session.Remove(apiObjSessionKey + "_ResultObj");
                this.State.Session.Remove(apiObjSessionKey + "_respondedIssueKeys");
                this.State.Session.Remove(sessionKey + "_APIBatch");

                return true;
            }
            else
            {
                // Answered keys are kept only while the model still shows issues; with none, a
                // stale list is removed.
                if (model.Issues.Count > 0)
                {
                    this.State.Session.Set<List<string>>(apiObjSessionKey + "_respondedIssueKeys", respondedIssueKeys);
                }
                else
                {
                    this.State.Session.Remove(apiObjSessionKey + "_respondedIssueKeys");
                }

                this.State.Session.Set<AcceptPaymentModel>(sessionKey, storeObj);
                this.State.Session.Set<API.Base.AccountingInfo.PaymentHelper>(apiObjSessionKey + "_paymentHelperObj", apiObj);
                this.State.Session.Set<API.Base.AccountingInfo.PaymentProcessResult>(apiObjSessionKey + "_ResultObj", resultObj);
                this.State.Session.Set<ARBatches>(sessionKey + "_APIBatch", Batch);

                return false;
            }
        }

        /// <summary>
        /// Writes the accept-payment form values into the API payment DTO. A null Amount or
        /// unapplied amount becomes 0 and a null date of birth becomes DateTime.MinValue. Name
        /// fills both the account holder and the card name. Every detail is deselected first, then
        /// posted lines matching by order and line number are reselected with their Receipt as the
        /// applied amount. Posted lines with no matching detail are ignored.
        /// </summary>
        private void UpdateDTO(AcceptPaymentModel model, PaymentDTO payment)
        {
            payment.RequestedActualReceiptAmount = model.Amount ?? 0;
            payment.Comments = model.Comments;
            payment.CheckReference = model.CheckNo;
            payment.BankRoutingNumber = model.RountingNo;
            payment.BankAccountNumber = model.AccountNo;
            payment.AccountHolderName = model.Name;
            payment.CheckTypeCode = model.CheckType;
            payment.CreditCardNumber = model.CardNo;
            payment.SecurityNumber = model.SecurityNo;
            payment.CCExpirationDate = model.ExpirationDate;
            payment.CCIssuerNumber = model.CardIssuer;
            payment.CCAuthorization = model.CardAuthorization;
            payment.CCStartDate = model.CardStartDate;
            payment.CCName = model.Name;
            payment.CCCountryCode = model.Country;
            payment.CCAddress1 = model.BillingAddress1;
            payment.CCPostalCode = model.Zip;
            payment.CCCity = model.City;
            payment.CCState = model.State;
            payment.Autorenew = model.CardAutorenew;
            payment.SaveCreditCard = model.CardSaveCreditCard;
            payment.EmailAddress = model.PaymentEmail;
            payment.PhoneNumber = model.PhoneNo;
            payment.DriversLicenseNo = model.DriversLicenseNo;
            payment.DriversLicenseState = model.DriversLicenseState;
            payment.SSN = model.SSN;
            payment.DateOfBirth = model.DateOfBirth ?? DateTime.MinValue;
            payment.CustomerCreditCardProfileId = model.CustomerCreditCardProfileId;
            payment.RequestedActualUnappliedAmount = model.UnappliedReceiptAmount ?? 0;

            if (payment.PaymentDetails != null)
            {
                // Deselecting all details first means any line left out of SelectedOrderLines is
                // left unpaid.
                foreach (API.Base.AccountingInfo.PaymentDetailDTO item in payment.PaymentDetails)
                {
                    item.IsSelected = false;
                }
            }

            if (model.SelectedOrderLines != null)
            {
                foreach (PayOpenBalanceDetailViewModel item in model.SelectedOrderLines)
                {
                    if (payment.PaymentDetails.Any(l => l.OrderNumber.Equals(item.OrderNumber) && l.OrderLineNumber == item.OrderLineNumber))
                    {
                        API.Base.AccountingInfo.PaymentDetailDTO data = payment.PaymentDetails.First(l => l.OrderNumber.Equals(item.OrderNumber) && l.OrderLineNumber == item.OrderLineNumber);
                        data.IsSelected = true;
                        data.RequestedActualAppliedAmount = item.Receipt;
                    }
                }
            }
        }

        /// <summary>
        /// Lists the credit cards used in the given batch for one customer. The view list is
        /// filtered by master customer id, sub customer id (as text) and batch, then filled. Each
        /// row is cast to the view type and mapped to a card view model holding profile id, receipt
        /// type, card reference, expiry and name.
        /// </summary>
        public Models.Shared.CustomerCreditCard.CustomerCreditCardListVM GetCustomerCreditCardListInBatch(string vmPath, Models.Shared.CustomerCreditCard.CustomerCreditCardListVM contextData)
        {
            var contextHelper = new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID);
            CustomerOrderBatchDetailCreditCardViewList receiptDetailCol = (CustomerOrderBatchDetailCreditCardViewList)Global.GetCollection(contextHelper, NamespaceEnum.CustomerInfo, "CustomerOrderBatchDetailCreditCardViewList");
            receiptDetailCol.Filter.Add("MasterCustomerId", contextData.MasterCustomerId);
            receiptDetailCol.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());
            receiptDetailCol.Filter.Add("Batch", contextData.CurrentBatch);
            receiptDetailCol.Fill();
            contextData.CustomerCreditCardList = new List<Models.Shared.CustomerCreditCard.CustomerCreditCardVM>(
                from customerCreditCard in receiptDetailCol
                select new { customerCreditCard, card = (CustomerOrderBatchDetailCreditCardView)customerCreditCard }
                into a
                    select new Models.Shared.CustomerCreditCard.CustomerCreditCardVM()
                    {
                        CCProfileId = a.card.CustomerCreditCardProfileId,
                        ReceiptType = a.card.ReceiptTypeCode,
                        ReceiptTypeDesc = a.card.ReceiptTypeDescription,
                        CardNum = a.card.CCReference,
                        ExpirationDate = a.card.CCExpirationDate,
                        Name = a.card.CCName
                    });
            contextData.VmPath = vmPath.Replace("-", ".");
            return contextData;
        }

        /// <summary>
        /// Returns the credit-transfer view model. On the first visit the helper loads the bill
        /// customer's credit balances for the selected order line, and the header and balance lines
        /// are filled from the result. On every call the posted values are copied in and the line
        /// selections are pushed back to the API DTO. The model, result, helper and batch are then
        /// stored under the model's key.
        /// </summary>
        public TransferCreditBalanceViewModel TransferCreditBalance(string vmPath, bool persistState, TransferCreditBalanceViewModel contextData)
        {
            var sessionKey = this.SessionKey + "." + contextData.ViewModelGuid;
            TransferCreditBalanceViewModel retVal = null;
            CreditTransferHelper apiObj = null;
            ARBatches Batch = null;
            CreditTransferProcessResult resultObj = null;
            string apiObjSessionKey = string.Empty;

            if (persistState)
            {
                retVal = this.State.Session.Get<TransferCreditBalanceViewModel>(sessionKey);
                resultObj = this.State.Session.Get<CreditTransferProcessResult>(sessionKey + "_DTOResult");
                apiObj = this.State.Session.Get<CreditTransferHelper>(sessionKey + "_TransferHelper");
                apiObjSessionKey = GetAPIObjSessionKey(contextData, retVal, sessionKey);
                Batch = this.State.Session.Get<API.Base.AccountingInfo.ARBatches>(sessionKey + "_APIBatch");
            }

            if (retVal == null)
            {
                retVal = new TransferCreditBalanceViewModel();
                // A new model has its own guid, so its state is stored under that guid.
                sessionKey = this.SessionKey + "." + retVal.ViewModelGuid;

                retVal.PageSize = Utils.GetAppConfigValue<int>("PageSize", 25);

                if (apiObj == null)
                    apiObj = Global.GetHelperObject<CreditTransferHelper>(TIMSS.Enumerations.NamespaceEnum.AccountingInfo, "CreditTransferHelper");

                resultObj = apiObj.GetBillCustomerCreditBalances(
                    new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
                    contextData.SelectedOrderNumber,
                    contextData.SelectedOrderLineNumber);

                UpdateTransferDetails(resultObj.CreditTransfer, retVal);
                this.UpdateCreditTransferDetails(resultObj.CreditTransfer, retVal);
                // A new transfer never applies credit to future deferred balances unless the user
                // selects it later.
                retVal.ApplyCreditToFutureDeffered = false;
                retVal.CallerViewModelGuid = contextData.CallerViewModelGuid;
            }

            retVal.VmPath = vmPath.Replace("-", ".");
            Milerel.Web.Models.Core.Utility.CopyValues(contextData, retVal);
            // Runs after CopyValues so the posted line selections and deferred option reach the
            // DTO that ApplyTransfer will send.
            this.UpdateTransferDTO(retVal, resultObj.CreditTransfer);
            if (persistState)
            {
                this.State.Session.Set<TransferCreditBalanceViewModel>(sessionKey, retVal);
                this.State.Session.Set<CreditTransferProcessResult>(sessionKey + "_DTOResult", resultObj);
                this.State.Session.Set<CreditTransferHelper>(sessionKey + "_TransferHelper", apiObj);
                this.State.Session.Set<ARBatches>(sessionKey + "_APIBatch", Batch);
            }


            return retVal;
        }

        /// <summary>
        /// Returns the receipt review model. Unlike the other screens, it is rebuilt from the API
        /// on every call, even when a model was stored. The page size is reset to the configured
        /// value, default 25, each time.
        /// </summary>
        public ReceiptReviewViewModel ReceiptReview(string vmPath, bool persistState, ReceiptReviewViewModel contextData)
        {
            var sessionKey = this.SessionKey + "." + contextData.ViewModelGuid;
            ReceiptReviewViewModel retVal = null;
            API.Base.AccountingInfo.ReceiptReviewDTO resultObj = null;
            API.Base.AccountingInfo.ReceiptReviewHelper apiObj = null;

            if (persistState)
            {
                retVal = this.State.Session.Get<ReceiptReviewViewModel>(sessionKey);
                resultObj = this.State.Session.Get<API.Base.AccountingInfo.ReceiptReviewDTO>(sessionKey + "_ResultObj");
                apiObj = this.State.Session.Get<API.Base.AccountingInfo.ReceiptReviewHelper>(sessionKey + "_receiptHelperObj");

                if (apiObj == null)
                    apiObj = Global.GetHelperObject<API.Base.AccountingInfo.ReceiptReviewHelper>(TIMSS.Enumerations.NamespaceEnum.AccountingInfo, "ReceiptReviewHelper");
            }

            if (retVal == null)
            {
                retVal = new ReceiptReviewViewModel();
                sessionKey = this.SessionKey + "." + retVal.ViewModelGuid;
            }

            retVal.PageSize = Utils.GetAppConfigValue<int>("PageSize", 25);
            Milerel.Web.Models.Core.Utility.CopyValues(contextData, retVal);
            // The context is copied first, because the API call needs the posted receipt number.
            resultObj = this.CreateReceiptReviewViewModelFromAPI(apiObj, ref retVal, contextData);

            retVal.VmPath = vmPath.Replace("-", ".");
            if (persistState)
            {
                this.State.Session.Set<ReceiptReviewViewModel>(sessionKey, retVal);
                this.State.Session.Set<API.Base.AccountingInfo.ReceiptReviewDTO>(sessionKey + "_ResultObj", resultObj);
                this.State.Session.Set<API.Base.AccountingInfo.ReceiptReviewHelper>(sessionKey + "_receiptHelperObj", apiObj);
            }

            return retVal;
        }

        /// <summary>
        /// Loads a receipt review from the API by receipt number and maps it onto the model. A null
        /// result leaves the model as it was. Card fields are filled only for card receipts that
        /// are not e-checks; every other receipt shows bank routing and account numbers. Detail
        /// rows are cleared and rebuilt only when the result has a non-null review.
        /// </summary>
        public API.Base.AccountingInfo.ReceiptReviewDTO CreateReceiptReviewViewModelFromAPI(API.Base.AccountingInfo.ReceiptReviewHelper helper, ref ReceiptReviewViewModel model, ReceiptReviewViewModel contextData)
        {
            API.Base.AccountingInfo.ReceiptReviewDTO resultObj = null;

            resultObj = helper.CreateReceiptReview(
                new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
                contextData.ReceiptNo);

            if (resultObj != null)
            {
                API.Base.AccountingInfo.ARReceipt receipt = resultObj.Receipt;
                model.Payor = receipt.PayorCustomer.LastFirstName;
                model.PayorMasterCustomerId = receipt.PayorCustomer.MasterCustomerId;
                model.PayorSubCustomerId = receipt.PayorCustomer.SubCustomerId.ToString();

                model.ReceiptStatusCode = receipt.ReceiptStatusCode;
                model.ReceiptStatusCodeDesc = this.GetCodePropertyDesc(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "AccountingInfo.ARReceipts.ReceiptStatusCode", model.ReceiptStatusCode, null);
                model.ReceiptTypeCode = receipt.ReceiptTypeCode;

                // The receipt type description is looked up among the types set up for the
                // receipt's batch and organisation; a code that is not found gives an empty
                // description.
                var lookup = this.GetCodeListByLookupName(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "ReceiptTypeBatchDetailLookup", new Dictionary<string, object> { { "ORG_ID", contextData.ORGID }, { "ORG_UNIT_ID", contextData.ORGUNITID }, { "BATCH", receipt.Batch } });
                var codeDesc = lookup.Collection.FirstOrDefault(c => c.Code == receipt.ReceiptTypeCode);
                model.ReceiptTypeCodeDesc = codeDesc == null ? string.Empty : codeDesc.Desc;

                model.ReceiptDate = receipt.ReceiptDate;
                model.ReceiptNo = receipt.ReceiptNumber;
                model.Currency = receipt.CurrencyCode;

                model.ReceiptAmount = receipt.ActualAmount;
                model.ReceiptAmountStr = this.GetFormattedDecimalValue(receipt.ActualAmount, receipt.CurrencyCode);

                model.ReceiptDeposit = receipt.ActualDepositAmount;
                model.ReceiptDepositStr = this.GetFormattedDecimalValue(receipt.ActualDepositAmount, receipt.CurrencyCode);

                model.ReceiptDefrerred = receipt.ActualDeferredAmount;
                model.ReceiptDefrerredStr = this.GetFormattedDecimalValue(receipt.ActualDeferredAmount, receipt.CurrencyCode);

                model.UnappliedAmount = resultObj.UnappliedAmount;
                model.UnappliedAmountStr = this.GetFormattedDecimalValue(resultObj.UnappliedAmount, receipt.CurrencyCode);
                model.BatchID = receipt.Batch;
                model.PONumber = receipt.POReference;
                model.CheckNo = receipt.CheckReference;
                model.IsEcheck = receipt.IsEcheckReceipt;
                model.IsCCReceipt = receipt.CreditCardFlag;
                if (model.IsCCReceipt && !model.IsEcheck)
                {
                    model.CreditCardNumber = receipt.CCReference;
                    model.CCExpirationDate = receipt.CCExpirationDate;
                    model.CCName = receipt.CCName;
                    model.CCAuthorization = receipt.CCAuthorization;
                    // Address laid out as line one, then city, state and postal code, then
                    // country, with embedded newlines.
                    model.CCFormatedAddress = string.Format("{0}\n {1} {2} {3}\n {4} ", receipt.CCAddress1, receipt.CCCity, receipt.CCState, receipt.CCPostalCode, receipt.CCCountryCode);
                    if (receipt.CCManualAuthFlag)
                    {
                        model.CCManualAuthFlag = "Yes";
                    }
                    else
                    {
                        model.CCManualAuthFlag = "No";
                    }

                    if (resultObj.ReceiptChargedbackFlag)
                    {
                        model.ReceiptChargedbackFlag = "Yes";
                    }
                    else
                    {
                        model.ReceiptChargedbackFlag = "No";
                    }
                }
                else
                {
                    model.BankRoutingNumber = receipt.BankRoutingNumber;
                    model.BankAccountNumber = receipt.BankAccountNumber;
                    model.CCName = receipt.CCName;
                    model.CCAuthorization = receipt.CCAuthorization;
                    model.CCFormatedAddress = string.Format("{0}\n {1} {2} {3}\n {4} ", receipt.CCAddress1, receipt.CCCity, receipt.CCState, receipt.CCPostalCode, receipt.CCCountryCode);
                }

                model.Comments = receipt.Comments;
                // Old detail rows are cleared even when the API returns none, so an empty review
                // shows no lines.
                model.ReceiptReviewDetails.Clear();
                if (resultObj.Details != null && resultObj.Details.Count > 0)
                {
                    for (int i = 0; i < resultObj.Details.Count; i++)
                    {
                        API.Base.AccountingInfo.ReceiptReviewDetailDTO item = resultObj.Details[i];
                        model.ReceiptReviewDetails.Add(
                            new ReceiptReviewDetailViewModel()
                            {
                                Index = i,
                                OrderNumber = item.OrderNumber,
                                OrderLineNumber = item.OrderLineNumber,
                                DisplayOrderNumber = string.Format("{0}-{1}", item.OrderNumber, item.OrderLineNumber),
                                ProductDescr = item.ProductDescription,
                                ProductName = item.ProductName,

                                OrderBillMasterCustomerId = item.BillMasterCustomerId,
                                OrderBillSubCustomerId = item.BillSubCustomerId,
                                OrderLineBillCustomerName = item.BillToName,
                                OrderLineShipMasterCustomerId = item.ShipMasterCustomerId,
                                OrderLineShipSubCustomerId = item.ShipSubCustomerId,
                                OrderLineShipCustomerName = item.ShipToName,

                                OrderLineBalance = item.BilledAmount,
                                OrderLineBalanceStr = this.GetFormattedDecimalValue(item.BilledAmount, model.Currency),
                                ReceiptAmount = item.ReceiptAmount,
                                ReceiptAmountStr = this.GetFormattedDecimalValue(item.ReceiptAmount, model.Currency),

                                ReceiptStatus = item.LineStatus,
                                IsUnappliedReceipt = item.OrderNumber.ToString().StartsWith("0") ? "Y" : "N",
                                // In case of unapplied row line status should be fee from reciept instead of code lookup
                                ReceiptStatusDesc = item.Subsystem.Equals("UAR") ? this.GetCodePropertyDesc(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "AccountingInfo.ARReceipts.ReceiptStatusCode", model.ReceiptStatusCode, null): this.GetCodeListByLookupName(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "AppCodeLookup", new Dictionary<string, object> { { "Subsystem", item.Subsystem }, { "Type", "LINE_STATUS" } }).Collection.FirstOrDefault(c => c.Code == item.LineStatus).Desc
                            });
                    }
                }
            }

            return resultObj;
        }

        /// <summary>
        /// Commits the credit transfer stored for this model. Posted answers to validation
        /// questions are copied to the API, and their keys are added to the responded list. The
        /// model's issues are cleared before the transfer runs. On success the four transfer keys
        /// are removed and true is returned. On failure, unanswered issues are put back on the
        /// model and the state is stored for another try.
        /// </summary>
        public bool ApplyTransfer(TransferCreditBalanceViewModel model)
        {
            var sessionKey = this.SessionKey + "." + model.ViewModelGuid;
            CreditTransferHelper apiObj = null;
            ARBatches Batch = null;
            CreditTransferProcessResult resultObj = null;
            string apiObjSessionKey = string.Empty;

            apiObj = this.State.Session.Get<CreditTransferHelper>(sessionKey + "_TransferHelper");
            resultObj = this.State.Session.Get<API.Base.AccountingInfo.CreditTransferProcessResult>(sessionKey + "_DTOResult");
            apiObjSessionKey = GetAPIObjSessionKey(model, model, sessionKey);
            Batch = this.State.Session.Get<API.Base.AccountingInfo.ARBatches>(sessionKey + "_APIBatch");

            // Answered keys are stored under this screen's own key, not under a caller's key.
            var respondedIssueKeys = this.State.Session.Get<List<string>>(sessionKey + "_respondedIssueKeys") ?? new List<string>();

            // Copy validation question anwsers from view model to API object  -
            this.sharedRepository.CopyValidationQuestionAnswersToAPI(model.Issues, resultObj.PaidLineList.ValidationIssues);

            // Track the keys for current answered issues so we can persist between post backs
            var currentAnsweredIssues = this.sharedRepository.GetRespondedIssueKeys(resultObj.PaidLineList);
            // Keys are appended without de-duplication, so a key answered on two postbacks appears
            // twice.
            respondedIssueKeys.AddRange(currentAnsweredIssues);

            // reset the validation issues in vm, After coping  responded question anwsers to API
            model.Issues.Clear();

            resultObj = apiObj.ApplyTransfer(resultObj);

            if (resultObj.Success)
            {
                // The batch entry is left in session on success; only the model, helper, result
                // and answered keys are removed.
                this.State.Session.Remove(sessionKey);
                this.State.Session.Remove(sessionKey + "_TransferHelper");
                this.State.Session.Remove(sessionKey + "_DTOResult");
                this.State.Session.Remove(sessionKey + "_respondedIssueKeys");

                return true;
            }
            else
            {
                // The answered keys are passed in so issues already answered are not shown again.
                this.sharedRepository.AddNonRespondedVIsToVM(model.Issues, resultObj.PaidLineList, respondedIssueKeys);

                if (model.Issues.Count > 0)
                {
                    this.State.Session.Set<List<string>>(sessionKey + "_respondedIssueKeys", respondedIssueKeys);
                }
                else
                {
                    this.State.Session.Remove(sessionKey + "_respondedIssueKeys");
                }

                this.State.Session.Set<TransferCreditBalanceViewModel>(sessionKey, model);
                this.State.Session.Set<API.Base.AccountingInfo.CreditTransferHelper>(sessionKey + "_TransferHelper", apiObj);
                this.State.Session.Set<API.Base.AccountingInfo.CreditTransferProcessResult>(sessionKey + "_DTOResult", resultObj);
                this.State.Session.Set<API.Base.AccountingInfo.ARBatches>(sessionKey + "_APIBatch", Batch);

                return false;
            }
        }

        /// <summary>
        /// Every line's selection is pushed, so lines the user deselects are reset on the DTO.
        /// </summary>
        private void UpdateTransferDTO(TransferCreditBalanceViewModel retVal, API.Base.AccountingInfo.CreditTransferDTO creditTransfer)
        {
            // A null choice counts as false.
            creditTransfer.CanApplyTransferToDeferredBalance = retVal.ApplyCreditToFutureDeffered.GetValueOrDefault();
            if (retVal.BalancesLines != null)
            {
                foreach (PayOpenBalanceDetailViewModel vmItem in retVal.BalancesLines)
                {
                    // View-model lines are matched to DTO lines by line number and order number;
                    // lines without a DTO match are skipped.
                    if (creditTransfer.CreditTransferDetails.Any(item => item.OrderLineNumber == vmItem.OrderLineNumber && item.OrderNumber.Equals(vmItem.OrderNumber)))
                    {
                        API.Base.AccountingInfo.CreditTransferDetailDTO dtoItem = creditTransfer.CreditTransferDetails.FirstOrDefault(item => item.OrderLineNumber == vmItem.OrderLineNumber && item.OrderNumber.Equals(vmItem.OrderNumber));
                        if (dtoItem != null)
                        {
                            dtoItem.IsSelectedForTransfer = vmItem.IsSelected;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Rebuilds the balance lines from the transfer DTO, numbered from 0, each with its line
        /// status description for the subsystem. A null detail list leaves the previous lines in
        /// place.
        /// </summary>
        private void UpdateCreditTransferDetails(API.Base.AccountingInfo.CreditTransferDTO transferDto, TransferCreditBalanceViewModel retVal)
        {
            if (transferDto.CreditTransferDetails != null)
            {
                retVal.BalancesLines.Clear();
                for (int i = 0; i < transferDto.CreditTransferDetails.Count; i++)
                {
                    API.Base.AccountingInfo.CreditTransferDetailDTO item = transferDto.CreditTransferDetails[i];
                    var multiLangKeyValuePairs = new Dictionary<string, object>();
                    multiLangKeyValuePairs.Add("Subsystem", item.Subsystem);

                    retVal.BalancesLines.Add(new PayOpenBalanceDetailViewModel()
                    {
                        Index = i,
                        OrderDate = item.OrderDate,
                        OrderNumber = item.OrderNumber,
                        OrderLineNumber = item.OrderLineNumber,
                        SubSystem = item.Subsystem,
                        ProductDesc = item.Description,
                        AmountAvailable = item.AvailableCreditBalance,
                        ShipToLastFirstName = item.ShipCustomerLabelName,
                        StatusCode = item.LineStatusCode,
                        StatusDesc = this.GetCodePropertyDesc(retVal.UserID, retVal.ORGID, retVal.ORGUNITID, "OrderInfo.OrderDetails.LineStatusCode", item.LineStatusCode, multiLangKeyValuePairs),
                    });
                }
            }
        }

        /// <summary>
        /// Copies the transfer header from the DTO, formatting every amount in the order's
        /// currency. The current order balance fills both Balance and OrderBalance. The order and
        /// line are shown as "1001 - 2". A null DTO leaves the model unchanged.
        /// </summary>
        private void UpdateTransferDetails(API.Base.AccountingInfo.CreditTransferDTO transferDto, TransferCreditBalanceViewModel retVal)
        {
            if (transferDto != null)
            {
                retVal.BillToLastFirstName = transferDto.BillCustomerLabelName;

                retVal.Balance = transferDto.CurrentOrderBalance;
                retVal.BalanceStr = this.GetFormattedDecimalValue(retVal.Balance, transferDto.OrderCurrencyCode);

                retVal.OrderNumber = transferDto.TargetOrderNumber;
                retVal.OrderLineNumber = transferDto.TargetOrderLineNumber;
                retVal.OrderNumAndLineNum = string.Format("{0} - {1}", retVal.OrderNumber, retVal.OrderLineNumber);
                retVal.FutureDeffedAmount = transferDto.DeferredOrderBalance;
                retVal.FutureDeffedAmountStr = this.GetFormattedDecimalValue(transferDto.DeferredOrderBalance, transferDto.OrderCurrencyCode);

                retVal.AmountToTransfered = transferDto.AmountToBeTransferred;
                retVal.AmountToTransferedStr = this.GetFormattedDecimalValue(transferDto.AmountToBeTransferred, transferDto.OrderCurrencyCode);

                retVal.OrderBalance = transferDto.CurrentOrderBalance;
                retVal.OrderBalanceStr = this.GetFormattedDecimalValue(transferDto.CurrentOrderBalance, transferDto.OrderCurrencyCode);

                retVal.NewBalance = transferDto.NewOrderBalance;
                retVal.NewBalanceStr = this.GetFormattedDecimalValue(transferDto.NewOrderBalance, transferDto.OrderCurrencyCode);
            }
        }

        /// <summary>
        /// Returns the add-order search control model. A new model copies the context's caller
        /// guid, quantity, date and balance, and starts with an empty order number search. It gets
        /// a page size with default 20 and no more-records flag. The line status list and chooser
        /// model are refreshed on every call before the context is copied.
        /// </summary>
        public AddOrderControlViewModel AddOrderControl(string vmPath, bool persistState, AddOrderControlViewModel contextData)
        {
            AddOrderControlViewModel retVal = null;
            var sessionKey = this.SessionKey + "." + contextData.ViewModelGuid;
            if (persistState)
            {
                retVal = this.State.Session.Get<AddOrderControlViewModel>(sessionKey);
            }

            if (retVal == null)
            {
                // With persistState false this is the only session read, so a stored model is
                // still reused.
                retVal = this.State.Session.Get<AddOrderControlViewModel>(sessionKey) ?? new AddOrderControlViewModel
                {
                    SearchOrderNumber = string.Empty,
                    CallerViewModelGuid = contextData.CallerViewModelGuid,
                    OrderQuantity = contextData.OrderQuantity,
                    SearchOrderDate = contextData.SearchOrderDate,
                    OrderBalance = contextData.OrderBalance,
                };

                sessionKey = this.SessionKey + "." + retVal.ViewModelGuid;
                retVal.ApiAttributes = new Dictionary<string, System.Collections.Hashtable>();
                retVal.PageSize = Utils.GetAppConfigValue<int>("PageSize", 20);
                retVal.HasMoreRecords = false;
            }

            // Status codes are looked up for the logged-in user and current organisation from
            // Utils, not from the context.
            var lookupList = this.GetCodeListByLookupName(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "AllLineStatusCodesLookup", null);
            retVal.LineStatusCodeList = lookupList.Collection;

            UpdateAddOrderControlChooserVMs(vmPath, retVal, contextData);

            Models.Core.Utility.CopyValues(contextData, retVal);
            retVal.VmPath = vmPath.Replace("-", ".");
            if (persistState)
            {
                this.State.Session.Set<AddOrderControlViewModel>(sessionKey, retVal);
            }

            return retVal;
        }

        /// <summary>
        /// Shows more rows by enlarging the page rather than moving to the next page. It reads the
        /// control model stored under the caller guid and adds the configured page size: 20 becomes
        /// 40, then 60. That model is passed as the context, so SearchOrders looks it up by its own
        /// guid.
        /// </summary>
        public AddOrderControlViewModel SearchOrdersMoreData(string vmPath, bool persistState, AddOrderControlViewModel contextData)
        {
            string sessionKey = this.SessionKey + "." + contextData.CallerViewModelGuid;

            AddOrderControlViewModel retVal = this.State.Session.Get<AddOrderControlViewModel>(sessionKey);
            retVal.PageSize += Utils.GetAppConfigValue<int>("PageSize", 20);

            return this.SearchOrders(vmPath, persistState, retVal);
        }

        /// <summary>
        /// Runs the order-line search for a stored control model and returns null when none is
        /// stored, which includes persistState false. Posted filter values are merged in and the
        /// query is run with a row limit. Each result row of the current page is mapped to a view
        /// model, with amounts formatted in that row's currency.
        /// </summary>
        public AddOrderControlViewModel SearchOrders(string vmPath, bool persistState, AddOrderControlViewModel contextData)
        {
            AddOrderControlViewModel retVal = null;
            string sessionKey = this.SessionKey + "." + contextData.ViewModelGuid;
            if (persistState)
            {
                retVal = this.State.Session.Get<AddOrderControlViewModel>(sessionKey);
            }

            if (retVal == null)
            {
                return retVal;
            }

            var lookupList = this.GetCodeListByLookupName(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "AllLineStatusCodesLookup", null);
            retVal.LineStatusCodeList = lookupList.Collection;

            UpdateAddOrderControlChooserVMs(vmPath, retVal, contextData);

            Models.Core.Utility.CopyValues(contextData, retVal);
            // A cleared date in the posted model also clears the stored date, which
            // SearchOrdersGetData then leaves out of the query.
            if (contextData.SearchOrderDate == DateTime.MinValue)
            {
                retVal.SearchOrderDate = DateTime.MinValue;
            }

            // Balance and quantity are set explicitly from the posted model, so a posted 0
            // overrides a stored filter.
            retVal.OrderBalance = contextData.OrderBalance;
            retVal.OrderQuantity = contextData.OrderQuantity;

            var dataSearchObject = this.SearchOrdersGetData(retVal);
            dataSearchObject.EnforceLimits = true;
            dataSearchObject.WarningLimit = 999999999;
            // retVal records the parameter as read, before the fallback: a parameter of 0 leaves
            // retVal.ErrorLimit at 0 while the search uses 5000.
            dataSearchObject.ErrorLimit = Milerel.CacheStore.Proxy.CachedApplicationParameter.GetParameterValue<int>("APP", "DEFAULT_MAX_QUERY_SIZE");
            retVal.ErrorLimit = dataSearchObject.ErrorLimit;
            if (dataSearchObject.ErrorLimit == 0)
            {
                dataSearchObject.ErrorLimit = 5000;
            }

            // Result rows are read by property name in the loop below.
            dataSearchObject.SetColumnNameToAPIProperties = false;

            // A page number or page size of 0 falls back to page 1 and 20 rows.
            int pageNumber = retVal.PageNumber == 0 ? 1 : retVal.PageNumber;
            int pageSize = retVal.PageSize == 0 ? 20 : retVal.PageSize;

            dataSearchObject.PageNumber = pageNumber;
            dataSearchObject.RowsPerPage = pageSize;

            dataSearchObject.Search();

            retVal.OrderSearchResults.Clear();
            // The total count covers all matches, while the no-result flag and the rows reflect
            // only the fetched page.
            retVal.SearchResultCount = dataSearchObject.TotalRecordCount;
            retVal.SearchReturnedNoResult = dataSearchObject.Results.Count == 0;
            if (dataSearchObject.Results.Count > 0)
            {
                for (int i = 0; i < dataSearchObject.Results.Count; i++)
                {
                    retVal.OrderSearchResults.Add(
                    new AddOrderControlSearchResultViewModel
                    {
                        Index = i,
                        DisplayIndex = i,
                        OrderNumber = (string)dataSearchObject.Results[i]["OrderNumber"],
                        OrderNumberAndLineNumber = (string)dataSearchObject.Results[i]["OrderNumber"] + "-" + dataSearchObject.Results[i]["OrderLineNumber"].ToString(),
                        OrderLineNumber = Convert.ToInt32(dataSearchObject.Results[i]["OrderLineNumber"]),
                        OrderDate = Convert.ToDateTime(dataSearchObject.Results[i]["OrderDate"]).ToShortDateString(),
                        ProductCode = (string)dataSearchObject.Results[i]["ProductCode"],
                        ProductName = (string)dataSearchObject.Results[i]["ShortName"],

                        OrderBillMasterCustomerId = (string)dataSearchObject.Results[i]["BillMasterCustomerId"],
                        OrderBillSubCustomerId = Convert.ToInt32(dataSearchObject.Results[i]["BillSubCustomerId"]),
                        OrderLineShipMasterCustomerId = (string)dataSearchObject.Results[i]["ShipMasterCustomerId"],
                        OrderLineShipSubCustomerId = Convert.ToInt32(dataSearchObject.Results[i]["ShipSubCustomerId"]),
                        OrderLineShipCustomerName = (string)dataSearchObject.Results[i]["ShipLabelName"],
                        OrderLineBillCustomerName = (string)dataSearchObject.Results[i]["BillLabelName"],
                        OrderLineAmount = (decimal)dataSearchObject.Results[i]["ActualTotalAmount"],
                        WriteOff = (decimal)dataSearchObject.Results[i]["Writeoff"],
                        OrderLineBalance = (decimal)dataSearchObject.Results[i]["ActualBalanceAmount"],
                        OrderLineDeferredAmount = (decimal)dataSearchObject.Results[i]["ActualDeferredAmount"],

                        OrderLineAmountStr = this.GetFormattedDecimalValue((decimal)dataSearchObject.Results[i]["ActualTotalAmount"], dataSearchObject.Results[i]["CurrencyCode"].ToString()),
                        OrderLineBalanceStr = this.GetFormattedDecimalValue((decimal)dataSearchObject.Results[i]["ActualBalanceAmount"], dataSearchObject.Results[i]["CurrencyCode"].ToString()),
                        OrderLineDeferredAmountStr = this.GetFormattedDecimalValue((decimal)dataSearchObject.Results[i]["ActualDeferredAmount"], dataSearchObject.Results[i]["CurrencyCode"].ToString()),

                        OrderLineStatusCode = (string)dataSearchObject.Results[i]["LineStatusCode"],
                        OrderLineStatus = this.GetCodePropertyDesc(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "OrderInfo.OrderDetails.LineStatusCode", (string)dataSearchObject.Results[i]["LineStatusCode"], new Dictionary<string, object> { { "Subsystem", dataSearchObject.Results[i]["Subsystem"] } }),
                        InvoiceNumber = (string)(dataSearchObject.Results[i]["InvoiceNumber"] is DBNull ? string.Empty : dataSearchObject.Results[i]["InvoiceNumber"]),
                        InvoiceDesc = (string)dataSearchObject.Results[i]["Description"],
                        Subsystem = dataSearchObject.Results[i]["Subsystem"].ToString()
                    });
                }
            }

            if (persistState)
            {
                this.State.Session.Set<AddOrderControlViewModel>(sessionKey, retVal);
            }

            return retVal;
        }

        /// <summary>
        /// Builds the search over the order balance view list. Each filterable property goes in as
        /// a criterion when a value is given, and otherwise as a result-only column, so every
        /// column read by SearchOrders is present either way. All properties use the left-wildcard
        /// operator and appear in results. The bill and ship sub customer ids are used as criteria
        /// only together with their master ids.
        /// </summary>
        private API.Core.SearchObject SearchOrdersGetData(AddOrderControlViewModel searchContext)
        {
            BusinessContext contextHelper = new BusinessContext(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID);
            API.Core.BusinessObjectCollection collection = Global.GetCollectionReadOnly(contextHelper, "OrderInfo.OrderBalanceViewList");
            API.Core.SearchObject dataSearchObject = Global.GetSearchObject(contextHelper);
            dataSearchObject.Target = collection;
            if (!string.IsNullOrEmpty(searchContext.SearchOrderNumber))
            {
                dataSearchObject.Parameters.Add(GetSearchProperty("OrderNumber", "OrderNumber", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, true, true, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.SearchOrderNumber));
            }
            else
            {
                dataSearchObject.Parameters.Add(GetSearchProperty("OrderNumber", "OrderNumber", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.SearchOrderNumber));
            }

            // The line number is never a criterion, only a result column.
            dataSearchObject.Parameters.Add(GetSearchProperty("OrderLineNumber", "OrderLineNumber", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, ""));

            if (!string.IsNullOrEmpty(searchContext.ProductCode))
            {
                dataSearchObject.Parameters.Add(GetSearchProperty("ProductCode", "ProductCode", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, true, true, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.ProductCode));
            }
            else
            {
                dataSearchObject.Parameters.Add(GetSearchProperty("ProductCode", "ProductCode", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.ProductCode));
            }

            if (!string.IsNullOrEmpty(searchContext.BillMasterCustomerId))
            {
                dataSearchObject.Parameters.Add(GetSearchProperty("BillMasterCustomerId", "BillMasterCustomerId", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, true, true, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.BillMasterCustomerId));
                dataSearchObject.Parameters.Add(GetSearchProperty("BillSubCustomerId", "BillSubCustomerId", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, true, true, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.BillSubCustomerId.ToString()));
            }
            else
            {
                dataSearchObject.Parameters.Add(GetSearchProperty("BillMasterCustomerId", "BillMasterCustomerId", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.BillMasterCustomerId));
                dataSearchObject.Parameters.Add(GetSearchProperty("BillSubCustomerId", "BillSubCustomerId", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.BillSubCustomerId.ToString()));
            }

            if (!string.IsNullOrEmpty(searchContext.ShipMasterCustomerId))
            {
                dataSearchObject.Parameters.Add(GetSearchProperty("ShipMasterCustomerId", "ShipMasterCustomerId", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, true, true, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.ShipMasterCustomerId));
                dataSearchObject.Parameters.Add(GetSearchProperty("ShipSubCustomerId", "ShipSubCustomerId", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, true, true, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.ShipSubCustomerId.ToString()));
            }
            else
            {
                dataSearchObject.Parameters.Add(GetSearchProperty("ShipMasterCustomerId", "ShipMasterCustomerId", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.ShipMasterCustomerId));
                dataSearchObject.Parameters.Add(GetSearchProperty("ShipSubCustomerId", "ShipSubCustomerId", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.ShipSubCustomerId.ToString()));
            }

            if (!string.IsNullOrEmpty(searchContext.LineStatusCode))
            {
                dataSearchObject.Parameters.Add(GetSearchProperty("LineStatusCode", "LineStatusCode", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, true, true, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.LineStatusCode));
            }
            else
            {
                dataSearchObject.Parameters.Add(GetSearchProperty("LineStatusCode", "LineStatusCode", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.LineStatusCode));
            }

            if (!string.IsNullOrEmpty(searchContext.InvoiceNumber))
            {
                dataSearchObject.Parameters.Add(GetSearchProperty("InvoiceNumber", "InvoiceNumber", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, true, true, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.InvoiceNumber));
            }
            else
            {
                dataSearchObject.Parameters.Add(GetSearchProperty("InvoiceNumber", "InvoiceNumber", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.InvoiceNumber));
            }

            // A date equal to DateTime.MinValue means no date filter.
            if (searchContext.SearchOrderDate != DateTime.MinValue)
            {
                dataSearchObject.Parameters.Add(GetSearchProperty("OrderDate", "OrderDate", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, true, true, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.SearchOrderDate.ToShortDateString()));
            }
            else
            {
                dataSearchObject.Parameters.Add(GetSearchProperty("OrderDate", "OrderDate", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.SearchOrderDate.ToShortDateString()));
            }

            if (!string.IsNullOrEmpty(searchContext.ParentProduct))
            {
                dataSearchObject.Parameters.Add(GetSearchProperty("ParentProduct", "ParentProduct", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, true, true, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.ParentProduct));
            }
            else
            {
                dataSearchObject.Parameters.Add(GetSearchProperty("ParentProduct", "ParentProduct", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.ParentProduct));
            }

            // Any non-zero balance, including a negative one, becomes a criterion.
            if (searchContext.OrderBalance != 0)
            {
                dataSearchObject.Parameters.Add(GetSearchProperty("ActualBalanceAmount", "ActualBalanceAmount", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, true, true, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.OrderBalance.ToString()));
            }
            else
            {
                dataSearchObject.Parameters.Add(GetSearchProperty("ActualBalanceAmount", "ActualBalanceAmount", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.OrderBalance.ToString()));
            }

            // Quantity is added only when positive, and is not a result column otherwise;
            // SearchOrders does not read it.
            if (searchContext.OrderQuantity > 0)
            {
                dataSearchObject.Parameters.Add(GetSearchProperty("OrderQuantity", "OrderQuantity", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, true, true, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.OrderQuantity.ToString()));
            }

            // Result-only columns needed by the row mapping in SearchOrders, such as currency code
            // for formatting and subsystem for status descriptions.
            dataSearchObject.Parameters.Add(GetSearchProperty("Subsystem", "Subsystem", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, ""));
            dataSearchObject.Parameters.Add(GetSearchProperty("CurrencyCode", "CurrencyCode", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, ""));
            dataSearchObject.Parameters.Add(GetSearchProperty("ShortName", "ShortName", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, ""));
            dataSearchObject.Parameters.Add(GetSearchProperty("ShipLabelName", "ShipLabelName", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, ""));
            dataSearchObject.Parameters.Add(GetSearchProperty("BillLabelName", "BillLabelName", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, ""));
            dataSearchObject.Parameters.Add(GetSearchProperty("ActualTotalAmount", "ActualTotalAmount", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, ""));
            dataSearchObject.Parameters.Add(GetSearchProperty("Writeoff", "Writeoff", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, ""));
            dataSearchObject.Parameters.Add(GetSearchProperty("ActualDeferredAmount", "ActualDeferredAmount", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, ""));
            dataSearchObject.Parameters.Add(GetSearchProperty("Description", "Description", TIMSS.Enumerations.QueryOperatorEnum.LeftWildcard, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, ""));

            return dataSearchObject;
        }

        /// <summary>
        /// Builds a search property from positional arguments; every caller here passes sort order
        /// 0 and SortDirection.None, so no sorting is requested.
        /// </summary>
        private API.Core.SearchProperty GetSearchProperty(string propertyName, string caption, TIMSS.Enumerations.QueryOperatorEnum queryOperator, bool useInQuery, bool showInQuery, bool showInResults, int sortOrder, TIMSS.Enumerations.SortDirection sortDirection, string searchValue)
        {
            return new API.Core.SearchProperty()
            {
                PropertyName = propertyName,
                Caption = caption,
                Operator = queryOperator,
                UseInQuery = useInQuery,
                ShowInQuery = showInQuery,
                ShowInResults = showInResults,
                SortOrder = sortOrder,
                SortDirection = sortDirection,
                Value = searchValue
            };
        }

        /// <summary>
        /// Unlike UpdateChooserVMs, the lookup path is built from vmPath itself rather than its
        /// parent; the lookup is not persisted, and its caller guid is the control model's guid.
        /// </summary>
        private void UpdateAddOrderControlChooserVMs(string vmPath, AddOrderControlViewModel storeObj, AddOrderControlViewModel contextData)
        {
            //// Should Not Create a New GuID - Else, Chooser cannnot identify the correct CallerViewmodelGuId
            storeObj.GenericLookUpViewModel = this.GetXMLGenericLookUpViewModel(string.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : vmPath + ".GenericLookUpControlView", false, contextData.GenericLookUpViewModel);

            storeObj.GenericLookUpViewModel.CallerViewModelGuid = contextData.ViewModelGuid;
        }
    }
}
