using System;
using System.Web;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using Milerel.DataAccess;
using Milerel.Web.Common;
using Milerel.API.Core.Validation;
using Milerel.Logging;
using System.Web.Configuration;
using Milerel.Web.UI.Action;
using Milerel.API.Core;
using Milerel.Web.Models.Core;
using Milerel.API.Base;
using Milerel.Web.Controllers.Core;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.MembershipInfo;

namespace Milerel.Web.Repositories.Community
{
    public partial class OrderRepository : Milerel.Web.Repositories.Generated.OrderRepository, Repositories.Community.Interfaces.IOrderRepository
    {
        #region // NOTE : Issues found with mobile order entry that needed addressed for EU
        /// <summary>
        /// Method to Update Order Prep Model
        /// </summary>
        /// <param name="order"></param>
        /// <param name="orderEntryViewModel"></param>
        /// <param name="viewModel"></param>
        /// <returns></returns>
        private void OrderPrepUpdateOrderPrepModel(Milerel.API.Generated.OrderInfo.OrderMaster order,
        Milerel.Web.Models.Generated.Order.OrderEntryModel orderEntryViewModel, Milerel.Web.Models.Community.Order.OrderPrepVM viewModel)
        {
            // The base view model is copied from the order first so the values set below from the
            // order entry model overwrite it.
            CommonHelper.UpdateViewModel(order, viewModel, true);
            //  Update Order Prep VM
            viewModel.ViewModelGuid = orderEntryViewModel.ViewModelGuid;
            viewModel.OrderStatusDesc = orderEntryViewModel.OrderStatusDesc;
            viewModel.OrderStatusAction = orderEntryViewModel.OrderStatusAction;
            viewModel.OrderStatusActionButtonVisibility = orderEntryViewModel.OrderStatusActionButtonVisibility;
            viewModel.OrderMethodCodeList = orderEntryViewModel.OrderMethodCodeList;
            viewModel.HideQuickAdd = orderEntryViewModel.HideQuickAdd;
            viewModel.ProductCode = orderEntryViewModel.ProductCode;
            viewModel.IsNoProductsFound = orderEntryViewModel.IsNoProductsFound;
            viewModel.IsMoreThanOneProductFound = orderEntryViewModel.IsMoreThanOneProductFound;
            viewModel.CanContinueToPayment = orderEntryViewModel.CanContinueToPayment;
            // The date is sent as a short date string, so it follows the culture of the current
            // thread.
            viewModel.OrderDateString = orderEntryViewModel.OrderDate.ToShortDateString();
            foreach (Milerel.API.Generated.OrderInfo.OrderDetail dtl in order.Details)
            {
                // Every order detail must already have a matching prep line, since the result is
                // used without a null check; OrderPrepUpdateOrderPrepVMFLineItemsFromOrderApi adds
                // the missing ones.
                var orderPrepLine = viewModel.AllOrderPrepLines.Where(x => x.OrderLineNumber == dtl.OrderLineNumber).FirstOrDefault();
                CommonHelper.UpdateViewModel(dtl, orderPrepLine, true);
                // Once one child care line is found the flag stays true; later lines cannot clear
                // it.
                if (!viewModel.IsChildCareLineExists)
                {
                    viewModel.IsChildCareLineExists = orderPrepLine.ChildCareProduct.GetValueOrDefault();
                }
                // Each code lookup reads Description directly, so every detail and product must
                // return a code detail for these names or the loop fails.
                orderPrepLine.RateStructureDesc = dtl.GetCodeDetail("RateStructure").Description;
                orderPrepLine.RateCodeDesc = dtl.GetCodeDetail("RateCode").Description;
                orderPrepLine.DiscountReasonDesc = dtl.GetCodeDetail("DRATATIXDiscountReasonCode").Description;
                orderPrepLine.BranchDesc = dtl.Product.GetCodeDetail("DRATATIXBranch").Description;
                orderPrepLine.ProductClass = dtl.Product.GetCodeDetail("ProductClassCode").Description;
                orderPrepLine.AutoPayInfo = dtl.GetCodeDetail("AutoPayMethodCode").Description;
                // Only rows not yet saved to the data store are in the Added state, so this marks
                // lines added during the current edit.
                orderPrepLine.IsNewLine = dtl.SourceRow.RowState == System.Data.DataRowState.Added;
                // The order entry model must hold a line item with the same number as each prep
                // line, as the result of FirstOrDefault is not checked.
                orderPrepLine.IsQuestionExists = orderEntryViewModel.LineItems.Where(x => x.LineNumber == orderPrepLine.OrderLineNumber)
                    .FirstOrDefault().IsQuestionExists;
                // A null participant is replaced with an empty string so the view never receives
                // null here.
                if (orderPrepLine.Participant == null)
                {
                    orderPrepLine.Participant = string.Empty;
                }
                orderPrepLine.IsValidationIssuesExist = dtl.ValidationIssuesForMe.ErrorCount() > 0;
                // A required question exists when one of these two issue keys is raised against
                // this detail; other issues only count towards IsValidationIssuesExist.
                orderPrepLine.IsRequiredQuestionExists = dtl.ValidationIssuesForMe.Cast<IssueBase>()
                    .Where(i => i.UniqueIssueKey == "ADDITIONAL_INFO_VALIDATION_ISSUE" || i.UniqueIssueKey == "EMAIL_ADDRESS_INCOMPLETE_ISSUE")
                    .Any();
            }
            // The ordered list is built from OrderPrepLines, the lines the filter shows, and is
            // started at level 1 with related line 0 so that the top-level lines drive the order.
            viewModel.OrderPrepLines = GetOrderedOrderPrepLineItems(viewModel.OrderPrepLines, new List<Milerel.Web.Models.Community.Order.OrderPrepLineItemVM>(), 1, 0);
        }
        /// <summary>
        /// Method to order the Order prep line items
        /// </summary>
        /// <param name="lineItems"></param>
        /// <param name="lineLevel"></param>
        /// <param name="relatedLineNumber"></param>
        /// <returns></returns>
        private List<Milerel.Web.Models.Community.Order.OrderPrepLineItemVM> GetOrderedOrderPrepLineItems(List<Milerel.Web.Models.Community.Order.OrderPrepLineItemVM> lineItems, List<Milerel.Web.Models.Community.Order.OrderPrepLineItemVM> orderedLineItems, int lineLevel, int relatedLineNumber)
        {
            // Called with relatedLineNumber 0 only from the top; each top-level line (a line whose
            // RelatedLineNumber equals its own OrderLineNumber) then starts its own pass, in
            // ascending line number. A line that is its own related line is added to the result
            // here, before its children.
            if (relatedLineNumber == 0)
            {
                // Example: lines 1 (related 1, level 1), 2 (related 1, level 1) and 3 (related 2,
                // level 2) add 1 and then give the pass for 1, which adds 2 and then recurses to
                // add 3, so the result is 1, 2, 3.
                foreach (var lineLevelItem in lineItems.Where(l => l.LineLevel == lineLevel && l.OrderLineNumber == l.RelatedLineNumber).OrderBy(k => k.OrderLineNumber))
                {
                    orderedLineItems.Add(lineLevelItem);
                    GetOrderedOrderPrepLineItems(lineItems, orderedLineItems, lineLevelItem.LineLevel, lineLevelItem.OrderLineNumber);
                }
            }
            // Lines with the same related line number are taken in ordering by RelatedLineNumber,
            // which is the same for all of them here, so they keep their order in lineItems rather
            // than being sorted by their own line number.
            foreach (var lineLevelItem in lineItems.Where(l => l.LineLevel == lineLevel && l.RelatedLineNumber == relatedLineNumber && l.OrderLineNumber != l.RelatedLineNumber).OrderBy(k => k.RelatedLineNumber))
            {
                // This finds the first item with the same line number, so if two items share a
                // line number the first is added twice.
                orderedLineItems.Add(lineItems.FirstOrDefault(x => x.OrderLineNumber == lineLevelItem.OrderLineNumber));
                // Recursion goes one level deeper only when a child at LineLevel + 1 points to
                // this line; a child whose level skips a step is never reached and is left out of
                // the result.
                if (lineItems.Any(l => l.LineLevel == (lineLevelItem.LineLevel + 1) && l.RelatedLineNumber == lineLevelItem.OrderLineNumber))
                {
                    GetOrderedOrderPrepLineItems(lineItems, orderedLineItems, lineLevelItem.LineLevel + 1, lineLevelItem.OrderLineNumber);
                }
            }
            return orderedLineItems;
        }
        #endregion

        #region // NOTE : Issues found with mobile order entry that needed addressed for EU
        /// <summary>
        /// To update Order Prep VM
        /// </summary>
        /// <param name="context"></param>
        /// <param name="orderEntryVMInput"></param>
        /// <returns></returns>
        private void OrderPrepUpdateOrderEntryModel(Milerel.Web.Models.Community.Order.OrderPrepVM context, Milerel.Web.Models.Generated.Order.OrderEntryModel orderEntryVMInput)
        {
            orderEntryVMInput.IsAddingManyProducts = context.IsAddingManyProducts;
            orderEntryVMInput.AddProductResult = context.AddProductResult;
            orderEntryVMInput.ShipToMCID = context.ShipToMCID;
            orderEntryVMInput.ShipToSCID = context.ShipToSCID;
            orderEntryVMInput.BillToMCID = context.BillToMCID;
            orderEntryVMInput.BillToSCID = context.BillToSCID;
            // A missing bill or ship address id becomes 0 on the order entry model.
            orderEntryVMInput.BillAddressId = context.BillToAddressId.GetValueOrDefault();
            orderEntryVMInput.ShipAddressId = context.ShipToAddressId.GetValueOrDefault();
            orderEntryVMInput.IsSearchForSubProduct = context.IsSearchForSubProduct;
            orderEntryVMInput.SelectedOrderLineNum = context.SelectedOrderLineNum;
            orderEntryVMInput.PONo = context.PONo;
            orderEntryVMInput.OrderMethodCode = context.OrderMethod;
            orderEntryVMInput.ViewModelGuid = context.ViewModelGuid;
            orderEntryVMInput.CallerViewModelGuid = context.CallerViewModelGuid;
            orderEntryVMInput.OrderNumber = context.OrderNumber;
        }
        #endregion

        #region // NOTE : Issues found with mobile order entry that needed addressed for EU
        private void OrderPrepUpdateOrderPrepVMFLineItemsFromOrderApi(Milerel.API.Generated.OrderInfo.OrderMaster order, Milerel.Web.Models.Community.Order.OrderPrepVM viewModel)
        {
            // The loop runs backwards so removing an item does not shift the positions still to be
            // visited.
            for (int opIndex = viewModel.AllOrderPrepLines.Count - 1; opIndex >= 0; opIndex--)
            {
                Milerel.Web.Models.Community.Order.OrderPrepLineItemVM opLine = viewModel.AllOrderPrepLines[opIndex];
                // A prep line whose line number is no longer on the order is dropped, keeping the
                // prep lines in step with the order details.
                if (!order.Details.Cast<OrderDetail>().Where(od => od.OrderLineNumber == opLine.OrderLineNumber).Select(od => od.OrderLineNumber).Any())
                {
                    viewModel.AllOrderPrepLines.Remove(opLine);
                }
            }
            foreach (Milerel.API.Generated.OrderInfo.OrderDetail dtl in order.Details)
            {
                // Only details with no prep line yet get a new one; existing prep lines keep their
                // values.
                if (!viewModel.AllOrderPrepLines.Any(x => x.OrderLineNumber == dtl.OrderLineNumber))
                {
                    viewModel.AllOrderPrepLines.Add(new Milerel.Web.Models.Community.Order.OrderPrepLineItemVM()
                    {
                        OrderLineNumber = dtl.OrderLineNumber,
                        SubsystemImageUrl = Milerel.Web.Common.Utils.GetProductImageUrl(dtl.Subsystem, dtl.Product.DRATATIXCccFlag),
                        ProductId = dtl.ProductId
                    });
                }
            }
        }
        /// <summary>
        /// To update Order Prep VM
        /// </summary>
        /// <param name="order"></param>
        /// <param name="viewModel"></param>
        /// <returns></returns>
        private Milerel.Web.Models.Community.Order.OrderPrepVM OrderPrepUpdateOrderPrepVMFromOrderApi(Milerel.API.Generated.OrderInfo.OrderMaster order, Milerel.Web.Models.Community.Order.OrderPrepVM viewModel)
        {
            // The view model passed in is replaced by a new one, so nothing from the argument is
            // carried over.
            viewModel = new Milerel.Web.Models.Community.Order.OrderPrepVM();
            viewModel.AllOrderPrepLines = new List<Milerel.Web.Models.Community.Order.OrderPrepLineItemVM>();
            OrderPrepUpdateOrderPrepVMFLineItemsFromOrderApi(order, viewModel);
            return viewModel;
        }
        #endregion

        #region // NOTE : Issues found with mobile order entry that needed addressed for EU
        /// <summary>
        /// Repository Method to handle the Event of SaveOrderPrepAndLoadAddProduct
        /// </summary>        
        /// <param name="vmPath"></param>
        /// <param name="contextData"></param>
        public Milerel.Web.Models.Generated.Order.AddProductToOrder SaveOrderPrepAndLoadAddProductToOrder(string vmPath, Milerel.Web.Models.Community.Order.OrderPrepVM contextData)
        {
            // When there are no results from the product search, IE the Milerel Product search view has an id
            // and Select is pressed, the Milerel Product View is reloaded.
            // In that instance, UnboundHtmlForm is null and this was causing a "Server Error". 
            // This was because client code issues a PostBack WITHOUT doing a reload of the current form, which in this case,
            // it should have done a reload of the Milerel Product View <form>.
            // On Select button, the saveandaddorder()
            // In the IsOrderListtouched(), the method builds client orderlines data and post it to the controller.
            // Unbound form is posted with null to the sub presentation layer.
            Milerel.Web.Models.Community.Order.OrderPrepVM viewModel = GetOrderPrepModel(vmPath, contextData);

            // Starts with LoadResults false, so the product search opens without running a search,
            // and returns at most 20 records when one is run.
            Milerel.Web.Models.Generated.Order.AddProductToOrder returnModel = null;
            // Child lines are always shown in the add product view opened from order prep.
            bool displayChildLines = true;
            returnModel = GetAddProductToOrder("AddProductToOrderView", displayChildLines, new Milerel.Web.Models.Generated.Order.AddProductToOrder()
            {
                LoadResults = false,
                HideQuickAdd = viewModel.HideQuickAdd,
                CallerViewModelGuid = viewModel.ViewModelGuid,
                MaxRecordsReturn = 20,
                OrderNumber = viewModel.OrderNumber,
                OrderDate = viewModel.OrderDate
            });
            return returnModel;
        }
        #endregion


        /// <summary>
        /// Builds the bank draft edit view model. With persistState it first tries the session copy
        /// under the key made from SessionKey and the view model guid, and stores both the view
        /// model and the API list back under that key and key plus "_APIObj".
        /// </summary>
        private Milerel.Web.Models.Shared.CustomerEft.CustomerEftVM GetCustomerEftEditVM(string vmPath, bool persistState, Milerel.Web.Models.Shared.CustomerEft.CustomerEftVM contextData)
        {
            // Variable for view model object to get stored in session
            Milerel.Web.Models.Shared.CustomerEft.CustomerEftVM vm = null;
            // variable for collection
            Milerel.API.Generated.CustomerInfo.CustomerEftInfoList customerEftInfoList = null;
            // variable for EFT info object
            Milerel.API.Generated.CustomerInfo.CustomerEftInfo customerEftInfo = null;
            // key for view model session
            string key = SessionKey + "." + contextData.ViewModelGuid;

            // check if session variable is persisted or not
            if (persistState)
            {
                // get view model object into local variable
                vm = State.Session.Get<Milerel.Web.Models.Shared.CustomerEft.CustomerEftVM>(key);
                // get CustomerEftinfo list collection into local variable
                customerEftInfoList = State.Session.Get<Milerel.API.Generated.CustomerInfo.CustomerEftInfoList>(key + "_APIObj");
                // if there are records in local info object, get the first which will be the only one
                if (customerEftInfoList != null && customerEftInfoList.Count > 0)
                {
                    // Only the first record is used; the list is filtered by one EFT id when
                    // fetched, so it is expected to hold one record at most.
                    customerEftInfo = customerEftInfoList[0];
                }
            }
            // if view model object local variable is still null, we need as new, so fetch the Info collection
            if (vm == null)
            {
                // When no session copy exists, the record is fetched by CustomerEftInfoId; if
                // nothing matches, customerEftInfo stays null before it is copied into the view
                // model.
                vm = new Milerel.Web.Models.Shared.CustomerEft.CustomerEftVM();
                vm.ViewModelGuid = contextData.ViewModelGuid;
                customerEftInfoList = (Milerel.API.Generated.CustomerInfo.CustomerEftInfoList)Global.GetCollection(new Milerel.API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "CustomerEftInfoList");
                // The filter value is the id as a string, so a missing id still runs the query
                // with the text of its default value.
                customerEftInfoList.Filter.Add("CustomerEftInfoId", contextData.CustomerEftInfoId.ToString());
                customerEftInfoList.Fill();
                if (customerEftInfoList != null && customerEftInfoList.Count > 0)
                {
                    customerEftInfo = customerEftInfoList[0];
                }
            }
            // Values from the stored record are applied first and the posted context values copied
            // over them, so posted input wins where CopyValues overwrites.
            CommonHelper.UpdateViewModel(customerEftInfo, vm, true);
            Milerel.Web.Models.Core.Utility.CopyValues(contextData, vm, false);
            vm.CallerViewModelGuid = contextData.CallerViewModelGuid;
            // fill Other dropdown
            System.Collections.Generic.Dictionary<string, object> additionalParamList = new System.Collections.Generic.Dictionary<string, object>();
            // The same organisation parameters are used for all three code lists below.
            additionalParamList.Add("OrganizationId", contextData.ORGID);
            additionalParamList.Add("OrganizationUnitId", contextData.ORGUNITID);
            System.Collections.Generic.List<Milerel.Web.Models.Core.LookUpTypeViewModel> list = GetCodeListByProperty
                (contextData.UserID, contextData.ORGID, contextData.ORGUNITID,
                "CustomerInfo.CustomerEftInfoList.AccountTypeCode", additionalParamList).Collection;
            // Each code list is cleared before its entries are added, since a view model read
            // back from session may already contain them.
            vm.AcctTypeList.Clear();
            if (list != null)
            {
                if (list.Count > 0)
                {
                    foreach (Milerel.Web.Models.Core.LookUpTypeViewModel lkup in list)
                    {
                        vm.AcctTypeList.Add(new Milerel.Web.Models.Core.LookUpTypeViewModel()
                        {
                            Code = lkup.Code,
                            Desc = lkup.Desc
                        });
                    }
                }
            }
            list = GetCodeListByProperty
                (contextData.UserID, contextData.ORGID, contextData.ORGUNITID,
                "CustomerInfo.CustomerEftInfoList.PrenoteStatusCode", additionalParamList).Collection;
            vm.PrenoteStatusList.Clear();
            if (list != null)
            {
                if (list.Count > 0)
                {
                    foreach (Milerel.Web.Models.Core.LookUpTypeViewModel lkup in list)
                    {
                        vm.PrenoteStatusList.Add(new Milerel.Web.Models.Core.LookUpTypeViewModel()
                        {
                            Code = lkup.Code,
                            Desc = lkup.Desc
                        });
                    }
                }
            }
            list = GetCodeListByProperty
                (contextData.UserID, contextData.ORGID, contextData.ORGUNITID,
                "CustomerInfo.CustomerEftInfoList.BankAccountStatusCode", additionalParamList).Collection;
            vm.BankAcctStatusList.Clear();
            if (list != null)
            {
                if (list.Count > 0)
                {
                    foreach (Milerel.Web.Models.Core.LookUpTypeViewModel lkup in list)
                    {
                        vm.BankAcctStatusList.Add(new Milerel.Web.Models.Core.LookUpTypeViewModel()
                        {
                            Code = lkup.Code,
                            Desc = lkup.Desc
                        });
                    }
                }
            }
            // A null or empty path falls back to the default view name; dashes in a given path
            // become dots, e.g. "Order-AddCustomerEftView" becomes "Order.AddCustomerEftView".
            vm.VmPath = string.IsNullOrEmpty(vmPath) ? "CustomerEFTAddOrEditView" : vmPath.Replace("-", ".");
            if (persistState)
            {
                // persist all session variables
                State.Session.Set(key, vm);
                State.Session.Set(key + "_APIObj", customerEftInfoList);
            }
            return vm;
        }

        // Added for Customer EFT
        public Milerel.Web.Models.Shared.CustomerEft.CustomerEftVM SaveMtgOrderLineItemAndViewEditEft(
            string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.MTGOrderEntryLineItem contextData)
        {
            // The suffix is added before saving, so the line item is saved under the path with
            // "-AddCustomerEftView" as well as the EFT view.
            vmPath = vmPath + "-AddCustomerEftView";
            // first, we need to save properly, which also loads up the MC info into contextData
            Milerel.Web.Models.Generated.Order.LineItem lineItem = SaveOrderLineItemModel(vmPath, persistState, contextData);
            // Then we need to fill in the eft info - firt set the parent guid
            contextData.CustomerEftVM.CallerViewModelGuid = contextData.ViewModelGuid;
            // Fill the MC and SC values after the SaveOrderLineItemModel method has been run
            contextData.CustomerEftVM.MasterCustomerId = lineItem.MasterCustomerId;
            // Customer ids come from the saved line item, so the save must run before these
            // assignments.
            contextData.CustomerEftVM.SubCustomerId = lineItem.SubCustomerId;
            return GetCustomerEftEditVM(vmPath, persistState, contextData.CustomerEftVM);
        }

        // Added for Customer EFT
        public Milerel.Web.Models.Shared.CustomerEft.CustomerEftVM SaveInvOrderLineItemAndViewEditEft(
            string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.INVOrderEntryLineItem contextData)
        {
            vmPath = vmPath + "-AddCustomerEftView";
            // first, we need to save properly, which also loads up the MC info into contextData
            Milerel.Web.Models.Generated.Order.LineItem lineItem = SaveOrderLineItemModel(vmPath, persistState, contextData);
            // Then we need to fill in the eft info - firt set the parent guid
            contextData.CustomerEftVM.CallerViewModelGuid = contextData.ViewModelGuid;
            // Fill the MC and SC values after the SaveOrderLineItemModel method has been run
            contextData.CustomerEftVM.MasterCustomerId = lineItem.MasterCustomerId;
            contextData.CustomerEftVM.SubCustomerId = lineItem.SubCustomerId;
            return GetCustomerEftEditVM(vmPath, persistState, contextData.CustomerEftVM);
        }

        // Added for Customer EFT
        public Milerel.Web.Models.Shared.CustomerEft.CustomerEftVM SaveMbrOrderLineItemAndViewEditEft(
            string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.MBROrderEntryLineItem contextData)
        {
            vmPath = vmPath + "-AddCustomerEftView";
            // first, we need to save properly, which also loads up the MC info into contextData
            Milerel.Web.Models.Generated.Order.LineItem lineItem = SaveOrderLineItemModel(vmPath, persistState, contextData);
            // Then we need to fill in the eft info - firt set the parent guid
            contextData.CustomerEftVM.CallerViewModelGuid = contextData.ViewModelGuid;
            // Fill the MC and SC values after the SaveOrderLineItemModel method has been run
            contextData.CustomerEftVM.MasterCustomerId = lineItem.MasterCustomerId;
            contextData.CustomerEftVM.SubCustomerId = lineItem.SubCustomerId;
            return GetCustomerEftEditVM(vmPath, persistState, contextData.CustomerEftVM);
        }

        // Added for Customer EFT
        public Milerel.Web.Models.Shared.CustomerEft.CustomerEftVM SaveMiscOrderLineItemAndViewEditEft(
            string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.MISCOrderEntryLineItem contextData)
        {
            vmPath = vmPath + "-AddCustomerEftView";
            // first, we need to save properly, which also loads up the MC info into contextData
            Milerel.Web.Models.Generated.Order.LineItem lineItem = SaveOrderLineItemModel(vmPath, persistState, contextData);
            // Then we need to fill in the eft info - firt set the parent guid
            contextData.CustomerEftVM.CallerViewModelGuid = contextData.ViewModelGuid;
            // Fill the MC and SC values after the SaveOrderLineItemModel method has been run
            contextData.CustomerEftVM.MasterCustomerId = lineItem.MasterCustomerId;
            contextData.CustomerEftVM.SubCustomerId = lineItem.SubCustomerId;
            return GetCustomerEftEditVM(vmPath, persistState, contextData.CustomerEftVM);
        }

        // Added for Customer EFT
        public Milerel.Web.Models.Shared.CustomerEft.CustomerEftVM SaveSubOrderLineItemAndViewEditEft(
            string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.SUBOrderEntryLineItem contextData)
        {
            vmPath = vmPath + "-AddCustomerEftView";
            // first, we need to save properly, which also loads up the MC info into contextData
            Milerel.Web.Models.Generated.Order.LineItem lineItem = SaveOrderLineItemModel(vmPath, persistState, contextData);
            // Then we need to fill in the eft info - firt set the parent guid
            contextData.CustomerEftVM.CallerViewModelGuid = contextData.ViewModelGuid;
            // Fill the MC and SC values after the SaveOrderLineItemModel method has been run
            contextData.CustomerEftVM.MasterCustomerId = lineItem.MasterCustomerId;
            contextData.CustomerEftVM.SubCustomerId = lineItem.SubCustomerId;
            return GetCustomerEftEditVM(vmPath, persistState, contextData.CustomerEftVM);
        }

        #region // NOTE : paypal modifications
        public Milerel.Web.Models.Shared.CustomerCreditCard.CustomerCreditCardVM SaveMtgOrderLineItemAndViewEditCard(
            string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.MTGOrderEntryLineItem contextData)
        {
            // Unlike the EFT methods, the line is saved under the path given before the card view
            // suffix is added.
            Milerel.Web.Models.Generated.Order.LineItem lineItem = SaveOrderLineItemModel(vmPath, persistState, contextData);
            vmPath = vmPath + "-AddCustomerCreditCardView";
            // Get the card token record (if it exists yet) before loading/moving to the add edit credit card, using our saved data
            (sharedRepository as Shared.SharedRepository).State = State;
            // The card view always opens in edit mode, for the customer on the saved line item.
            contextData.CustomerCreditCardVM.IsEditCreditCard = true;
            contextData.CustomerCreditCardVM.MasterCustomerId = lineItem.MasterCustomerId;
            contextData.CustomerCreditCardVM.SubCustomerId = lineItem.SubCustomerId;
            contextData.CustomerCreditCardVM.CallerViewModelGuid = contextData.ViewModelGuid;
            // The returned card view links back to the line item through its view model guid.
            return sharedRepository.GetAddOrEditCustomerCreditCardVM(vmPath, persistState, contextData.CustomerCreditCardVM);
        }

        public Milerel.Web.Models.Shared.CustomerCreditCard.CustomerCreditCardVM SaveMbrOrderLineItemAndViewEditCard(
            string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.MBROrderEntryLineItem contextData)
        {
            Milerel.Web.Models.Generated.Order.LineItem lineItem = SaveOrderLineItemModel(vmPath, persistState, contextData);
            vmPath = vmPath + "-AddCustomerCreditCardView";
            // Get the card token record (if it exists yet) before loading/moving to the add edit credit card, using our saved data
            (sharedRepository as Shared.SharedRepository).State = State;
            contextData.CustomerCreditCardVM.IsEditCreditCard = true;
            contextData.CustomerCreditCardVM.MasterCustomerId = lineItem.MasterCustomerId;
            contextData.CustomerCreditCardVM.SubCustomerId = lineItem.SubCustomerId;
            contextData.CustomerCreditCardVM.CallerViewModelGuid = contextData.ViewModelGuid;
            return sharedRepository.GetAddOrEditCustomerCreditCardVM(vmPath, persistState, contextData.CustomerCreditCardVM);
        }
        #endregion
    }
}
