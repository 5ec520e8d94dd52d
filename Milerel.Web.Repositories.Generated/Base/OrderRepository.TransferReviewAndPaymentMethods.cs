/*
 * Builds, saves and refreshes the order-transfer review screen, renews an order, and opens
 * credit-card or EFT entry views from several order screens. Work is kept in session between
 * requests. Each entry's key is SessionKey, a dot and a view-model GUID, sometimes with a suffix
 * such as "_TransferHelper", "_transferProcessResult", "_respondedIssueKeys" or "_APIObj". The
 * transfer-review methods read entries stored under the calling view's GUID and fall back to this
 * view's own GUID. They write back under this view's GUID. Validation answers go from the posted
 * model into the API object before it is saved or renewed, and any unanswered issues come back
 * into the view model.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Collections;
using Milerel.Logging;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Repositories.Generated.Base
{
    public partial class OrderRepository : Milerel.Web.Controllers.Core.BaseControllerRepository, Milerel.Web.Repositories.Generated.Interfaces.IOrderRepository
    {


        /// <summary>
        /// Maps a TransferProcessResult onto a new review model. It shows the source order, the
        /// target order, and the money moved between them. The retVal argument is replaced on the
        /// first line, so the model returned is always new whatever the caller passes. Most values
        /// come straight from result.TransferProcessDTO, so that object and its OriginalOrderMaster
        /// and TargetOrderMaster must be present.
        /// </summary>
        private Milerel.Web.Models.Generated.Order.OrderTransferReviewModel CreateTransferReviewModel(Milerel.Web.Models.Generated.Order.OrderTransferReviewModel retVal, Milerel.API.Base.OrderInfo.TransferProcessResult result, bool? createFullTermFlag, string rateStructure, string rateCode, string callerViewModelID)
        {
            retVal = new Milerel.Web.Models.Generated.Order.OrderTransferReviewModel();
            // The attribute dictionary starts empty, so later code can add entries without a null
            // check.
            retVal.ApiAttributes = new Dictionary<string, Hashtable>();
            retVal.CallerViewModelGuid = callerViewModelID;
            retVal.OriginalShipToMasterCustomerID = result.TransferProcessDTO.SourceShipCustomerId;
            retVal.OriginalShipToSubCustomerID = result.TransferProcessDTO.SourceShipSubCustomerId;
            retVal.OriginalShipToConstituentName = result.TransferProcessDTO.SourceShipCustomerName;
            retVal.OriginalBillToMasterCustomerID = result.TransferProcessDTO.SourceBillCustomerId;
            retVal.OriginalBillToSubCustomerID = result.TransferProcessDTO.SourceBillSubCustomerId;
            retVal.OriginalBillToConstituentName = result.TransferProcessDTO.SourceBillCustomerName;
            retVal.OriginalProductName = result.TransferProcessDTO.SourceProductName;
            retVal.OriginalOrderRateStructure = rateStructure;
            retVal.OriginalOrderRateCode = rateCode;
            retVal.OriginalOrderNumber = result.TransferProcessDTO.SourceOrderNumber;
            retVal.OriginalOrderLineNumber = result.TransferProcessDTO.SourceOrderLine;
            retVal.OrigOrderNoLineNumber = string.Format("{0} - {1}", result.TransferProcessDTO.SourceOrderNumber, result.TransferProcessDTO.SourceOrderLine.GetNullAsEmptyString());
            retVal.OriginalBeginDate = result.TransferProcessDTO.SourceBeginDate.ToShortDateString();
            retVal.OriginalEndDate = result.TransferProcessDTO.SourceEndDate.ToShortDateString();
            retVal.OriginalCurrency = result.TransferProcessDTO.OriginalOrderMaster.CurrencyCode;
            // The proration flag is kept as display text, "Yes" or "No", not as a bool.
            retVal.OriginalProrate = result.TransferProcessDTO.ProrateOriginalOrder ? "Yes" : "No";
            retVal.OriginalMarketCode = result.TransferProcessDTO.SourceMarketCode;
            retVal.OriginalMarketCodeDesc = result.TransferProcessDTO.SourceMarketCodeDesc;
            retVal.OriginalDiscount = result.TransferProcessDTO.SourceDiscount;
            retVal.CreateFullTermFlag = createFullTermFlag;
            retVal.RemainingBalanceDue = result.TransferProcessDTO.RemainingOrderBalance;
            // Balances are formatted in the original order's currency. ProductTotalStr,
            // CreditTransferStr and NewBalanceDueStr below use that same currency too, even though
            // TransferedCurrency is taken from the target order.
            retVal.RemainingBalanceDueStr = GetFormattedDecimalValue(result.TransferProcessDTO.RemainingOrderBalance, result.TransferProcessDTO.OriginalOrderMaster.CurrencyCode, false);
            retVal.TransferedShipToMasterCustomerID = result.TransferProcessDTO.NewShipCustomerId;
            retVal.TransferedShipToSubCustomerID = result.TransferProcessDTO.NewShipSubCustomerId;
            retVal.TransferedShipToConstituentName = result.TransferProcessDTO.NewShipCustomerName;
            retVal.TransferedBillToMasterCustomerID = result.TransferProcessDTO.NewBillCustomerId;
            retVal.TransferedBillToSubCustomerID = result.TransferProcessDTO.NewBillSubCustomerId;
            retVal.TransferedBillToConstituentName = result.TransferProcessDTO.NewBillCustomerName;
            retVal.TransferedProductID = result.TransferProcessDTO.TargetProductId;
            retVal.TransferedProductParentProduct = result.TransferProcessDTO.TargetParentProduct;
            retVal.TransferedProductProductCode = result.TransferProcessDTO.TargetProductCode;
            retVal.TransferedProductName = result.TransferProcessDTO.TargetProductName;
            retVal.TransferedOrderRateStructure = result.TransferProcessDTO.TargetRateStructure;
            retVal.TransferedOrderRateStructureDesc = result.TransferProcessDTO.TargetLineRateStructureDesc;
            retVal.TransferedOrderRateCode = result.TransferProcessDTO.TargetRateCode;
            retVal.TransferedOrderRateCodeDesc = result.TransferProcessDTO.TargetLineRateCodeDesc;
            retVal.TransferedOrderNumber = result.TransferProcessDTO.TargetOrderNumber;
            retVal.TransferedOrderLineNumber = result.TransferProcessDTO.TargetOrderLine;
            retVal.TargetOrderNoLineNumber = string.Format("{0} - {1}", result.TransferProcessDTO.TargetOrderNumber, result.TransferProcessDTO.TargetOrderLine.GetNullAsEmptyString());
            retVal.TransferedTransferDate = result.TransferProcessDTO.TargetBeginDate.ToShortDateString();
            // The new end date is assigned as it is, while the transfer begin date just above is
            // turned into short-date text.
            retVal.TransferedNewEndDate = result.TransferProcessDTO.TargetEndDate;
            retVal.TransferedProrate = result.TransferProcessDTO.ProrateNewOrder ? "Yes" : "No";
            retVal.TransferedMarketCode = result.TransferProcessDTO.TargetMarketCode;
            retVal.TransferedMarketCodeDesc = result.TransferProcessDTO.TargetMarketCodeDesc;
            retVal.TransferedDiscount = result.TransferProcessDTO.TargetDiscount;
            retVal.TransferedCurrency = result.TransferProcessDTO.TargetOrderMaster.CurrencyCode;
            retVal.ProductTotal = result.TransferProcessDTO.NewProductTotal;
            retVal.ProductTotalStr = GetFormattedDecimalValue(result.TransferProcessDTO.NewProductTotal, result.TransferProcessDTO.OriginalOrderMaster.CurrencyCode, false);
            retVal.CreditTransfer = result.TransferProcessDTO.CreditTransferred;
            retVal.CreditTransferStr = GetFormattedDecimalValue(result.TransferProcessDTO.CreditTransferred, result.TransferProcessDTO.OriginalOrderMaster.CurrencyCode, false);
            retVal.NewBalanceDue = result.TransferProcessDTO.NewOrderBalance;
            retVal.NewBalanceDueStr = GetFormattedDecimalValue(result.TransferProcessDTO.NewOrderBalance, result.TransferProcessDTO.OriginalOrderMaster.CurrencyCode, false);

            // Detail rows are numbered from 0 in list order, e.g. three sub-products get Index 0,
            // 1 and 2. When NewSubProductList is null, no rows are added and the review has no
            // details.
            int index = 0;
            if (result.TransferProcessDTO.NewSubProductList != null)
            {
                foreach (Milerel.API.Base.OrderInfo.OrderTransferSubProduct subProduct in result.TransferProcessDTO.NewSubProductList)
                {
                    retVal.OrderTransferReviewDetails.Add(new Milerel.Web.Models.Generated.Order.OrderTransferReviewDetailModel
                    {
                        Index = index++,
                        IsFromOriginalLine = subProduct.SelectedForTransfer,
                        ParentProduct = subProduct.ParentProductCode,
                        ProductCode = subProduct.SubProductCode,
                        ProductName = subProduct.SubProductName
                    });
                }
            }
            return retVal;
        }


        /// <summary>
        /// Commits the transfer held in session. It loads the review model, the TransferHelper and
        /// the TransferProcessResult, copies the user's answers to validation questions into the
        /// API collection, and calls Save. On failure with validation issues, it returns the model
        /// with the unanswered issues. On success, it marks the model as transferred.
        /// </summary>
        public Milerel.Web.Models.Generated.Order.OrderTransferReviewModel SaveOrderTransfer(string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.OrderTransferReviewModel contextData)
        {
            Milerel.Web.Models.Generated.Order.OrderTransferReviewModel storeObj = null;
            Milerel.API.Base.OrderInfo.TransferHelper transferHelper = null;
            Milerel.API.Base.OrderInfo.TransferProcessResult result = null;
            List<string> respondedIssueKeys = new List<string>();
            // The caller key points at entries left by the screen that started the transfer. The
            // session key points at entries this review screen has already stored for itself.
            string callerSessionKey = SessionKey + "." + contextData.CallerViewModelGuid;
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            if (persistState)
            {
                storeObj = State.Session.Get<Milerel.Web.Models.Generated.Order.OrderTransferReviewModel>(sessionKey);
                transferHelper = State.Session.Get<Milerel.API.Base.OrderInfo.TransferHelper>(callerSessionKey + "_TransferHelper");
                result = State.Session.Get<Milerel.API.Base.OrderInfo.TransferProcessResult>(callerSessionKey + "_transferProcessResult");
                // On the first save this view's own model may not be stored yet, so the caller's
                // copy is used instead.
                if (storeObj == null)
                {
                    storeObj = State.Session.Get<Milerel.Web.Models.Generated.Order.OrderTransferReviewModel>(callerSessionKey);
                }
                // The result is read from the same key as the helper, so the two always come from
                // one source. The helper and result stored at the end of this method sit under
                // this view's key, and they are only read when the caller's entry is absent.
                if (transferHelper == null)
                {
                    transferHelper = State.Session.Get<Milerel.API.Base.OrderInfo.TransferHelper>(sessionKey + "_TransferHelper");
                    result = State.Session.Get<Milerel.API.Base.OrderInfo.TransferProcessResult>(sessionKey + "_transferProcessResult");
                }
                // Keys of issues answered on earlier attempts build up across postbacks. A missing
                // entry becomes an empty list.
                respondedIssueKeys = State.Session.Get<List<string>>(sessionKey + "_respondedIssueKeys") ?? new List<string>();
            }
            // Old issues are cleared first so that only those raised by this save attempt are
            // shown.
            storeObj.Issues.Clear();
            // Answers must be copied into the API issues before Save runs, so the save sees the
            // responses the user just gave.
            this.sharedRepository.CopyValidationQuestionAnswersToAPI(contextData.Issues, result.TransferredMasterCollectionToSave.ValidationIssues);
            List<string> keysToTrack = this.sharedRepository.GetRespondedIssueKeys(result.TransferredMasterCollectionToSave);
            // New keys are appended to those from earlier attempts, so an issue answered on any
            // earlier attempt is still counted as answered.
            respondedIssueKeys.AddRange(keysToTrack);

            if (!result.Save())
            {
                // A failed save with no validation issues leaves IsTransferSucessfully as it was.
                if (result.TransferredMasterCollectionToSave != null && result.TransferredMasterCollectionToSave.ValidationIssues != null && result.TransferredMasterCollectionToSave.ValidationIssues.Count > 0)
                {
                    storeObj.IsTransferSucessfully = false;
                    // Only issues whose keys are not in respondedIssueKeys are added, so questions
                    // already answered are not asked again.
                    this.sharedRepository.AddNonRespondedVIsToVM(storeObj.Issues, result.TransferredMasterCollectionToSave, respondedIssueKeys);
                }
            }
            else
                storeObj.IsTransferSucessfully = true;

            // Everything is written back under this view's own key, so the next save or refresh
            // finds this view's model without the caller fallback.
            if (persistState)
            {
                State.Session.Set<Milerel.Web.Models.Generated.Order.OrderTransferReviewModel>(sessionKey, storeObj);
                // Answered keys are kept only while issues remain. Once a save produces none, the
                // entry is removed so a later transfer does not inherit stale answers.
                if (storeObj.Issues.Any<Milerel.Web.Models.Shared.ValidationIssues.BaseIssueViewModel>())
                    State.Session.Set<List<string>>(sessionKey + "_respondedIssueKeys", respondedIssueKeys);
                else
                    State.Session.Remove(sessionKey + "_respondedIssueKeys");
                State.Session.Set<Milerel.API.Base.OrderInfo.TransferProcessResult>(sessionKey + "_transferProcessResult", result);
                State.Session.Set<Milerel.API.Base.OrderInfo.TransferHelper>(sessionKey + "_TransferHelper", transferHelper);
            }
            return storeObj;
        }

        /// <summary>
        /// Rebuilds the generic lookup child view model for the transfer screen. With an empty
        /// vmPath the path is "GenericLookUpControlView". With "Order.Transfer" it becomes
        /// "Order.Transfer.GenericLookUpControlView".
        /// </summary>
        private void UpdateOrderTransferChooserVMs(string vmPath, Milerel.Web.Models.Generated.Order.OrderTransferModel storeObj, Milerel.Web.Models.Generated.Order.OrderTransferModel contextData)
        {
            storeObj.GenericLookUpViewModel = GetXMLGenericLookUpViewModel(string.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : vmPath + ".GenericLookUpControlView", false, contextData.GenericLookUpViewModel);
            // The lookup gets the transfer model's GUID as its caller, so it can find the transfer
            // screen's session entry.
            storeObj.GenericLookUpViewModel.CallerViewModelGuid = contextData.ViewModelGuid;
        }

        /// <summary>
        /// Renews the first order held in session for this summary view. The API order list is read
        /// from the "_APIObj" entry. When that entry is missing or empty, the summary is rebuilt
        /// first and its new GUID is used from then on. It returns null when the first item is not
        /// an OrderMaster.
        /// </summary>
        public Milerel.Web.Models.Generated.Order.OrderSummaryModel RenewOrder(string vmPath, Milerel.Web.Models.Generated.Order.OrderSummaryModel contextData)
        {
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            Milerel.API.Base.OrderInfo.OrderMasters orders = State.Session.Get<Milerel.API.Base.OrderInfo.OrderMasters>(sessionKey + "_APIObj");
            List<string> respondedIssueKeys = new List<string>();
            Milerel.Web.Models.Generated.Order.OrderSummaryModel storeObj = State.Session.Get<Milerel.Web.Models.Generated.Order.OrderSummaryModel>(sessionKey);
            if (orders == null || orders.Count == 0)
            {
                // Rebuilding with persistState true stores a fresh summary and API object in
                // session. Its GUID may differ, so contextData, the session key and the order list
                // are all switched to it.
                storeObj = GetOrderSummaryModel(vmPath, true, contextData);
                contextData.ViewModelGuid = storeObj.ViewModelGuid;
                sessionKey = SessionKey + "." + storeObj.ViewModelGuid;
                orders = State.Session.Get<Milerel.API.Base.OrderInfo.OrderMasters>(sessionKey + "_APIObj");
            }
            Milerel.API.Base.OrderInfo.OrderMaster apiOrder = orders[0] as Milerel.API.Base.OrderInfo.OrderMaster;
            if (apiOrder == null)
            {
                return null;
            }
            // Answers are pushed into the API order before Renew, so the renewal sees the user's
            // responses.
            sharedRepository.CopyValidationQuestionAnswersToAPI(contextData.Issues, apiOrder.ValidationIssues);
            List<string> keysToTrack = sharedRepository.GetRespondedIssueKeys(apiOrder.ValidationIssues);
            // Unlike the transfer save, these keys are local to this call and are not stored, so
            // only answers given on this request count as responded.
            respondedIssueKeys.AddRange(keysToTrack);
            // The renewed order is cast to the generated OrderMaster type. A null here sends
            // control to the failure branch below.
            Milerel.API.Generated.OrderInfo.OrderMaster orderMaster = apiOrder.Renew() as Milerel.API.Generated.OrderInfo.OrderMaster;
            if (orderMaster != null)
            {
                storeObj.Issues.Clear();
                // The view model is refreshed from the renewed business object, so the page shows
                // the new order rather than the one that was renewed.
                Milerel.Web.UI.Action.CommonHelper.UpdateViewModel((Milerel.API.Core.BusinessObject)orderMaster, storeObj, true);
                // Records the renewed order in the user's recent items. The label is the bill-to
                // name, a semicolon, and the order date formatted month/day/year. The order number
                // is the item's key.
                Milerel.BusinessHelper.RecentItemHistory.SaveRecentItemsForUser(new Milerel.API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), "Order", storeObj.BillToLastFirstName + ";" + storeObj.OrderDate.ToString("MM/dd/yyyy"), storeObj.OrderNumber);
            }
            else
            {
                // With no validation issues to show, the session entries are dropped. The next
                // call then takes the rebuild path above instead of reusing the stale order.
                if (apiOrder.ValidationIssues.Count == 0)
                {
                    State.Session.Remove(sessionKey + "_APIObj");
                    State.Session.Remove(sessionKey);
                }
                else
                {
                    storeObj.Issues.Clear();
                    // Issues are reloaded from the API order, leaving out those whose keys were
                    // answered on this request.
                    sharedRepository.AddNonRespondedVIsToVM(storeObj.Issues, apiOrder.ValidationIssues, respondedIssueKeys);
                }
            }
            return storeObj;
        }

        /// <summary>
        /// Saves or loads the line payment schedule, then opens the add-or-edit credit-card view
        /// for the schedule's customer. The card view's path is vmPath plus
        /// "-AddCustomerCreditCardView", e.g. "Order" gives "Order-AddCustomerCreditCardView".
        /// </summary>
        public Milerel.Web.Models.Shared.CustomerCreditCard.CustomerCreditCardVM SaveOrderLinePayementScheduleAndLoadAddOrEditCreditCard(string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.OrderLinePayementScheduleVM contextData)
        {
            Web.Models.Generated.Order.OrderLinePayementScheduleVM storeObj = this.GetOrderLinePayementSchedule(vmPath, persistState, contextData);
            (this.sharedRepository as Milerel.Web.Repositories.Shared.SharedRepository).State = this.State;

            // The card model gets the schedule's GUID as its caller and the stored customer IDs.
            // The card screen then works for the same customer and can return to the schedule
            // view.
            contextData.CustomerCreditCardVM.CallerViewModelGuid = contextData.ViewModelGuid;
            contextData.CustomerCreditCardVM.MasterCustomerId = storeObj.MasterCustomerId;
            contextData.CustomerCreditCardVM.SubCustomerId = storeObj.SubCustomerId;

            return this.sharedRepository.GetAddOrEditCustomerCreditCardVM(vmPath + "-AddCustomerCreditCardView", persistState, contextData.CustomerCreditCardVM);
        }

        /// <summary>
        /// Invoice line item version of the same handoff. The line item is saved or loaded through
        /// GetOrderLineItemModel, and the shared repository gets this repository's State so both
        /// use one session. The credit-card model is then filled from the stored line item.
        /// </summary>
        public Milerel.Web.Models.Shared.CustomerCreditCard.CustomerCreditCardVM SaveInvOrderLineItemAndCreditCard(string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.INVOrderEntryLineItem contextData)
        {
            var storeObj = this.GetOrderLineItemModel(vmPath, persistState, contextData);
            (this.sharedRepository as Milerel.Web.Repositories.Shared.SharedRepository).State = this.State;

            contextData.CustomerCreditCardVM.CallerViewModelGuid = contextData.ViewModelGuid;
            // The customer IDs come from the stored model returned above, not from the posted
            // values.
            contextData.CustomerCreditCardVM.MasterCustomerId = storeObj.MasterCustomerId;
            contextData.CustomerCreditCardVM.SubCustomerId = storeObj.SubCustomerId;

            return this.sharedRepository.GetAddOrEditCustomerCreditCardVM(vmPath + "-AddCustomerCreditCardView", persistState, contextData.CustomerCreditCardVM);
        }

        /// <summary>
        /// Membership line item version. Its steps are the same as the invoice variant, and the
        /// caller GUID links the card view back to this line item.
        /// </summary>
        public Milerel.Web.Models.Shared.CustomerCreditCard.CustomerCreditCardVM SaveMbrOrderLineItemAndCreditCard(string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.MBROrderEntryLineItem contextData)
        {
            var storeObj = this.GetOrderLineItemModel(vmPath, persistState, contextData);
            (this.sharedRepository as Milerel.Web.Repositories.Shared.SharedRepository).State = this.State;

            contextData.CustomerCreditCardVM.CallerViewModelGuid = contextData.ViewModelGuid;
            contextData.CustomerCreditCardVM.MasterCustomerId = storeObj.MasterCustomerId;
            contextData.CustomerCreditCardVM.SubCustomerId = storeObj.SubCustomerId;

            return this.sharedRepository.GetAddOrEditCustomerCreditCardVM(vmPath + "-AddCustomerCreditCardView", persistState, contextData.CustomerCreditCardVM);
        }

        /// <summary>
        /// Miscellaneous line item version. It takes the customer IDs from the stored line item and
        /// passes the card path built from vmPath.
        /// </summary>
        public Milerel.Web.Models.Shared.CustomerCreditCard.CustomerCreditCardVM SaveMiscOrderLineItemAndCreditCard(string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.MISCOrderEntryLineItem contextData)
        {
            var storeObj = this.GetOrderLineItemModel(vmPath, persistState, contextData);
            (this.sharedRepository as Milerel.Web.Repositories.Shared.SharedRepository).State = this.State;

            contextData.CustomerCreditCardVM.CallerViewModelGuid = contextData.ViewModelGuid;
            contextData.CustomerCreditCardVM.MasterCustomerId = storeObj.MasterCustomerId;
            contextData.CustomerCreditCardVM.SubCustomerId = storeObj.SubCustomerId;

            return this.sharedRepository.GetAddOrEditCustomerCreditCardVM(vmPath + "-AddCustomerCreditCardView", persistState, contextData.CustomerCreditCardVM);
        }

        /// <summary>
        /// Meeting line item version. It uses the same save-then-open sequence and the same path
        /// suffix as the other credit-card handoffs.
        /// </summary>
        public Milerel.Web.Models.Shared.CustomerCreditCard.CustomerCreditCardVM SaveMtgOrderLineItemAndCreditCard(string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.MTGOrderEntryLineItem contextData)
        {
            var storeObj = this.GetOrderLineItemModel(vmPath, persistState, contextData);
            (this.sharedRepository as Milerel.Web.Repositories.Shared.SharedRepository).State = this.State;

            contextData.CustomerCreditCardVM.CallerViewModelGuid = contextData.ViewModelGuid;
            contextData.CustomerCreditCardVM.MasterCustomerId = storeObj.MasterCustomerId;
            contextData.CustomerCreditCardVM.SubCustomerId = storeObj.SubCustomerId;

            return this.sharedRepository.GetAddOrEditCustomerCreditCardVM(vmPath + "-AddCustomerCreditCardView", persistState, contextData.CustomerCreditCardVM);
        }

        /// <summary>
        /// Subscription line item version of the credit-card handoff. It has the same steps as the
        /// variants above.
        /// </summary>
        public Milerel.Web.Models.Shared.CustomerCreditCard.CustomerCreditCardVM SaveSubOrderLineItemAndCreditCard(string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.SUBOrderEntryLineItem contextData)
        {
            var storeObj = this.GetOrderLineItemModel(vmPath, persistState, contextData);
            (this.sharedRepository as Milerel.Web.Repositories.Shared.SharedRepository).State = this.State;

            contextData.CustomerCreditCardVM.CallerViewModelGuid = contextData.ViewModelGuid;
            contextData.CustomerCreditCardVM.MasterCustomerId = storeObj.MasterCustomerId;
            contextData.CustomerCreditCardVM.SubCustomerId = storeObj.SubCustomerId;

            return this.sharedRepository.GetAddOrEditCustomerCreditCardVM(vmPath + "-AddCustomerCreditCardView", persistState, contextData.CustomerCreditCardVM);
        }

        /// <summary>
        /// Merges posted values onto the stored review model and saves it again, so edits made
        /// between review and save survive the round trip. The model is only read and written when
        /// persistState is true.
        /// </summary>
        public Milerel.Web.Models.Generated.Order.OrderTransferReviewModel RefreshOrderTransferReview(string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.OrderTransferReviewModel contextData)
        {
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            Milerel.Web.Models.Generated.Order.OrderTransferReviewModel storeObj = null;
            if (persistState)
            {
                storeObj = State.Session.Get<Milerel.Web.Models.Generated.Order.OrderTransferReviewModel>(sessionKey);
            }
            Milerel.Web.Models.Core.Utility.CopyValues(contextData, storeObj, false);
            if (persistState)
            {
                State.Session.Set<Milerel.Web.Models.Generated.Order.OrderTransferReviewModel>(sessionKey, storeObj);
            }
            return storeObj;
        }

        public List<Milerel.Web.Models.Core.LookUpTypeViewModel> GetDRATATIXCodeList(Dictionary<string, object> dictionary)
        {
            // Returns a code list for the current user, organization and organization unit,
            // filtered by the parameters in the dictionary. Only the Collection part of the cached
            // result is returned.
            return GetDRATATIXCodeListByCachedAppCode(Milerel.Web.Common.Utils.LoggedInUserId, Milerel.Web.Common.Utils.CurrentOrgId, Milerel.Web.Common.Utils.CurrentOrgUnitId, dictionary).Collection;
        }

        public List<Milerel.Web.Models.Core.LookUpTypeViewModel> GetCodeList(Dictionary<string, object> dictionary)
        {
            // Same pattern as the list above, through the general cached code-list lookup.
            return GetCodeListByCachedAppCode(Milerel.Web.Common.Utils.LoggedInUserId, Milerel.Web.Common.Utils.CurrentOrgId, Milerel.Web.Common.Utils.CurrentOrgUnitId, dictionary).Collection;
        }

        /// <summary>
        /// Saves or loads the invoice line item, then opens the add-EFT view for its customer. The
        /// path is vmPath plus "-AddCustomerEftView". As with the card variants, State is shared so
        /// the EFT view sees the same session.
        /// </summary>
        public Milerel.Web.Models.Shared.CustomerEft.CustomerEftVM SaveInvOrderLineItemAndEft(string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.INVOrderEntryLineItem contextData)
        {
            var storeObj = this.GetOrderLineItemModel(vmPath, persistState, contextData);
            (this.sharedRepository as Milerel.Web.Repositories.Shared.SharedRepository).State = this.State;

            contextData.CustomerEftVM.CallerViewModelGuid = contextData.ViewModelGuid;
            contextData.CustomerEftVM.MasterCustomerId = storeObj.MasterCustomerId;
            contextData.CustomerEftVM.SubCustomerId = storeObj.SubCustomerId;

            return this.sharedRepository.GetAddCustomerEftVM(vmPath + "-AddCustomerEftView", persistState, contextData.CustomerEftVM);
        }

        /// <summary>
        /// Membership line item version of the EFT handoff. The customer IDs come from the stored
        /// line item.
        /// </summary>
        public Milerel.Web.Models.Shared.CustomerEft.CustomerEftVM SaveMbrOrderLineItemAndEft(string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.MBROrderEntryLineItem contextData)
        {
            var storeObj = this.GetOrderLineItemModel(vmPath, persistState, contextData);
            (this.sharedRepository as Milerel.Web.Repositories.Shared.SharedRepository).State = this.State;

            contextData.CustomerEftVM.CallerViewModelGuid = contextData.ViewModelGuid;
            contextData.CustomerEftVM.MasterCustomerId = storeObj.MasterCustomerId;
            contextData.CustomerEftVM.SubCustomerId = storeObj.SubCustomerId;

            return this.sharedRepository.GetAddCustomerEftVM(vmPath + "-AddCustomerEftView", persistState, contextData.CustomerEftVM);
        }

        /// <summary>
        /// Miscellaneous line item version of the EFT handoff.
        /// </summary>
        public Milerel.Web.Models.Shared.CustomerEft.CustomerEftVM SaveMiscOrderLineItemAndEft(string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.MISCOrderEntryLineItem contextData)
        {
            var storeObj = this.GetOrderLineItemModel(vmPath, persistState, contextData);
            (this.sharedRepository as Milerel.Web.Repositories.Shared.SharedRepository).State = this.State;

            contextData.CustomerEftVM.CallerViewModelGuid = contextData.ViewModelGuid;
            // Unlike the other handoffs here, the customer IDs are taken from the posted
            // contextData, not from the stored line item returned above.
            contextData.CustomerEftVM.MasterCustomerId = contextData.MasterCustomerId;
            contextData.CustomerEftVM.SubCustomerId = contextData.SubCustomerId;

            return this.sharedRepository.GetAddCustomerEftVM(vmPath + "-AddCustomerEftView", persistState, contextData.CustomerEftVM);
        }

        /// <summary>
        /// Meeting line item version of the EFT handoff. It takes the customer IDs from the stored
        /// line item and sets the caller GUID so the EFT view can return here.
        /// </summary>
        public Milerel.Web.Models.Shared.CustomerEft.CustomerEftVM SaveMtgOrderLineItemAndEft(string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.MTGOrderEntryLineItem contextData)
        {
            var storeObj = this.GetOrderLineItemModel(vmPath, persistState, contextData);
            (this.sharedRepository as Milerel.Web.Repositories.Shared.SharedRepository).State = this.State;

            contextData.CustomerEftVM.CallerViewModelGuid = contextData.ViewModelGuid;
            contextData.CustomerEftVM.MasterCustomerId = storeObj.MasterCustomerId;
            contextData.CustomerEftVM.SubCustomerId = storeObj.SubCustomerId;

            return this.sharedRepository.GetAddCustomerEftVM(vmPath + "-AddCustomerEftView", persistState, contextData.CustomerEftVM);
        }

    }
}
