/*
 * Builds an order line transfer and keeps its state in the session. OrderTransfer reads the order
 * line and the transfer helper's input DTO into an OrderTransferModel, applies product and ship-to
 * choices sent back by the view, and refreshes the rate lists; UpdateTransferDTO then writes the
 * edited model back into the DTO. OrderTransferReview runs the helper's TransferOrder on that DTO
 * to build a review model, and ReCalculatePricingAfterNewEndDateChanged runs it again with a new
 * end date. Each step finds the previous step's objects through session keys made from SessionKey
 * and a view model guid, so the guids in contextData decide which saved state is used.
 */
using System;
using System.Linq;
using System.Collections;
using System.Collections.Generic;
using TIMSS.Enumerations;
using Milerel.API;
using Milerel.API.Core;
using Milerel.Logging;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Generated.Order;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.API.Base.OrderInfo;
using System.Web;
using Milerel.Web.Repositories.Generated.Base;
using Milerel.Web.Common;
using Milerel.Web.Models.Core;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.Models.Generated;
using Milerel.Web.Models.Shared;
using Milerel.Web.UI.Action;
using Utility = Milerel.Web.Models.Core.Utility;

namespace Milerel.Web.Repositories.Generated.Base
{
    public partial class OrderRepository:BaseControllerRepository, IOrderRepository, IControllerRepository
    {
        /// <summary>
        /// Loads or builds the transfer model for one order line. With persistState it first looks
        /// in the session, and only when nothing is saved does it query the order line and ask
        /// TransferHelper for the input DTO. Values posted in contextData are then laid over the
        /// model, and when UpdateDTO is true the DTO is rewritten from the model. The model, the
        /// order detail collection, the DTO and the helper are saved together under one session
        /// name, which is where OrderTransferReview later looks for the DTO and the helper.
        /// </summary>
        public OrderTransferModel OrderTransfer(string vmPath, bool persistState, OrderTransferModel contextData, bool UpdateDTO )
        {
            OrderTransferModel retVal = null;
            // On an update post the state is looked up under the caller's guid, otherwise under
            // the context's own guid. For example, with SessionKey K and guid G the helper is
            // stored under K.G_TransferHelper.
            string SessionName = base.SessionKey + "." + (UpdateDTO ? contextData.CallerViewModelGuid : contextData.ViewModelGuid);
            OrderDetails aPIOrderDetail = null;
            TransferHelper transferHelper = null;
            // This one context is shared by the collection query, GetTransferInput and every
            // RecalculateRateFields call below.
            BusinessContext businessContext = new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID);
            TransferInputDTO transferInputDTO = null;
            // All four objects are read under the same base name with different suffixes, and they
            // are written back together at the end, so they stay in step with one another.
            if (persistState){
                retVal = base.State.Session.Get<OrderTransferModel>(SessionName);
                aPIOrderDetail = base.State.Session.Get<OrderDetails>(SessionName + "_" + "APIOrderDetail");
                transferInputDTO = base.State.Session.Get<TransferInputDTO>(SessionName + "_" + "transferInputDTO");
                transferHelper = base.State.Session.Get<TransferHelper>(SessionName + "_" + "TransferHelper");
            }
            if (retVal == null) {
                retVal = new OrderTransferModel();
                // A new model gets its own ViewModelGuid, so the session name is rebuilt from it;
                // everything saved at the end goes under this new guid, not under the guid that
                // was passed in.
                SessionName = base.SessionKey + "." + retVal.ViewModelGuid;
                retVal.CallerViewModelGuid = contextData.CallerViewModelGuid;
                // Filters the OrderDetails collection by order number and line number and fills
                // it. The model is populated only when at least one row comes back, and only the
                // first row is used.
                aPIOrderDetail = ((OrderDetails)(Global.GetCollection(businessContext, NamespaceEnum.OrderInfo, "OrderDetails"))); aPIOrderDetail.Filter.Add("OrderNumber", contextData.OrderNumber.ToString()); aPIOrderDetail.Filter.Add("OrderLineNumber", contextData.OrderLineNumber.ToString()); aPIOrderDetail.Fill(); if (aPIOrderDetail != null && aPIOrderDetail.Count > 0){

                Milerel.API.Generated.OrderInfo.OrderDetail orderDetail = ((Milerel.API.Generated.OrderInfo.OrderDetail)(aPIOrderDetail[0]));
                retVal.BeginDate = orderDetail.CycleBeginDate.ToShortDateString();
                retVal.EndDate = orderDetail.CycleEndDate.ToShortDateString();
                retVal.OrderNoLineNumber = String.Format("{0} - {1}", orderDetail.OrderNumber, orderDetail.OrderLineNumber.ToString());
                // Copy values from the OrderDetail object to the OrderTransferModel.
                CommonHelper.UpdateViewModel((BusinessObject)orderDetail, (BaseViewModel)retVal, true);

                // The helper is fetched from Global by name. Its input DTO carries the amounts,
                // flags, rate fields and target product or ship-to settings that are copied into
                // the model below.
                transferHelper = Global.GetHelperObject<TransferHelper>(NamespaceEnum.OrderInfo, "TransferHelper");
                transferInputDTO = transferHelper.GetTransferInput(businessContext, contextData.OrderNumber, contextData.OrderLineNumber);

                // Each amount is stored twice: as the raw value and as a string formatted with the
                // order's currency code from the DTO.
                retVal.OriginalOrderCurrencyCode = transferInputDTO.CurrencyCode;
                retVal.ProductTotal = transferInputDTO.RecognizedService;
                retVal.ProductTotalStr = GetFormattedDecimalValue(transferInputDTO.RecognizedService, transferInputDTO.CurrencyCode, false);
                retVal.PaidLessRecognized = transferInputDTO.OriginalPaidLessRefunded;
                retVal.PaidLessRecognizedStr = GetFormattedDecimalValue(transferInputDTO.OriginalPaidLessRefunded, transferInputDTO.CurrencyCode, false);
                retVal.ActualRecognizedForService = transferInputDTO.ActualRecognizedService;
                retVal.ActualRecognizedForServiceStr = GetFormattedDecimalValue(transferInputDTO.ActualRecognizedService, transferInputDTO.CurrencyCode, false);
                retVal.RemianingToBeRecognized = transferInputDTO.RemainingRecognizedService;
                retVal.RemianingToBeRecognizedStr = GetFormattedDecimalValue(transferInputDTO.RemainingRecognizedService, transferInputDTO.CurrencyCode, false);
                retVal.TransferDate = transferInputDTO.TransferDate;
                retVal.CreateFullTermOrderFlag = transferInputDTO.IsFullTermOrderRequested;
                retVal.ResetInitialStartFlag = transferInputDTO.IsInitialStartDateResetRequested;
                retVal.CopyDiscountFlag = transferInputDTO.IsTransferDiscount;
                retVal.CanCopyManualDiscount = transferInputDTO.CanCopyManualDiscount;
                retVal.CopyMarketCodeFlag = transferInputDTO.IsTransferMarketCode;
                retVal.CanCopyMarketCode = transferInputDTO.CanCopyMarketCode;
                retVal.TransferToNewOrder = transferInputDTO.IsTransferToNewOrderRequested;
                retVal.BillToEqualsShipTo = transferInputDTO.UseShipCustomerAsBillCustomerForNewOrder;
                retVal.TransferToNewShipToMasterCustomerID = transferInputDTO.NewShipCustomerId;
                retVal.TransferToNewShipToSubCustomerID = transferInputDTO.NewSubShipCustomerId;
                // The new ship-to flag is derived, not read: it is true only when the DTO already
                // names a new ship customer id.
                retVal.TransferToNewShipToFlag = !String.IsNullOrEmpty(transferInputDTO.NewShipCustomerId);
                retVal.TransferToNewProductID = transferInputDTO.NewProductId;
                retVal.RemainingBalanceDue = transferInputDTO.OriginalLineBalance;
                retVal.RemainingBalanceDueStr = GetFormattedDecimalValue(transferInputDTO.OriginalLineBalance, transferInputDTO.CurrencyCode, false);
                retVal.SourceLineRateStructure = transferInputDTO.SourceLineRateStructure;
                retVal.RateStructure = transferInputDTO.TargetLineRateStructure;
                retVal.SourceLineRateCode = transferInputDTO.SourceLineRateCode;
                retVal.RateCode = transferInputDTO.TargetLineRateCode;
                retVal.OriginalParentProduct = transferInputDTO.OriginalParentProduct;
                retVal.CanChangeProrate = transferInputDTO.CanChangeProrate;
                // Prorate holds "Yes" or "No" text for display, while ProrateFlag keeps the same
                // value as a bool.
                retVal.Prorate = transferInputDTO.CanProrate ? "Yes" : "No";
                retVal.ProrateFlag = transferInputDTO.CanProrate;
                retVal.CanTransferToNewOrder = transferInputDTO.CanTransferToNewOrder;
                retVal.IsMeetingTransfer = transferInputDTO.IsMeetingTransfer;
                // The new product flag is also derived: it is true only when NewProductId is
                // non-zero.
                retVal.TransferToNewProductFlag = (transferInputDTO.NewProductId != 0);
                // The counter gives each sub-product row a zero-based Index in the order of the
                // DTO list. Each row's OriginalOrderLineNumber is the key that UpdateTransferDTO
                // later uses to match rows back to the DTO's sub-products.
                int counter = 0;
                if(transferInputDTO.SubProductListForTransfer != null) {
                    foreach(OrderTransferSubProduct subProduct in transferInputDTO.SubProductListForTransfer) {
                        retVal.OrderTransferDetails.Add(new OrderTransferDetailModel() {
                            Index = counter++,
                            IsSelectedForTransfer = subProduct.SelectedForTransfer,
                            OriginalOrderNumber = transferInputDTO.OrderNumber,
                            OriginalOrderLineNumber = subProduct.TransferredFromOrderLineNumber,
                            ProductID = subProduct.SubProductID,
                            ParentProduct = subProduct.ParentProductCode,
                            ProductCode = subProduct.SubProductCode,
                            ProductName = subProduct.SubProductName
                        });
                    }
                }
            }
            
            // This is still inside the new-model branch, so VmPath and the original order number
            // and line are set only when the model was just built. Dashes in vmPath become dots,
            // so "a-b" becomes "a.b".
            retVal.VmPath = vmPath.Replace("-", ".");
            retVal.OriginalOrderNumber = contextData.OrderNumber;
            retVal.OriginalOrderLineNumber = contextData.OrderLineNumber;
            }

            if (retVal != null) {
                // Issues are cleared on every call, so only issues raised by this request remain.
                retVal.Issues.Clear();

                // Treat the LookupElements as one-way.  If they are sent back as (non-empty) values,
                // the view has requested that the source data be used.  Any data already in the non-Lookup element
                // is overwritten by the data that was sent back in as the Lookup.
                // If the submit button had been clicked, the BaseForm pipeline will get the correct data,
                // so this "Lookup over-write" does not need to be done then.
                if(!UpdateDTO && contextData.TransferToNewProductCode != null && retVal.TransferToNewProductID.GetNullAsZero() != contextData.TransferToNewProductID.GetNullAsZero()) {
                    // A product sent back through the lookup is copied into both the model and the
                    // DTO. RecalculateRateFields returns a DTO with the target rate fields
                    // refreshed for that product, and the returned object replaces the local
                    // reference.
                    retVal.TransferToNewProductID = contextData.TransferToNewProductID;
                    retVal.TransferToNewProductParentProduct = contextData.TransferToNewProductParentProduct;
                    retVal.TransferToNewProductCode = contextData.TransferToNewProductCode;
                    transferInputDTO.NewProductId = contextData.TransferToNewProductID;
                    transferInputDTO.TargetParentProductCode = contextData.TransferToNewProductParentProduct;
                    transferInputDTO.TargetProductCode = contextData.TransferToNewProductCode;
                    transferInputDTO = transferHelper.RecalculateRateFields(transferInputDTO, businessContext);
                }
                else if(!UpdateDTO && !String.IsNullOrEmpty(contextData.TransferToNewShipToMasterCustomerID) && retVal.TransferToNewShipToMasterCustomerID.GetNullAsEmptyString() != contextData.TransferToNewShipToMasterCustomerID.GetNullAsEmptyString()) {
                    // This runs only when no new product was taken from the lookup, so one post
                    // applies at most one of the two lookup overwrites. The ship-to ids go into
                    // both the model and the DTO, and rates are recalculated because a different
                    // ship customer can change them.
                    retVal.TransferToNewShipToMasterCustomerID = contextData.TransferToNewShipToMasterCustomerID;
                    retVal.TransferToNewShipToSubCustomerID = contextData.TransferToNewShipToSubCustomerID;
                    transferInputDTO.NewShipCustomerId = contextData.TransferToNewShipToMasterCustomerID;
                    transferInputDTO.NewSubShipCustomerId = contextData.TransferToNewShipToSubCustomerID;
                    transferInputDTO = transferHelper.RecalculateRateFields(transferInputDTO, businessContext);
                }

                // If the New Ship To Flag is set to False, revert back the Ship To Customer Id to the original values
                if(contextData.TransferToNewShipToFlag == false && !String.IsNullOrEmpty(retVal.TransferToNewShipToMasterCustomerID)) {
                    // The revert runs only when the posted flag is explicitly false; a null
                    // nullable flag does not equal false. It clears the label, sets the master id
                    // to empty and the sub id to 0 in both the model and the DTO, then
                    // recalculates rates.
                    retVal.TransferToNewShipToLabelName = string.Empty;
                    retVal.TransferToNewShipToMasterCustomerID = string.Empty;
                    retVal.TransferToNewShipToSubCustomerID = 0;
                    transferInputDTO.NewShipCustomerId = string.Empty;
                    transferInputDTO.NewSubShipCustomerId = 0;
                    transferInputDTO = transferHelper.RecalculateRateFields(transferInputDTO, businessContext);
                }

                // If the New Product Flag is set to False, revert back the new product to the original product
                if(contextData.TransferToNewProductFlag == false && retVal.TransferToNewProductID > 0) {
                    // The same pattern applies to the product: only an explicit false, together
                    // with a positive new product id, resets the model and the DTO to the original
                    // product and recalculates rates.
                    retVal.TransferToNewProductID = 0;
                    retVal.TransferToNewProductParentProduct = string.Empty;
                    retVal.TransferToNewProductCode = string.Empty;
                    transferInputDTO.NewProductId = 0;
                    transferInputDTO.TargetParentProductCode = string.Empty;
                    transferInputDTO.TargetProductCode = string.Empty;
                    transferInputDTO = transferHelper.RecalculateRateFields(transferInputDTO, businessContext);
                }

                if (transferInputDTO != null) {
                // Whichever branch ran above, the rate structure, rate code, prorate flags and
                // reset flag are refreshed from the DTO, so the model shows the latest
                // RecalculateRateFields result.
                retVal.RateStructure = transferInputDTO.TargetLineRateStructure;
                retVal.RateCode = transferInputDTO.TargetLineRateCode;
                retVal.CanChangeProrate = transferInputDTO.CanChangeProrate;
                retVal.ProrateFlag = transferInputDTO.CanProrate;
                retVal.ResetInitialStartFlag = transferInputDTO.IsInitialStartDateResetRequested;
                }

                // The lookups use the new product id when one is set and the original product id
                // otherwise. For example, a TransferToNewProductID of 0 sends OriginalProductID,
                // together with the order date.
                LookUpTypeViewModelColl rateStructureLookup = base.GetCodeListByLookupName(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "OrderDetailRateStructureLookup", new Dictionary<string, object>() { { "PRODUCT_ID", retVal.TransferToNewProductID == 0 ? retVal.OriginalProductID : retVal.TransferToNewProductID}, { "ORDER_DATE", retVal.OrderDate } });
                retVal.RateStructureList = rateStructureLookup.Collection.ToList();

                // The rate code list is also filtered by the current RateStructure, so it depends
                // on RateStructure having been refreshed from the DTO just before.
                LookUpTypeViewModelColl rateCodeLookup = base.GetCodeListByLookupName(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "OrderRateCodeLookup", new Dictionary<string, object>() { { "ORDER_DATE", retVal.OrderDate }, { "PRODUCT_ID", retVal.TransferToNewProductID == 0 ? retVal.OriginalProductID : retVal.TransferToNewProductID }, { "RATE_STRUCTURE", retVal.RateStructure } });
                retVal.RateCodeList = rateCodeLookup.Collection.ToList();
            }

            // Make sure the transfer page has the values that are in the OrderTransferModel
            // The copy is made unconditionally, not just for contextData that are not nulls.
            // Most of the values are made nullable, but not all.
            Utility.CopyValues(contextData, retVal, false);
            // Regardless of null-ness. copy to the dto.
            if (UpdateDTO)
            {
                // This runs after CopyValues, so the DTO receives the posted values rather than
                // the values loaded earlier in this call.
                UpdateTransferDTO(transferInputDTO, retVal);
            }
            // Save the state for persistence.
            if (persistState){
                // For a newly built model, SessionName is now based on its new guid, so the set is
                // saved under that guid.
                base.State.Session.Set<OrderTransferModel>(SessionName, retVal);
                base.State.Session.Set<OrderDetails>(SessionName + "_" + "APIOrderDetail", aPIOrderDetail);
                base.State.Session.Set<TransferInputDTO>(SessionName + "_" + "transferInputDTO", transferInputDTO);
                base.State.Session.Set<TransferHelper>(SessionName + "_" + "TransferHelper", transferHelper);
            }
            return retVal;
        }

        /// <summary>
        /// Copies the edited model into the DTO field by field. A null nullable flag becomes false
        /// through GetValueOrDefault. Sub-product selections are copied by matching line number: a
        /// row with no match is skipped, and a DTO sub-product that matches no row keeps its
        /// previous selection.
        /// </summary>
        private void UpdateTransferDTO(TransferInputDTO transferInputDTO, OrderTransferModel retVal)
        {
            transferInputDTO.CurrencyCode = retVal.OriginalOrderCurrencyCode;
            transferInputDTO.OriginalPaidLessRefunded = retVal.PaidLessRecognized;
            transferInputDTO.ActualRecognizedService = retVal.ActualRecognizedForService;
            transferInputDTO.RemainingRecognizedService = retVal.RemianingToBeRecognized;
            transferInputDTO.TransferDate = retVal.TransferDate;
            transferInputDTO.IsFullTermOrderRequested = retVal.CreateFullTermOrderFlag.GetValueOrDefault() ;
            transferInputDTO.IsInitialStartDateResetRequested = retVal.ResetInitialStartFlag.GetValueOrDefault() ;
            transferInputDTO.IsTransferDiscount = retVal.CopyDiscountFlag.GetValueOrDefault() ;
            transferInputDTO.IsTransferMarketCode = retVal.CopyMarketCodeFlag.GetValueOrDefault() ;
            transferInputDTO.IsTransferToNewOrderRequested = retVal.TransferToNewOrder.GetValueOrDefault() ;
            transferInputDTO.UseShipCustomerAsBillCustomerForNewOrder = retVal.BillToEqualsShipTo.GetValueOrDefault() ;
            transferInputDTO.NewShipCustomerId = retVal.TransferToNewShipToMasterCustomerID;
            transferInputDTO.NewSubShipCustomerId = retVal.TransferToNewShipToSubCustomerID;
            transferInputDTO.NewProductId = retVal.TransferToNewProductID;
            transferInputDTO.TargetParentProductCode = retVal.TransferToNewProductParentProduct;
            transferInputDTO.TargetProductCode = retVal.TransferToNewProductCode;
            transferInputDTO.TargetLineRateStructure = retVal.RateStructure;
            transferInputDTO.TargetLineRateCode = retVal.RateCode;
            transferInputDTO.CanProrate = retVal.ProrateFlag.GetValueOrDefault() ;
            transferInputDTO.TransferToNewProductFlag = retVal.TransferToNewProductFlag.GetValueOrDefault() ;
            transferInputDTO.TransferToNewShipToFlag = retVal.TransferToNewShipToFlag.GetValueOrDefault() ;
            // Each row's OriginalOrderLineNumber is matched against
            // TransferredFromOrderLineNumber, and the sub-product that Find returns takes the
            // row's IsSelectedForTransfer value.
            foreach(var item in retVal.OrderTransferDetails) {
                var found = transferInputDTO.SubProductListForTransfer.Find(subProduct => subProduct.TransferredFromOrderLineNumber == item.OriginalOrderLineNumber);
                if(found != null) {
                    found.SelectedForTransfer = item.IsSelectedForTransfer;
                }
            }
        }
        /// <summary>
        /// Returns the transfer model that backs a chooser control. When persistState finds no
        /// saved model, it reads the same session key a second time, even when persistState is
        /// false. If that also finds nothing, it creates a blank model with an empty order number,
        /// the caller's guid and the new ship-to flag set to true.
        /// </summary>
        public OrderTransferModel AddOrderTransferControl(string vmPath, bool persistState, OrderTransferModel contextData )
        {
            OrderTransferModel retVal = null;
            string SessionName = base.SessionKey + "." + contextData.ViewModelGuid;
            if (persistState){
                retVal = base.State.Session.Get<OrderTransferModel>(SessionName);
            }
            if (retVal == null) {
                retVal = base.State.Session.Get<OrderTransferModel>(SessionName) ?? new OrderTransferModel() { OrderNumber = string.Empty, CallerViewModelGuid = contextData.CallerViewModelGuid, TransferToNewShipToFlag = true };
                // A new or reused model may carry a different guid, so the session name follows
                // the model's own ViewModelGuid.
                SessionName = base.SessionKey + "." + (retVal).ViewModelGuid;
                retVal.ApiAttributes = new Dictionary<string, Hashtable>(); }

            // The chooser view models are updated before the posted values are copied over the
            // model.
            UpdateOrderTransferChooserVMs(vmPath, retVal, contextData);

            // Make sure the transfer page has the values that are in the OrderTransferModel
            // The copy is made unconditionally, not just for contextData that are not nulls.
            // Most of the values are made nullable, but not all.
            Utility.CopyValues(contextData, retVal, false);

            // Dashes in vmPath become dots here as well.
            retVal.VmPath = vmPath.Replace("-", ".");

            // Save the state for persistence.
            if (persistState){
                // Only the model is saved here; this method keeps no DTO or helper.
                base.State.Session.Set<OrderTransferModel>(SessionName, retVal);
            }
            return retVal;
        }
        /// <summary>
        /// Runs the transfer again after the end date changes. The review model is looked up under
        /// its own guid and, if that fails, under the caller's guid. The helper and the last
        /// process result are always stored under the caller's key. Without persistState nothing is
        /// loaded, so no recalculation happens and null is returned.
        /// </summary>
        public OrderTransferReviewModel ReCalculatePricingAfterNewEndDateChanged(string vmPath, bool persistState, OrderTransferReviewModel contextData)
        {
            OrderTransferReviewModel retVal = null;
            string SessionName = base.SessionKey + "." + contextData.CallerViewModelGuid;
            string ViewModelSessionName = base.SessionKey + "." + contextData.ViewModelGuid;
            TransferHelper transferHelper = null;
            TransferProcessResult transferProcessResult = null;
            List<string> respondedIssueKeys = null;
            if (persistState) {
                retVal = base.State.Session.Get<OrderTransferReviewModel>(ViewModelSessionName) 
                         ?? base.State.Session.Get<OrderTransferReviewModel>(SessionName);
                
                transferHelper = base.State.Session.Get<TransferHelper>(SessionName + "_" + "TransferHelper");
                transferProcessResult = base.State.Session.Get<TransferProcessResult>(SessionName + "_" + "transferProcessResult");
                respondedIssueKeys = (base.State.Session.Get<List<string>>(ViewModelSessionName + "_" + "respondedIssueKeys") ?? new List<string>());
            }

            // Both the review model and the saved helper must be present. The new end date is
            // written into the helper's own TransferInput, and the transfer is run again on that
            // same input.
            if(retVal != null && transferHelper != null) {
                transferHelper.TransferInput.NewEndDate = contextData.TransferedNewEndDate;

                transferProcessResult = transferHelper.TransferOrder(transferHelper.TransferInput);

                if(transferProcessResult != null) {
                    // The review model is rebuilt from the new result. It keeps the full-term flag
                    // and the original rate structure and rate code from the previous review
                    // model.
                    retVal = CreateTransferReviewModel(retVal, transferProcessResult, retVal.CreateFullTermFlag, retVal.OriginalOrderRateStructure, retVal.OriginalOrderRateCode, contextData.CallerViewModelGuid);

                    // The rebuilt model may have a new guid, so the save key follows it.
                    ViewModelSessionName = base.SessionKey + "." + (retVal).ViewModelGuid;
                }
            }

            if(retVal != null) { retVal.VmPath = vmPath.Replace("-", "."); }

            // Save the state for persistence.
            if(persistState) {
                // The review model is saved under its own guid, and the result and helper are
                // saved under the caller's key; when retVal is null, a null is written.
                base.State.Session.Set<OrderTransferReviewModel>(ViewModelSessionName, retVal);
                base.State.Session.Set<TransferProcessResult>(SessionName + "_" + "transferProcessResult", transferProcessResult);
                base.State.Session.Set<TransferHelper>(SessionName + "_" + "TransferHelper", transferHelper);
            }
            return retVal;
        }
        /// <summary>
        /// Builds the review model from the DTO prepared by OrderTransfer. It needs the
        /// OrderTransferModel saved under the context's own guid and the DTO and helper saved under
        /// the caller's guid. With persistState, a review model already in the session is returned
        /// without running the transfer again.
        /// </summary>
        public OrderTransferReviewModel OrderTransferReview(string vmPath, bool persistState, OrderTransferModel contextData)
        {
            OrderTransferReviewModel retVal = null;
            string SessionName = base.SessionKey + "." + contextData.CallerViewModelGuid;
            string ViewModelSessionName = base.SessionKey + "." + contextData.ViewModelGuid;
            TransferHelper transferHelper = null;
            TransferProcessResult transferProcessResult = null;
            List<string> respondedIssueKeys = null;
            // This read happens whether or not persistState is set. If no transfer model is found,
            // nothing is computed and the review stays null.
            OrderTransferModel orderTransferModel = base.State.Session.Get<OrderTransferModel>(ViewModelSessionName);
            if(orderTransferModel != null) {
                TransferInputDTO transferInputDTO = base.State.Session.Get<TransferInputDTO>(SessionName + "_" + "transferInputDTO");
                transferHelper = base.State.Session.Get<TransferHelper>(SessionName + "_" + "TransferHelper");
                if(persistState) {
                    retVal = base.State.Session.Get<OrderTransferReviewModel>(ViewModelSessionName);
                    transferProcessResult = base.State.Session.Get<TransferProcessResult>(SessionName + "_" + "transferProcessResult");
                    respondedIssueKeys = (base.State.Session.Get<List<string>>(ViewModelSessionName + "_" + "respondedIssueKeys") ?? new List<string>());
                }
                if(retVal == null) {
                    // The transfer runs only when no cached review model exists, and it uses the
                    // saved DTO.
                    transferProcessResult = transferHelper.TransferOrder(transferInputDTO);

                    // When the master collection to save has validation issues that include an
                    // error type, as sharedRepository judges them, the issues not yet answered are
                    // added to contextData.Issues and no review model is built, so null is
                    // returned. respondedIssueKeys, read from the session when persisting, is the
                    // list used to leave out issues already answered.
                    if(transferProcessResult.TransferredMasterCollectionToSave != null
                        && transferProcessResult.TransferredMasterCollectionToSave.ValidationIssues != null
                        && transferProcessResult.TransferredMasterCollectionToSave.ValidationIssues.Count > 0
                        && sharedRepository.CheckIfErrorTypeIsPresentInValidationIssues(transferProcessResult.TransferredMasterCollectionToSave.ValidationIssues)) {
                        sharedRepository.AddNonRespondedVIsToVM(contextData.Issues, transferProcessResult.TransferredMasterCollectionToSave, respondedIssueKeys);
                    } else if(transferProcessResult.Success){
                        // Only a successful result with no blocking errors produces a review. It
                        // is built from the transfer model's full-term flag, rate structure and
                        // rate code.
                        retVal = CreateTransferReviewModel(retVal, transferProcessResult, orderTransferModel.CreateFullTermOrderFlag, orderTransferModel.RateStructure, orderTransferModel.RateCode, contextData.CallerViewModelGuid);

                        ViewModelSessionName = base.SessionKey + "." + (retVal).ViewModelGuid;
                    }
                }
            }
            // VmPath is set only when a review model exists, with dashes again turned into dots.
            if(retVal != null) { retVal.VmPath = vmPath.Replace("-", "."); }

            // Save the state for persistence.
            if(persistState) {
                // The same save layout as the recalculation method is used: the review model under
                // its own guid, and the result and helper under the caller's key, so
                // ReCalculatePricingAfterNewEndDateChanged can find them.
                base.State.Session.Set<OrderTransferReviewModel>(ViewModelSessionName, retVal);
                base.State.Session.Set<TransferProcessResult>(SessionName + "_" + "transferProcessResult", transferProcessResult);
                base.State.Session.Set<TransferHelper>(SessionName + "_" + "TransferHelper", transferHelper);
            }
            return retVal;
        }
    }
}
