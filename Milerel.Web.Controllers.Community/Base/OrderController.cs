#region Using Directives

using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Web.Mvc;
using Milerel.Web.Common;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Community.Order;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.Order;
using Milerel.Web.Models.Shared.CustomerCreditCard;
using Milerel.Web.Models.Shared.CustomerEft;
using Milerel.Web.Repositories.Community;
using Milerel.Web.Repositories.Community.Interfaces;
using Milerel.Owin.Security.MixedAuth;
using Milerel.Owin.Security.MixedAuth.FilterAttributes;
using Milerel.API.Generated.OrderInfo;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.ValidationIssues;
using Utility = Milerel.Web.Models.Core.Utility;

#endregion

namespace Milerel.Web.Controllers.Community.Base
{
    /// <summary>
    /// Every route resolves under the "Order" prefix, and the MVC Authorize attribute turns away
    /// unauthenticated requests for all actions. Each action is virtual, so a subclass can replace
    /// any one step. The generated base controller supplies Repository and State; this class reads
    /// both and never assigns either.
    /// </summary>
    [RoutePrefix("Order"), System.Web.Mvc.Authorize]
    public class OrderController : Milerel.Web.Controllers.Generated.Base.OrderController
    {
        #region ApplicationSubCode

        /// <summary>
        /// Returns the sub-codes for one subsystem, type and code as JSON. Unlike most actions
        /// here, it creates its own community OrderRepository instead of using the inherited
        /// Repository. The three request fields go to the repository as a name-to-value dictionary.
        /// </summary>
        [Route("GetApplicationSubCodes")]
        public virtual JsonResult GetApplicationSubCodes(ApplicationSubCodeRequest appSubCodeRequest)
        {
            IOrderRepository repository = new OrderRepository();
            // The key strings are the only link between these request fields and the parameters
            // the repository reads, so renaming a key changes what the repository receives.
            var requestParameters = new Dictionary<string, object>
            {
                {"Subsystem", appSubCodeRequest.Subsystem},
                {"Type", appSubCodeRequest.Type},
                {"Code", appSubCodeRequest.Code}
            };

            LookUpTypeViewModelColl result = new LookUpTypeViewModelColl();
            result = repository.GetApplicationSubcodes(requestParameters);
            // Json is called without JsonRequestBehavior.AllowGet, so MVC answers only non-GET
            // requests to this route and throws for a GET.
            return Json(result);
        }


        /// <summary>
        /// The same kind of lookup one level up. Only Subsystem and Type are sent, with no Code,
        /// and the generated base OrderRepository's GetCodeList fills the Collection of a fresh
        /// LookUpTypeViewModelColl. Any other property of the result keeps its default value.
        /// </summary>
        [Route("GetApplicationCodes")]
        public virtual JsonResult GetApplicationCodes(ApplicationSubCodeRequest appSubCodeRequest)
        {
            var repository = new Milerel.Web.Repositories.Generated.Base.OrderRepository();
            var requestParameters = new Dictionary<string, object>
            {
                {"Subsystem", appSubCodeRequest.Subsystem},
                {"Type", appSubCodeRequest.Type}
            };

            LookUpTypeViewModelColl result = new LookUpTypeViewModelColl();

            result.Collection = repository.GetCodeList(requestParameters);
            return Json(result);
        }

        #endregion

        /// <summary>
        /// Passes the route's VmPath and the posted context straight to the repository and renders
        /// whatever it returns in the ProductWithChildCareCapacity partial.
        /// </summary>
        [Route("ProductWithChildCareCapacity/{VmPath}")]
        public virtual ActionResult GetProductWithChildCareCapacity(string VmPath, ProductWithChildCareCapacity contextData)
        {
            // The as-cast gives null if the inherited Repository is not the community
            // OrderRepository, and the call on the next line would then throw
            // NullReferenceException. Every action below that casts the same way carries the same
            // precondition.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var participants = repository.GetProductWithChildCareCapacity(VmPath, contextData);

            return PartialView("ProductWithChildCareCapacity", participants);
        }

        /// <summary>
        /// Loads participation details through the fixed path "Order.ChildCareOrdParticipation"
        /// with the flag false, whatever VmPath the route carries. ChildCareOrderAttendanceUpdate
        /// calls this method to go back to the details page after a save.
        /// </summary>
        [Route("ChildCareParticipationDetails/{VmPath}")]
        public virtual ActionResult GetChildCareParticipationInfo(string VmPath, ChildCareParticipationInfo contextData)
        {
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var participants = repository.GetChildCareParticipationInfo("Order.ChildCareOrdParticipation", contextData, false);
            return PartialView("ChildCareParticipationDetails", participants);
        }

        /// <summary>
        /// The edit counterpart of the details load. It calls the same repository method, but with
        /// the fixed path "Order.ChildCareParticipationDetailEdit" and the flag true, and renders
        /// the edit partial. ChildCareParticipationUpdateInfo comes back to this view when a save
        /// has issues.
        /// </summary>
        [Route("ChildCareParticipationDetailEdit")]
        public virtual ActionResult ChildCareParticipationDetailEdit(ChildCareParticipationInfo contextData)
        {
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var participants = repository.GetChildCareParticipationInfo("Order.ChildCareParticipationDetailEdit",
                contextData,
                true);
            return PartialView("ChildCareParticipationDetailEdit", participants);
        }

        /// <summary>
        /// Saves the posted participation, then chooses one of four results: an empty result, the
        /// next Order Prep billing edit, the details view, or the edit view again.
        /// </summary>
        [Route("ChildCareParticipationUpdateInfo/{context}"), HttpPost]
        public virtual ActionResult ChildCareParticipationUpdateInfo(string vmpath, ChildCareParticipationInfo contextData)
        {
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var participants = repository.ChildCareParticipationUpdateInfo(vmpath, contextData);

            // The Order Prep branch applies only when the save produced no issues. With issues the
            // request falls through, and because IsOrderPrepWorkFlow is true it ends at the edit
            // view, which shows the model and its issues.
            if (contextData.IsOrderPrepWorkFlow && participants.Issues.Count == 0)
            {
                // Either an empty SelectOrderPrepLines or the SaveAndClose operation ends the
                // request with an empty response. The comparison ignores case, so "saveandclose"
                // also matches, and a null operation simply does not match.
                if (string.IsNullOrEmpty(contextData.SelectOrderPrepLines) ||
                    string.Equals(contextData.OrderPrepOperation, "SaveAndClose", System.StringComparison.OrdinalIgnoreCase))
                {
                    return new EmptyResult();
                }
                // SaveAndContinue renders the edit partial with the model from
                // OrderPrepGetChildcareBilling instead of the saved one. Any other operation
                // value, including an empty one, falls through to the checks below.
                if (string.Equals(contextData.OrderPrepOperation, "SaveAndContinue", System.StringComparison.OrdinalIgnoreCase))
                {
                    return PartialView("ChildCareParticipationDetailEdit", repository.OrderPrepGetChildcareBilling(vmpath, contextData));
                }
            }

            // Outside Order Prep, the repository's MoveToDetailPage flag sends the user to the
            // details view. Inside Order Prep, or when the flag is false, the edit partial is
            // rendered again with the saved model.
            if (participants.MoveToDetailPage && !contextData.IsOrderPrepWorkFlow)
            {
                return PartialView("ChildCareParticipationDetails", participants);
            }
            else
            {
                return PartialView("ChildCareParticipationDetailEdit", participants);
            }
        }

        /// <summary>
        /// Loads attendance through the fixed path "Order.ChildCareOrderAttendanceEdit";
        /// ChildCareOrderAttendanceUpdate saves through the same path.
        /// </summary>
        [Route("ChildCareOrderAttendanceEdit")]
        public virtual ActionResult ChildCareOrderAttendanceEdit(ChildCareOrderAttendance contextData)
        {
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var participants = repository.GetChildCareOrderAttendance("Order.ChildCareOrderAttendanceEdit",
                contextData);
            return PartialView("ChildCareOrderAttendanceEdit", participants);
        }

        /// <summary>
        /// Saves attendance under the same fixed path as the edit load. When the repository sets
        /// MoveToDetailPage, this action returns the participation details instead of the edit
        /// view.
        /// </summary>
        [Route("ChildCareOrderAttendanceUpdate/{context}"), HttpPost]
        public virtual ActionResult ChildCareOrderAttendanceUpdate(string vmpath, ChildCareOrderAttendance contextData)
        {
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var participants = repository.UpdateChildCareOrderAttendance("Order.ChildCareOrderAttendanceEdit", contextData);

            if (participants.MoveToDetailPage)
            {
                // The details request is rebuilt from the saved result's OrderNumber and
                // OrderLineNumber only. No other field of the posted attendance form reaches the
                // details load.
                var frmData = new ChildCareParticipationInfo();
                frmData.OrderNo = participants.OrderNumber;
                frmData.OrderLineNo = participants.OrderLineNumber;
                return GetChildCareParticipationInfo(vmpath, frmData);
            }
            else
            {
                return PartialView("ChildCareOrderAttendanceEdit", participants);
            }
        }

        #region Gaurdian

        /// <summary>
        /// Renders the shared membership list for one order line. UpdateCustomerSharedMembership,
        /// SaveMemberAssociatesInfo, SaveOrderAndOpenSharedMembership and
        /// SaveOrderPrepAndOpenSharedMembership also call this method after their saves, most of
        /// them with a null vmpath, which reaches the repository unchanged.
        /// </summary>
        [Route("CustomerSharedMembership/{context}"), HttpPost]
        public virtual ActionResult CustomerSharedMembership(string vmpath, CustomerSharedMemberInfosVM contextData)
        {
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            CustomerSharedMemberInfosVM customerSharedMemberVm = repository.GetCustomerSharedMemberVM(vmpath, contextData);
            return PartialView("CustomerSharedMembership", customerSharedMemberVm);
        }

        /// <summary>
        /// Quick view of the same shared membership data, rendered with its own partial and its own
        /// view model type.
        /// </summary>
        [Route("QuickViewCustomerSharedMembership/{context}"), HttpPost]
        public virtual ActionResult QuickViewCustomerSharedMembership(string vmpath,
            CustomerSharedMemberQuickViewVM contextData)
        {
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            CustomerSharedMemberQuickViewVM customerSharedMemberVm =
                repository.CustomerSharedMembershipQuickView(vmpath, contextData);
            return PartialView("QuickViewCustomerSharedMembership", customerSharedMemberVm);
        }

        /// <summary>
        /// Deletes through the repository, which returns the refreshed list model. The result is
        /// rendered with the same CustomerSharedMembership partial the list action uses, so the
        /// list redraws without a second request.
        /// </summary>
        [Route("CustomerSharedMembershipDelete/{context}"), HttpPost]
        public virtual ActionResult CustomerSharedMembershipDelete(string vmpath, CustomerSharedMemberDeleteRequestVM contextData)
        {
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            CustomerSharedMemberInfosVM customerSharedMemberVm = repository.CustomerSharedMembershipDelete(vmpath, contextData);
            return PartialView("CustomerSharedMembership", customerSharedMemberVm);
        }

        /// <summary>
        /// Opens the edit form for one shared membership through CustomerSharedMembershipEdit, the
        /// same repository call that UpdateCustomerSharedMembership makes.
        /// </summary>
        [Route("EditCustomerSharedMembership/{context}"), HttpPost]
        public virtual ActionResult EditCustomerSharedMembership(string vmpath, OrderMembershipAssociateVM contextData)
        {
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            OrderMembershipAssociateVM customerSharedMemberVm = repository.CustomerSharedMembershipEdit(vmpath, contextData);

            return PartialView("EditCustomerSharedMembership", customerSharedMemberVm);
        }

        /// <summary>
        /// Calls the same repository method as the edit action, then branches on the returned
        /// Issues: any issue re-renders the edit form, and none returns to the membership list.
        /// </summary>
        [Route("UpdateCustomerSharedMembership/{context}"), HttpPost]
        public virtual ActionResult UpdateCustomerSharedMembership(string vmpath, OrderMembershipAssociateVM contextData)
        {
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            OrderMembershipAssociateVM customerSharedMemberVm = repository.CustomerSharedMembershipEdit(vmpath, contextData);

            if (customerSharedMemberVm.Issues.Count > 0)
            {
                return PartialView("EditCustomerSharedMembership", customerSharedMemberVm);
            }
            else
            {
                // The list is rebuilt from only the posted order number, line number and caller
                // guid, and is loaded with a null vmpath.
                var frmData = new CustomerSharedMemberInfosVM();
                frmData.OrderNumber = contextData.OrderNumber;
                frmData.OrderLineNumber = contextData.OrderLineNumber;
                frmData.CallerViewModelGuid = contextData.CallerViewModelGuid;
                return CustomerSharedMembership(null, frmData);
            }
        }

        /// <summary>
        /// Renders the linked member associates list. When the caller is the Make Me Member
        /// workflow, the order number is first taken from the session model, because a new line
        /// posted from that workflow may not carry it yet.
        /// </summary>
        [Route("AddLinkedMemberAssociates/{vmPath}")]
        public virtual ActionResult AddLinkedMemberAssociates(string vmPath, LinkedNonLinkedMemberAssociatesViewModel AssociatesContextData)
        {
            IOrderRepository repository = Repository as IOrderRepository;

            // The CallerType comparison is ordinal and case-sensitive, so only the exact string
            // "MakeMember" takes this branch.
            if (AssociatesContextData.CallerType == "MakeMember")
            {
                // The session key joins the repository's SessionKey and the shared guid with a
                // dot; for a key K and guid G it is "K.G". Every Make Me Member action in this
                // class builds the key the same way, and that is how they share one stored model.
                var sessionKey = repository.SessionKey + "." + AssociatesContextData.SharedViewModelGuid;
                var contextDataForMakeMemberWorkflow = State.Session.Get<MakeMeMemberVM>(sessionKey);

                if (contextDataForMakeMemberWorkflow != null)
                {
                    AssociatesContextData.OrderNumber = contextDataForMakeMemberWorkflow.OrderNumber;
                    AssociatesContextData.OrderLineNumber = 1;
                }
            }

            var viewModel = new LinkedNonLinkedMemberAssociatesViewModel
            {
                MasterCustomerId = AssociatesContextData.MasterCustomerId,
                SubCustomerId = AssociatesContextData.SubCustomerId,
                OrderNumber = AssociatesContextData.OrderNumber,
                OrderLineNumber = AssociatesContextData.OrderLineNumber,
                IsNonLinkedCustomer = false,
                SharedViewModelGuid = AssociatesContextData.SharedViewModelGuid,
                CalledFromOrderEntry = AssociatesContextData.CalledFromOrderEntry,
            };

            // An empty vmPath becomes "MemberAssociatesViewModel"; otherwise hyphens become dots,
            // so "CRM360-MakeMeMember" becomes "CRM360.MakeMeMember". The posted model, with any
            // order fields filled from session, is what the repository receives, and its result is
            // what is rendered.
            viewModel = repository.GetLinkedMemberAssociatesList(string.IsNullOrEmpty(vmPath) ? "MemberAssociatesViewModel" : vmPath.Replace("-", "."), AssociatesContextData);
            ActionResult result = null;
            result = PartialView("LinkedMemberAssociatesList", viewModel);
            return result;
        }

        /// <summary>
        /// Renders the non-linked associates form. An empty vmPath reaches the repository as
        /// string.Empty, not as a default name as in the linked list.
        /// </summary>
        [Route("AddNonLinkedMemberAssociates/{vmPath}")]
        public virtual ActionResult AddNonLinkedMemberAssociates(string vmPath, LinkedNonLinkedMemberAssociatesViewModel AssociatesContextData)
        {
            IOrderRepository repository = Repository as IOrderRepository;
            string viewModelPath = !string.IsNullOrEmpty(vmPath) ? vmPath.Replace("-", ".") : string.Empty;
            BaseSharedViewModel viewModel = repository.GetNonLinkedMemberAssociatesList(viewModelPath, AssociatesContextData);
            ActionResult result = null;
            result = PartialView("NonLinkedMemberAssociates", viewModel);
            return result;
        }

        /// <summary>
        /// Saves the linked or non-linked associates and chooses the next screen: the form again
        /// when there are errors, the associates list again inside Make Me Member, or the order
        /// line's shared membership list otherwise.
        /// </summary>
        [Route("SaveMemberAssociatesInfo/{context}"), HttpPost]
        public virtual ActionResult SaveMemberAssociatesInfo(string vmpath, LinkedNonLinkedMemberAssociatesViewModel contextData)
        {
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var viewModel = repository.SaveMemberAssociatesInfo(vmpath, contextData);

            // Only ErrorIssues count here; other issue kinds on the returned model do not stop the
            // success branch.
            if (viewModel.ErrorIssues.Any())
            {
                var issuesVmPath = vmpath;
                // When neither CallerType nor vmpath is given, the re-rendered form posts back
                // under "Order.CustomerSharedMembership"; otherwise it keeps the incoming vmpath,
                // which may still contain hyphens.
                if (string.IsNullOrEmpty(contextData.CallerType) && string.IsNullOrEmpty(vmpath))
                    issuesVmPath = "Order.CustomerSharedMembership";
                // IsNonLinkedCustomer is nullable, so both null and false take the linked branch
                // below.
                if (contextData.IsNonLinkedCustomer == true)
                {
                    viewModel.VmPath = issuesVmPath;
                    return PartialView("NonLinkedMemberAssociates", viewModel);
                }
                else
                {
                    var nonLinkedViewModel = new LinkedNonLinkedMemberAssociatesViewModel
                    {
                        MasterCustomerId = contextData.MasterCustomerId,
                        SubCustomerId = contextData.SubCustomerId,
                        OrderNumber = contextData.OrderNumber,
                        OrderLineNumber = contextData.OrderLineNumber,
                        IsNonLinkedCustomer = false,
                        SharedViewModelGuid = contextData.SharedViewModelGuid
                    };

                    // The linked list is reloaded from the posted contextData so the user sees the
                    // rows they submitted. Its VmPath is then set so the view posts back under the
                    // chosen issues path.
                    nonLinkedViewModel = repository.GetLinkedMemberAssociatesList(string.IsNullOrEmpty(vmpath) ? "MemberAssociatesViewModel" : vmpath.Replace("-", "."), contextData);
                    nonLinkedViewModel.VmPath = issuesVmPath;
                    return PartialView("LinkedMemberAssociatesList", nonLinkedViewModel);
                }
            }
            else
            {
                if (contextData.CallerType == "MakeMember")
                {
                    var memberAssociatesViewModel = new LinkedNonLinkedMemberAssociatesViewModel
                    {
                        MasterCustomerId = viewModel.MasterCustomerId,
                        SubCustomerId = viewModel.SubCustomerId,
                        OrderNumber = viewModel.OrderNumber,
                        OrderLineNumber = 1,
                        IsNonLinkedCustomer = viewModel.IsNonLinkedCustomer,
                        CallerType = "MakeMember",
                        SharedViewModelGuid = viewModel.SharedViewModelGuid,
                        OrderDate = viewModel.OrderDate,
                        OrderDateString = viewModel.OrderDateString
                    };

                    // IsNonLinkedCustomer.Value throws InvalidOperationException if the saved
                    // model leaves it null, so this path needs the repository to set it.
                    if (viewModel.IsNonLinkedCustomer.Value)
                    {
                        memberAssociatesViewModel = repository.GetNonLinkedMemberAssociatesList(string.IsNullOrEmpty(vmpath) ? "MemberAssociatesViewModel" : vmpath.Replace("-", "."), memberAssociatesViewModel);
                    }
                    else
                    {
                        memberAssociatesViewModel = repository.GetLinkedMemberAssociatesList(string.IsNullOrEmpty(vmpath) ? "MemberAssociatesViewModel" : vmpath.Replace("-", "."), memberAssociatesViewModel);
                    }

                    // CallerType is set again after the repository call, so it stays "MakeMember"
                    // whatever the repository put on the model it returned.
                    memberAssociatesViewModel.CallerType = "MakeMember";
                    ActionResult result = null;

                    // The view is chosen from the same flag as the repository call above, so the
                    // non-linked model always goes to the non-linked partial and the linked model
                    // to the list.
                    result = PartialView(viewModel.IsNonLinkedCustomer.Value ? "NonLinkedMemberAssociates" : "LinkedMemberAssociatesList", memberAssociatesViewModel);

                    return result;
                }
                else
                {
                    // Outside Make Me Member, a successful save returns to the shared membership
                    // list of the order line.
                    var customerSharedMemberInfosViewModel = new CustomerSharedMemberInfosVM();
                    // For linked associates, the order, line and ship-to customer come from the
                    // first MemberAssociateItems entry, so the posted list must hold at least one
                    // item, or the index throws. Non-linked saves use the top-level fields
                    // instead.
                    customerSharedMemberInfosViewModel.OrderNumber = viewModel.IsNonLinkedCustomer == true ? contextData.OrderNumber : contextData.MemberAssociateItems[0].OrderNumber;
                    customerSharedMemberInfosViewModel.OrderLineNumber = viewModel.IsNonLinkedCustomer == true ? contextData.OrderLineNumber : contextData.MemberAssociateItems[0].OrderLineNumber;
                    customerSharedMemberInfosViewModel.ShipMasterCustomerId = viewModel.IsNonLinkedCustomer == true ? contextData.MasterCustomerId : contextData.MemberAssociateItems[0].MasterCustomerId;
                    customerSharedMemberInfosViewModel.ShipSubCustomerId = viewModel.IsNonLinkedCustomer == true ? contextData.SubCustomerId : contextData.MemberAssociateItems[0].SubCustomerId;
                    customerSharedMemberInfosViewModel.CallerViewModelGuid = contextData.CallerViewModelGuid;
                    customerSharedMemberInfosViewModel.CalledFromOrderEntry = contextData.CalledFromOrderEntry;
                    customerSharedMemberInfosViewModel.OrderPrepWorkflow = contextData.OrderPrepWorkflow;
                    CustomerSharedMemberInfosVM input = customerSharedMemberInfosViewModel;
                    // The saved model's values only decide which source the fields come from; the
                    // list itself is loaded fresh from the repository.
                    CustomerSharedMemberInfosVM customerSharedMemberVm = repository.GetCustomerSharedMemberVM(vmpath, input);
                    return PartialView("CustomerSharedMembership", customerSharedMemberVm);
                }
            }

        }

        /// <summary>
        /// Called from MakeMeMember widget to save order & order related relationship details
        /// then load the Facility card widget to add/edit that related relatinship entry.
        /// </summary>
        /// <param name="vmPath"></param>
        /// <param name="contextData"></param>
        /// <returns></returns>
        [Route("SaveOrderAndOrderRelationshipFacilityCardList/{vmPath}")]
        public virtual ActionResult SaveOrderAndOrderRelationshipFacilityCardList(string vmPath,
                                                                                  OrderEntryModel contextData)
        {
            // Loads the order entry model and the facility card access for one line. Both
            // repository casts refer to the same object, seen through the generated interface for
            // GetOrderEntryModel and through the community class for the facility card call.
            var repository = Repository as Milerel.Web.Repositories.Generated.Interfaces.IOrderRepository;
            var orderViewModel = repository.GetOrderEntryModel(vmPath, contextData);

            var orderCustomerRepository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            
            //get the orderline for which we are calling for FacilityCard individuals.
            var orderLine = orderViewModel.LineItems.Where(x => x.LineNumber == contextData.SelectedOrderLineNum).FirstOrDefault();

            // The line is matched on LineNumber == SelectedOrderLineNum. If no line matches,
            // orderLine is null and reading its ship-to ids throws, so the posted line number must
            // exist on the order. The date is passed as ToShortDateString text, which depends on
            // the current culture.
            var viewModel = orderCustomerRepository.GetFaciltyCardAccessInfo(contextData, orderLine.ShipToMasterCustomerId,
                                                    orderLine.ShipToSubCustomerId,
                                                    orderViewModel.OrderNumber,
                                                    orderViewModel.OrderDate.ToShortDateString(), contextData.SharedViewModelGuid);

            // The caller guid is set to the posting view's own guid, so the card list knows which
            // view opened it.
            viewModel.CallerViewModelGuid = contextData.ViewModelGuid;

            return PartialView("OrderRelationshipFacilityCardList", viewModel);
        }

        /// <summary>
        /// Called from Facility Card widget to save that added/edit related entry and get the refreshed FacilityCard Widget
        /// </summary>
        /// <param name="vmPath"></param>
        /// <param name="contextData"></param>
        /// <returns></returns>
        [Route("SaveFacilityCardInfoAndGetRefreshedList/{vmPath}")]
        public virtual ActionResult SaveFacilityCardInfoAndGetRefreshedList(string vmPath, OrderRelationshipFacilityCardViewModelList contextData)
        {
            // Saves the added or edited card entry and gets the refreshed list in the same
            // repository call.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            OrderRelationshipFacilityCardViewModelList returnResult = repository.SaveOrderRelationshipFacilityCardView(contextData);
            // Customer ids and the caller guid are copied back from the posted list, so the
            // refreshed view keeps them whatever the save returned.
            returnResult.MasterCustomerId = contextData.MasterCustomerId;
            returnResult.SubCustomerId = contextData.SubCustomerId;
            returnResult.CallerViewModelGuid = contextData.CallerViewModelGuid;

            return PartialView("OrderRelationshipFacilityCardList", returnResult);
        }


        [Route("NonLinkedAssociatesFormAndRedirect/{VmPath}"), HttpPost]
        public virtual ActionResult NonLinkedAssociatesFormAndRedirect(string VmPath, LinkedNonLinkedMemberAssociatesViewModel contextData)
        {
            // Opens the generic lookup chooser for picking a non-linked associate.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            // With no route path, the full Make Me Member chooser path is used in its hyphenated
            // form, exactly as it would arrive in a route.
            if (string.IsNullOrEmpty(VmPath))
                VmPath = "CRM360-MakeMeMember-NonLinkedMemberAssociates-NonLinkedAssociatesFormAndRedirect";
            var viewModel = repository.GetNonLinkedAssociatesView(VmPath, contextData);
            // The lookup control is handed the shared workflow guid as its caller guid, so its
            // result is tied to the same session entry as the rest of Make Me Member.
            viewModel.GenericLookUpViewModel.CallerViewModelGuid = contextData.SharedViewModelGuid;
            return PartialView("Chooser/GenericLookUpControl", viewModel.GenericLookUpViewModel);
        }

        [Route("EditNonLinkedAssociatesView/{VmPath}"), HttpPost]
        public virtual ActionResult EditNonLinkedAssociatesView(string VmPath, LinkedNonLinkedMemberAssociatesViewModel contextData)
        {
            // Renders the non-linked associates form. Inside Make Me Member it can first save the
            // posted associates and fill the order fields from session.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            if (string.IsNullOrEmpty(VmPath))
                VmPath = "CRM360-MakeMeMember-NonLinkedMemberAssociates";

            // Only the exact caller "MakeMember" saves first and reads the session; other callers
            // go straight to the view load.
            if (contextData.CallerType == "MakeMember")
            {
                if (contextData.SaveData)
                {
                    // The helper returns null when the save has no ErrorIssues, and otherwise
                    // returns the error view, which ends this request.
                    var actionResultForValidation = SaveMemberAssociatesInfoAndReturnSuccessResult(VmPath, contextData);

                    if (actionResultForValidation != null)
                        return actionResultForValidation;
                }
                // Reads the same session entry that SaveOrderAndAddLinkedMemberAssociates stores.
                // If it is missing, the posted order number and line are kept.
                var sessionKey = repository.SessionKey + "." + contextData.SharedViewModelGuid;

                var contextDataForMakeMemberWorkflow = State.Session.Get<MakeMeMemberVM>(sessionKey);
                if (contextDataForMakeMemberWorkflow != null)
                {
                    contextData.OrderNumber = contextDataForMakeMemberWorkflow.OrderNumber;
                    contextData.OrderLineNumber = 1;
                }
                // Copies the order date from session onto the model, so the view load below sees
                // the workflow's order date.
                repository.SetOrderDateToVMFromSession(contextData);
            }

            var viewModel = repository.GetNonLinkedAssociatesView(VmPath, contextData);
            viewModel.SharedViewModelGuid = contextData.SharedViewModelGuid;
            return PartialView("NonLinkedMemberAssociates", viewModel);
        }

        #endregion

        #region Grade and additional information

        /// <summary>
        /// Get the grade and additional informaton by firing EventName configured in page definition.
        /// </summary>
        /// <param name="vmpath">View model path</param>
        /// <param name="contextData">calling view model data.</param>
        /// <returns>Grades and questionarre</returns>
        [Route("GradeAdditionalInfo/{context}"), HttpPost]
        public virtual ActionResult GradeAdditionalInfo(string vmpath, PreferencesVM contextData)
        {
            // Loads the grade and additional information for the posted preferences through
            // vmpath.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var preferencesVM = repository.GradeAdditionalInfo(vmpath, contextData);
            return PartialView("GradeAdditionalInfo", preferencesVM);
        }

        /// <summary>
        /// Get the view with question text & edit controller
        /// </summary>
        /// <param name="vmpath"> View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns></returns>
        [Route("QuestionInfo/{context}"), HttpPost]
        public virtual ActionResult QuestionInfo(string vmpath, PreferencesVM contextData)
        {
            // Loads one question with its edit control.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var questionVM = repository.GetQuestionData(vmpath, contextData);
            return PartialView("QuestionInfo", questionVM);
        }

        /// <summary>
        /// Return the view with all questionarre and there answers 
        /// </summary>
        /// <param name="vmpath">View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns></returns>
        [Route("AllQuestionAnswerInfo/{context}"), HttpPost]
        public virtual ActionResult AllQuestionAnswerInfo(string vmpath, PreferencesVM contextData)
        {
            // Loads every question with its current answer, rendered in AnswerAllQuestionInfo.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var allquestionAnswerVM = repository.GetAllQuestionAnswerInfo(vmpath, contextData);
            return PartialView("AnswerAllQuestionInfo", allquestionAnswerVM);
        }

        /// <summary>
        /// Save the all answers and going to next view using next queation trigger point.
        /// </summary>
        /// <param name="vmpath">View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns></returns>
        public virtual ActionResult SaveAllAnswerInfo(string vmpath, PreferencesVM contextData)
        {
            // Saves every answer, then either ends the Order Prep question sequence, loads the
            // next Order Prep questionnaire, or shows the refreshed grade page.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;

            var questionAnswerVM = repository.SaveAllAnswerInfo(vmpath, contextData);

            #region Order prep code:

            // The Order Prep checks run even when the save returned issues; the returned
            // questionAnswerVM is used only on the non-Order Prep path below.
            if (contextData.IsOrderPrepWorkFlow)
            {
                // The sequence ends when no lines are selected, on SaveAndClose, or when the comma
                // count of SelectOrderPrepLines equals CurrentQuesPageIndex. For "3,5,7" there are
                // two commas, so page index 2 ends it. The empty check comes first, so Count never
                // runs on a null string.
                if (string.IsNullOrEmpty(contextData.SelectOrderPrepLines) ||
                    string.Equals(contextData.OrderPrepOperation, "SaveAndClose",
                        System.StringComparison.OrdinalIgnoreCase) ||
                    contextData.SelectOrderPrepLines.Count(x => x == ',') ==
                        contextData.CurrentQuesPageIndex)
                {
                    return new EmptyResult();
                }
                // SaveAndContinue loads the next questionnaire into the grade view; any other
                // operation falls through to the ordinary grade reload.
                if (string.Equals(contextData.OrderPrepOperation, "SaveAndContinue", System.StringComparison.OrdinalIgnoreCase))
                {
                    return PartialView("GradeAdditionalInfo", repository.OrderPrepGetQuestionare(vmpath, contextData));
                }
            }

            #endregion

            // The grade page is rebuilt from the saved model rather than the posted one, so the
            // view shows what the repository kept.
            var preferencesVM = repository.GradeAdditionalInfo(vmpath, questionAnswerVM);
            return PartialView("GradeAdditionalInfo", preferencesVM);
        }

        /// <summary>
        /// Get the school/emplyer data.
        /// </summary>
        /// <param name="VmPath">View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns></returns>
        [Route("EditSchoolEmployerView/{VmPath}"), HttpPost]
        public virtual ActionResult EditSchoolEmployerView(string VmPath, PreferencesVM contextData)
        {
            // GetSchoolEmployerView also backs SchoolEmployerFormAndRedirect; this action renders
            // the full answer view from its result.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var viewModel = repository.GetSchoolEmployerView(VmPath, contextData);
            return PartialView("AnswerAllQuestionInfo", viewModel);
        }

        /// <summary>
        ///  Open the generic lookup chooser and set the return veiw as calling code, So chooser is a modal popup window.
        /// </summary>
        /// <param name="VmPath">View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns></returns>
        [Route("SchoolEmployerFormAndRedirect/{VmPath}"), HttpPost]
        public virtual ActionResult SchoolEmployerFormAndRedirect(string VmPath, PreferencesVM contextData)
        {
            // Same repository call as EditSchoolEmployerView, but only the nested
            // GenericLookUpViewModel is rendered, as the chooser control.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var viewModel = repository.GetSchoolEmployerView(VmPath, contextData);
            return PartialView("Chooser/GenericLookUpControl", viewModel.GenericLookUpViewModel);
        }

        /// <summary>
        /// Edit the grade preferneces page.
        /// </summary>
        /// <param name="vmpath">View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns></returns>
        [Route("EditGradePreferences/{context}"), HttpPost]
        public virtual ActionResult EditGradePreferences(string vmpath, PreferencesVM contextData)
        {
            // Loads the grade preferences for editing through GradeAdditionalInfoGetEditData.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var prefernceVM = repository.GradeAdditionalInfoGetEditData(vmpath, contextData);
            return PartialView("EditGradePreferences", prefernceVM);
        }

        /// <summary>
        /// Update the grade page with edited data and come back to grade page with updated data.
        /// </summary>
        /// <param name="vmpath"></param>
        /// <param name="contextData"></param>
        /// <returns></returns>
        [Route("GradeAdditionalInfoUpdate/{context}"), HttpPost]
        public virtual ActionResult GradeAdditionalInfoUpdate(string vmpath, PreferencesVM contextData)
        {
            // Saves the edited grade data, and the repository returns the model shown on the grade
            // page, so one round trip both saves and refreshes.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var preferenceUpdateGradeVM = repository.GradeAdditionalInfoUpdate(vmpath, contextData);
            return PartialView("GradeAdditionalInfo", preferenceUpdateGradeVM);
        }

        #endregion

        #region Split Bill CoPayor

        /// <summary>
        /// Open the add/edit codayor view.
        /// </summary>
        /// <param name="vmpath">View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns></returns>
        [Route("SplitBillAddEditCoPayor/{context}"), HttpPost]
        public virtual ActionResult SplitBillAddEditCoPayor(string vmpath, SplitBillCoPayorVM contextData)
        {
            // Loads the add or edit co-payor form.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var copayorAddEditVM = repository.GetSplitBillCoPayor(vmpath, contextData);
            return PartialView("SplitBillCoPayor", copayorAddEditVM);
        }

        /// <summary>
        /// Open the gerneric lookup chooser to select the customer.
        /// </summary>
        /// <param name="VmPath">View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns></returns>
        [Route("SplitBillAddEditCoPayorAndRedirect/{VmPath}"), HttpPost]
        public virtual ActionResult SplitBillAddEditCoPayorAndRedirect(string VmPath, SplitBillCoPayorVM contextData)
        {
            // Same repository call as SplitBillAddEditCoPayor, but only the nested
            // GenericLookUpViewModel is rendered, as the customer chooser.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var copayorGenericLookupVM = repository.GetSplitBillCoPayor(VmPath, contextData);
            return PartialView("Chooser/GenericLookUpControl", copayorGenericLookupVM.GenericLookUpViewModel);
        }

        /// <summary>
        /// Add/edit  co payor and forward to copayor list page (OrderLineSplitBilling or OrderSplitBilling).
        /// </summary>
        /// <param name="vmpath"></param>
        /// <param name="contextData"></param>
        /// <returns></returns>
        [Route("UpdateSplitBillCoPayor/{context}"), HttpPost]
        public virtual ActionResult UpdateSplitBillCoPayor(string vmpath, SplitBillCoPayorVM contextData)
        {
            // Saves the co-payor. On issues it re-renders the form; on success it returns the
            // order line's split billing list.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            SplitBillCoPayorVM copayorAddEditVM = repository.UpdateSplitBillCoPayor(vmpath, contextData);
            

            if (copayorAddEditVM.Issues.Count > 0)
            {
                return PartialView("SplitBillCoPayor", copayorAddEditVM);
            }
            else
            {
                // The list request carries the saved order number as text padded to ten characters
                // with leading zeros, so order 12345 becomes "0000012345". A number that is
                // already ten digits or longer is left unchanged.
                var frmData = new SplitBillingOrderLineInformationVM();
                // The order number is turned into its ten characters for the split billing view model.
                frmData.OrderNumber = copayorAddEditVM.OrderNo.ToString().PadLeft(10, '0');
                // The line number and both guids are copied unchanged. The list is then loaded
                // with a null path, which LoadSplitBillingOrderLineInfo turns into its default.
                frmData.OrderLineNumber = copayorAddEditVM.OrderLineNo;
                frmData.ViewModelGuid = contextData.ViewModelGuid;
                frmData.CallerViewModelGuid = contextData.CallerViewModelGuid;

                //will get executed after saving co payor data.
                return LoadSplitBillingOrderLineInfo(null, frmData);
            }
        }

        /// <summary>
        /// Load the split billing information, from order and line object.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns></returns>
        [Route("LoadSplitBillingOrderLineInfo/{VmPath}"), HttpPost]
        public virtual ActionResult LoadSplitBillingOrderLineInfo(string vmPath, SplitBillingOrderLineInformationVM contextData)
        {
            // An empty path becomes "OnOrderLineSplitBillingView"; otherwise hyphens become dots.
            // The normalized path is stored on the model as well as passed, so the view posts back
            // under it.
            vmPath = string.IsNullOrEmpty(vmPath) ? "OnOrderLineSplitBillingView" : vmPath.Replace("-", ".");
            contextData.VmPath = vmPath;
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            SplitBillingOrderLineInformationVM splitBillsVM =
                repository.GetSplitBillingOrderLineInformation(vmPath, contextData);

            return PartialView("SplitBillingOrderLineInformation", splitBillsVM);
        }

        [Route("SaveOrderEntryAndLoadSplitBilling/{vmPath}")]
        public virtual ActionResult SaveOrderEntryAndLoadSplitBilling(string vmPath, OrderEntryModel contextData)
        {
            // Loads the order entry model, then the order-level split billing information for that
            // order.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            vmPath = string.IsNullOrEmpty(vmPath) ? "OnOrderSplitBillingView" : vmPath.Replace("-", ".");
            // The cast to the generated base OrderRepository makes this call use that class's
            // GetOrderEntryModel, since it is called through the base type.
            OrderEntryModel orderEntryVM = ((Milerel.Web.Repositories.Generated.Base.OrderRepository)repository).GetOrderEntryModel(vmPath, contextData);

            var frmData = new SplitBillingOrderInformationVM();
            // CallerViewModelGuid and ViewModelGuid both take the posted ViewModelGuid. The order
            // number comes from the loaded order entry model, not from the posted form.
            frmData.CallerViewModelGuid = contextData.ViewModelGuid;
            frmData.OrderNumber = orderEntryVM.OrderNumber;
            frmData.ViewModelGuid = contextData.ViewModelGuid;
            frmData.VmPath = vmPath;

            SplitBillingOrderInformationVM orderInformationVM = repository.GetSplitBillingOrderInformation(vmPath, frmData);

            ActionResult result = null;
            result = PartialView("SplitBillingOrderInformation", orderInformationVM);
            return result;
        }

        /// <summary>
        /// Opens the add credit card form for a co-payor. It is guarded by the AuthorizedAction
        /// filter for "AddCreditCard" with view permission, like the other payment form loads
        /// below.
        /// </summary>
        [Route("SplitBillAddEditCoPayorCreditCard/{vmPath}")]
        [AuthorizedAction("AddCreditCard", PermissionType.View)]
        public virtual ActionResult SplitBillAddEditCoPayorCreditCard(string vmPath,
                                                                     SplitBillCoPayorVM contextData)
        {
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;

            var addCustomerCreditCardViewModel = repository.SplitBillAddEditCoPayorCreditCard(vmPath, true, contextData);
            return PartialView("AddCustomerCreditCard", addCustomerCreditCardViewModel);
        }

        [HttpPost]
        [Route("DeleteSplitBilling/{vmPath}")]
        public virtual ActionResult DeleteSplitBilling(string vmPath, SplitBillingOrderLineInformationVM contextData)
        {
            // An empty path becomes "onDelete". The same normalized path is then passed to
            // LoadSplitBillingOrderLineInfo, whose hyphen replace has nothing left to change, so
            // the reload runs under "onDelete" too.
            vmPath = string.IsNullOrEmpty(vmPath) ? "onDelete" : vmPath.Replace("-", ".");
            contextData.VmPath = vmPath;
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;

            // The delete result is not inspected; the list is always reloaded afterwards, and the
            // reload shows the state left by the delete.
            repository.DeleteSplitBilling(vmPath, contextData);
            return LoadSplitBillingOrderLineInfo(vmPath, contextData);
        }

        [Route("SaveOrderLinePayementScheduleAndLoadViewEditCreditCard/{vmPath}")]
        public virtual ActionResult SaveOrderLinePayementScheduleAndLoadViewEditCreditCard(string vmPath,
                                                                     OrderLinePayementScheduleVM contextData)
        {
            // Saves the payment schedule, then opens the credit card form in edit mode.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var viewModel = repository.SaveOrderLinePayementScheduleAndLoadViewEditCreditCard(vmPath, true, contextData);

            // Both edit flags are set after the repository returns, so the view opens in card edit
            // mode whatever the repository set.
            viewModel.IsEditMode = true;
            viewModel.IsEditCreditCard = true;

            return PartialView("AddCustomerCreditCard", viewModel);
        }

        [Route("SplitBillAddEditCoPayorAndEft/{vmPath}")]
        [AuthorizedAction("AddCreditCard", PermissionType.View)]
        public virtual ActionResult SplitBillAddEditCoPayorAndEft(string vmPath, SplitBillCoPayorVM contextData)
        {
            // Opens the EFT add or edit form for a co-payor.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            CustomerEftVM customerEftAddOrEditVm = repository.SplitBillAddEditCoPayorAndEft(vmPath, true, contextData);
            return PartialView("CustomerEFTAddOrEdit", customerEftAddOrEditVm);
        }

        [Route("SplitBillAddEditCoPayorEditCreditCard/{vmPath}")]
        [AuthorizedAction("AddCreditCard", PermissionType.View)]
        public virtual ActionResult SplitBillAddEditCoPayorEditCreditCard(string vmPath,
                                                                     SplitBillCoPayorVM contextData)
        {
            // Loads the co-payor's credit card and forces edit mode on it. Unlike the payment
            // schedule edit above, IsEditCreditCard is left as the repository set it.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;

            var customerCreditCardVM = repository.SplitBillAddEditCoPayorEditCreditCard(vmPath, true, contextData);
            customerCreditCardVM.IsEditMode = true;
            return PartialView("AddCustomerCreditCard", customerCreditCardVM);
        }

        [Route("SplitBillAddEditCoPayorAndLoadViewEditEft/{vmPath}")]
        [AuthorizedAction("AddCreditCard", PermissionType.View)]
        public virtual ActionResult SplitBillAddEditCoPayorAndLoadViewEditEft(string vmPath, SplitBillCoPayorVM contextData)
        {
            // Loads the co-payor's EFT details and forces edit mode on them.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            CustomerEftVM customerEftVM = repository.SplitBillAddEditCoPayorAndLoadViewEditEft(vmPath, true, contextData);
            customerEftVM.IsEditMode = true;
            return PartialView("CustomerEFTAddOrEdit", customerEftVM);
        }

        [Route("SaveOrderLinePayementScheduleAndLoadViewEditEft/{vmPath}")]
        public virtual ActionResult SaveOrderLinePayementScheduleAndLoadViewEditEft(string vmPath,
                                                                OrderLinePayementScheduleVM contextData)
        {
            // Saves the payment schedule, then opens the EFT form in edit mode.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var viewModel = repository.SaveOrderLinePayementScheduleAndLoadViewEditEft(vmPath, true, contextData);

            viewModel.IsEditMode = true;

            return PartialView("CustomerEFTAddOrEdit", viewModel);
        }

        [Route("SaveOrderLinePayementScheduleAndLoadAddEft/{vmPath}")]
        [AuthorizedAction("AddCreditCard", PermissionType.View)]
        public virtual ActionResult SaveOrderLinePayementScheduleAndLoadAddEft(string vmPath,
                                                                     OrderLinePayementScheduleVM contextData)
        {
            // Saves the payment schedule, then opens the EFT form for a new account, leaving edit
            // mode as the repository set it.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var viewModel = repository.SaveOrderLinePayementScheduleAndLoadAddEft(vmPath, true, contextData);

            return PartialView("CustomerEFTAddOrEdit", viewModel);
        }
        #endregion

        #region Make Me Member .

        /// <summary>
        /// Open the Make Me Member view.
        /// </summary>
        /// <param name="context"></param>
        /// <param name="contextData"></param>
        /// <returns></returns>
        [Route("MakeMeMember/{context}")]
        public virtual ActionResult MakeMeMember(string context, MakeMeMemberVM contextData)
        {
            // Opens the Make Me Member screen, filling in missing data from the session model of
            // the workflow and deciding whether this is a review of existing memberships.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;

            // On first entry the screen's own guid becomes the shared guid, and later actions use
            // that shared guid to find the session model.
            if (string.IsNullOrEmpty(contextData.SharedViewModelGuid))
            {
                contextData.SharedViewModelGuid = contextData.ViewModelGuid;
            }

            // An empty MasterCustomerId means the post did not carry the customer, so every value
            // of the stored session model is copied onto contextData.
            if (string.IsNullOrEmpty(contextData.MasterCustomerId))
            {
                var sessionKey = repository.SessionKey + "." + contextData.SharedViewModelGuid;
                var contextDataForMakeMemberWorkflow = State.Session.Get<MakeMeMemberVM>(sessionKey);

                if (contextDataForMakeMemberWorkflow != null)
                    Utility.CopyValues(contextDataForMakeMemberWorkflow, contextData);
            }
            // When the caller has not marked the request as a review, the repository's associate
            // membership check decides the review flag instead.
            bool isReviewMembershipWorkflow = contextData.IsReviewMembershipWorkflow;
            if (!isReviewMembershipWorkflow)
            {
                isReviewMembershipWorkflow = repository.GetAssociateMembershipCount(contextData);
            }
            // Must run after the session copy above, so the bill-to customer is assigned on the
            // completed model.
            repository.MakeMeMemberAssignBillToCustomer(contextData);

            // Only the listed fields reach the view. CallerType becomes "MakeMember" only when
            // none was posted and this is a review: an empty CallerType with a review gives
            // "MakeMember", and a posted "X" stays "X".
            return PartialView(new MakeMeMemberVM
            {
                VmPath = string.IsNullOrEmpty(context) ? "MakeMeMember" : context.Replace("-", "."),
                ViewModelGuid = contextData.ViewModelGuid,
                CallerType = string.IsNullOrEmpty(contextData.CallerType) && isReviewMembershipWorkflow ? "MakeMember" : contextData.CallerType,
                IsReviewMembershipWorkflow = isReviewMembershipWorkflow,
                OrderNumber = contextData.OrderNumber,
                OrderLineNumber = contextData.OrderLineNumber,
                SharedViewModelGuid = contextData.SharedViewModelGuid,
                BillToMasterCustomerId = contextData.BillToMasterCustomerId,
                BillToSubCustomerId = contextData.BillToSubCustomerId,
            });
        }

        /// <summary>
        /// Renders the customer information section of Make Me Member from the repository's model.
        /// </summary>
        [Route("MakeMeMemberCustomerInfoSection/{context}")]
        public virtual ActionResult MakeMeMemberCustomerInfoSection(string context, MakeMeMemberVM contextData)
        {
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            return PartialView(repository.GetMakeMeMemberCustomerInfoSectionViewModel(context, contextData));
        }

        /// <summary>
        /// Renders the auto-pay section of Make Me Member from the repository's model.
        /// </summary>
        [Route("MakeMeMemberAutoPaySection/{context}")]
        public virtual ActionResult MakeMeMemberAutoPaySection(string context, MakeMeMemberVM contextData)
        {
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            return PartialView(repository.GetMakeMeMemberAutoPaySectionViewModel(context, contextData));
        }

        /// <summary>
        /// Returns the product lookup for one branch and subsystem as JSON; like the other Json
        /// calls here, it is served only to non-GET requests.
        /// </summary>
        [Route("GetProductsByBranch")]
        public virtual JsonResult GetProductsByBranch(string branchCode, string subsystem)
        {
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;

            var result = new LookUpTypeViewModelColl();
            result = repository.GetProductsByBranchList(branchCode, subsystem);

            return Json(result);

        }

        /// <summary>
        /// Load the add credit card view.
        /// </summary>
        /// <returns>Add Credit card view.</returns>
        [Route("MakeMeMemberLoadAddCreditCardView/{vmPath}")]
        [AuthorizedAction("AddCreditCard", PermissionType.View)]
        public virtual ActionResult MakeMeMemberLoadAddCreditCardView(string vmPath,
                                                                        MakeMeMemberVM contextData)
        {
            // Loads the add credit card form for Make Me Member and copies the shared guid onto
            // it, so the card view stays tied to the same session model.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;

            var customerCreditCardVM = repository.MakeMeMemberLoadAddCreditCardView(vmPath, true, contextData);
            customerCreditCardVM.SharedViewModelGuid = contextData.SharedViewModelGuid;

            return PartialView("AddCustomerCreditCard", customerCreditCardVM);
        }

        /// <summary>
        /// Load the edit credit card view.
        /// </summary>
        /// <returns>Edit Credit card view.</returns>
        [Route("SaveMakeMeMemberAndLoadEditCreditCard/{vmPath}")]
        public virtual ActionResult SaveMakeMeMemberAndLoadEditCreditCard(string vmPath,
                                                                     MakeMeMemberVM contextData)
        {
            // Saves the Make Me Member data, then opens the credit card form in edit mode with the
            // shared guid copied on.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var customerCreditCardVM = repository.SaveMakeMeMemberAndLoadEditCreditCard(vmPath, true, contextData);
            customerCreditCardVM.IsEditMode = true;
            customerCreditCardVM.SharedViewModelGuid = contextData.SharedViewModelGuid;

            return PartialView("AddCustomerCreditCard", customerCreditCardVM);
        }

        /// <summary>
        /// Load the add EFT view.
        /// </summary>
        /// <returns>Add EFT view.</returns>
        [Route("MakeMeMemberLoadAddEftView/{vmPath}")]
        [AuthorizedAction("AddCreditCard", PermissionType.View)]
        public virtual ActionResult MakeMeMemberLoadAddEftView(string vmPath,
                                                                        MakeMeMemberVM contextData)
        {
            // Loads the add EFT form for Make Me Member with the shared guid copied on.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;

            var customerEftVM = repository.MakeMeMemberLoadAddEft(vmPath, true, contextData);
            customerEftVM.SharedViewModelGuid = contextData.SharedViewModelGuid;

            return PartialView("CustomerEFTAddOrEdit", customerEftVM);
        }

        /// <summary>
        /// Load the edit EFT view.
        /// </summary>
        /// <returns>Edit EFT view.</returns>
        [Route("SaveMakeMeMemberAndLoadEditEftView/{vmPath}")]
        public virtual ActionResult SaveMakeMeMemberAndLoadEditEftView(string vmPath,
                                                                     MakeMeMemberVM contextData)
        {
            // Saves the Make Me Member data, then opens the EFT form in edit mode with the shared
            // guid copied on.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var customerEftVM = repository.SaveMakeMeMemberAndLoadEditEftView(vmPath, true, contextData);
            customerEftVM.IsEditMode = true;
            customerEftVM.SharedViewModelGuid = contextData.SharedViewModelGuid;

            return PartialView("CustomerEFTAddOrEdit", customerEftVM);
        }

        /// <summary>
        /// Save the Order and call the Add linked member associates page.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns></returns>
        [Route("SaveOrderAndAddLinkedMemberAssociates/{vmPath}")]
        public virtual ActionResult SaveOrderAndAddLinkedMemberAssociates(string vmPath, MakeMeMemberVM contextData)
        {
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;

            //Put all into session- 
            var sessionKey = repository.SessionKey + "." + contextData.SharedViewModelGuid;
            // A missing session entry leaves the posted order number as it is and skips fetching a
            // new one.
            var contextDataForMakeMemberWorkflow = State.Session.Get<MakeMeMemberVM>(sessionKey);

            //Read Order Number form Make Me Member view model so that same order line will add to same order.
            bool saveOrder = false;
            if (contextDataForMakeMemberWorkflow != null)
            {
                // The stored order number always replaces the posted one, so every save in the
                // workflow adds to the same order. Only when no number has been stored yet does
                // the repository supply one.
                contextData.OrderNumber = contextDataForMakeMemberWorkflow.OrderNumber;
                if (string.IsNullOrWhiteSpace(contextData.OrderNumber))
                {
                    contextData.OrderNumber = repository.GerOrderNumberForMakeMeMemberWorkflow(contextData);
                }
            }

            // The model is stored before validation, so the values the user entered survive in
            // session even when the screen comes back with errors.
            State.Session.Set(sessionKey, contextData);
            contextData.VmPath = "MakeMeMember";
            //validate product id.
            if (contextData.CustomerSection.ProductId <= 0)
            {
                // CustomerSection must not be null, since its ProductId is read directly. A
                // product id of zero or less adds the only error this action raises itself.
                contextData.Issues.Add(new ErrorIssueViewModel
                {
                    Message = "Please Select Membership Product."
                });
            }

            // Any issue already on the posted model, and not only the product error, re-renders
            // the screen without creating the order.
            if (contextData.Issues.Count > 0)
                return PartialView("MakeMeMember", contextData);
            else
            {
                // A null result leaves the order number chosen above in place.
                OrderEntryModel orderVM = repository.MakeMeMemberInitOrderEntryVM(vmPath, contextData);

                if (orderVM != null)
                    contextData.OrderNumber = orderVM.OrderNumber;

                // The auto-pay value is split on hyphens and must not be null. With three or more
                // parts, the first and third go through as text and the second as a 64-bit number,
                // so "A-42-B" saves ("A", 42, "B"). A non-numeric second part throws
                // FormatException.
                if (contextData.AutoPaySection != null)
                {
                    string[] autPay = contextData.AutoPaySection.AutoPay.Split('-');

                    if (autPay.Length > 2)
                    {
                        repository.SaveAutoPayAndDraftInformation(contextData.OrderNumber, autPay[0], Convert.ToInt64(autPay[1]), autPay[2], contextData.AutoPaySection.MonthlyDraftDate, contextData.SharedViewModelGuid);
                        // saveOrder becomes true only when auto-pay or draft data was saved, and
                        // it is passed to SaveOrder in the take-payment branch below.
                        saveOrder = true;
                    }
                    else
                    {
                        var monthlyDraftDate = contextData.AutoPaySection.MonthlyDraftDate;

                        // With fewer than three parts, only a real draft date is saved, with empty
                        // text and 0 for the other values. DateTime.MinValue counts as no date.
                        if (contextData.AutoPaySection.MonthlyDraftDate != DateTime.MinValue)
                        {
                            repository.SaveAutoPayAndDraftInformation(contextData.OrderNumber, string.Empty, 0, string.Empty, contextData.AutoPaySection.MonthlyDraftDate, contextData.SharedViewModelGuid);
                            saveOrder = true;
                        }
                    }
                }
                // The model is stored again, now carrying the order number and the auto-pay
                // outcome, for the actions that follow in the workflow.
                State.Session.Set(sessionKey, contextData);

                if (contextData.IsTakePaymentWorkflow)
                {
                    orderVM = State.Session.Get<OrderEntryModel>(sessionKey + "_OrderVM");
                    // The take-payment save uses the API object stored in session under the
                    // "_APIObj" suffix; the screen's issues collect on contextData.
                    if (!repository.SaveOrder(contextData, State.Session.Get<OrderMasters>(sessionKey + "_APIObj"),
                        new List<string>(),
                        saveOrder))
                    {
                        // Errors, or no question issues at all, send the user back to the screen
                        // when any issue exists. Only question issues without errors reach the
                        // ResponsesContainer below, where they can be answered.
                        if (contextData.ErrorIssues.Any() || !contextData.QuestionIssues.Any())
                        {
                            if (contextData.Issues.Count > 0)
                                return PartialView("MakeMeMember", contextData);
                        }

                        var responsesContainerViewModel = new ResponsesContainerViewModel();
                        // For vmPath "CRM360-MakeMeMember" the container path is
                        // "CRM360.MakeMeMember.ResponsesContainer", with events ending in
                        // ".CreateOrder" and ".MakeMeMemberLoad". vmPath must not be null here,
                        // because Replace is called on it.
                        responsesContainerViewModel.VmPath = vmPath.Replace("-", ".") + ".ResponsesContainer";
                        responsesContainerViewModel.Issues = contextData.Issues;
                        responsesContainerViewModel.SaveEventName = responsesContainerViewModel.VmPath + ".CreateOrder";
                        responsesContainerViewModel.CancelEventName = responsesContainerViewModel.VmPath + ".MakeMeMemberLoad";
                        responsesContainerViewModel.BusinessViewModelGuid = contextData.SharedViewModelGuid;
                        responsesContainerViewModel.ViewModelGuid = contextData.ViewModelGuid;
                        responsesContainerViewModel.Issues = contextData.Issues;

                        return PartialView("ValidationIssues/ResponsesContainer", responsesContainerViewModel);
                    }
                    else
                        return Json(contextData);
                }
                else
                {
                    // Without take payment, the order must pass the repository's validity check
                    // before the associates list opens; otherwise the screen is rendered again.
                    if (!repository.IsMakeMeMemberOrderValid(contextData))
                        return PartialView("MakeMeMember", contextData);

                    var viewModel = new LinkedNonLinkedMemberAssociatesViewModel
                    {
                        MasterCustomerId = contextData.MasterCustomerId,
                        SubCustomerId = contextData.SubCustomerId,
                        OrderNumber = contextData.OrderNumber,
                        OrderLineNumber = 1,
                        IsNonLinkedCustomer = false,
                        CallerType = "MakeMember",
                        ViewModelGuid = contextData.ViewModelGuid,
                        SharedViewModelGuid = contextData.SharedViewModelGuid
                    };

                    viewModel = repository.GetLinkedMemberAssociatesList(string.IsNullOrEmpty(vmPath) ? "MemberAssociatesViewModel" : vmPath.Replace("-", "."), viewModel);
                    ActionResult result = null;
                    result = PartialView("LinkedMemberAssociatesList", viewModel);
                    return result;
                }
            }
        }

        /// <summary>
        /// Save the Order and call the Add linked member associates page after take payment page.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns></returns>
        [Route("SaveFinalOrderAndAddLinkedMemberAssociates/{vmPath}")]
        public virtual ActionResult SaveFinalOrderAndAddLinkedMemberAssociates(string vmPath, OrderEntryModel contextData)
        {
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            // When no shared guid was posted, the caller guid stands in for it, so the session key
            // matches the one used by the Make Me Member screen.
            if (string.IsNullOrEmpty(contextData.SharedViewModelGuid))
                contextData.SharedViewModelGuid = contextData.CallerViewModelGuid;

            //Put all into session- 
            var sessionKey = repository.SessionKey + "." + contextData.SharedViewModelGuid;
            // The session entry must exist, since its OrderNumber is read without a null check;
            // SaveOrderAndAddLinkedMemberAssociates or MakeMeMember has to have stored it first.
            var contextDataForMakeMemberWorkflow = State.Session.Get<MakeMeMemberVM>(sessionKey);

            //Read Order Number form Make Me Member view model so that same order line will add to same order.
            OrderEntryModel orderVM = null;
            // An order is created only when the session has no number yet. Otherwise orderVM stays
            // null and the stored number is used below.
            if (string.IsNullOrEmpty(contextDataForMakeMemberWorkflow.OrderNumber))
            {
                orderVM = ((Milerel.Web.Repositories.Generated.Base.OrderRepository)repository).GetOrderEntryModel(vmPath, contextData);

                if (!((Milerel.Web.Repositories.Generated.Base.OrderRepository)repository).SaveOrder(orderVM))
                {
                    // Same rule as in the Make Me Member save: errors, or no question issues,
                    // return to the screen when any issue exists, with each error message copied
                    // onto contextData. Only question issues without errors reach the
                    // ResponsesContainer.
                    if (orderVM.ErrorIssues.Any() || !orderVM.QuestionIssues.Any())
                    {
                        foreach (BaseIssueViewModel baseIssue in orderVM.ErrorIssues)
                        {
                            contextData.Issues.Add(new ErrorIssueViewModel
                            {
                                Message = baseIssue.Message
                            });
                        }
                        if (contextData.Issues.Count > 0)
                            return PartialView("MakeMeMember", contextData);
                    }

                    ResponsesContainerViewModel responsesContainerViewModel = new ResponsesContainerViewModel();
                    responsesContainerViewModel.VmPath = vmPath.Replace("-", ".") + ".ResponsesContainer";
                    responsesContainerViewModel.Issues = orderVM.Issues;
                    // The retry event here is ".SaveOrderAndPayLater" rather than ".CreateOrder",
                    // so confirming in the container repeats this save. BusinessViewModelGuid is
                    // the posting view's own guid.
                    responsesContainerViewModel.SaveEventName = responsesContainerViewModel.VmPath + ".SaveOrderAndPayLater";
                    responsesContainerViewModel.CancelEventName = responsesContainerViewModel.VmPath + ".MakeMeMemberLoad";
                    responsesContainerViewModel.BusinessViewModelGuid = contextData.ViewModelGuid;
                    responsesContainerViewModel.Issues = orderVM.Issues;
                    return PartialView("ValidationIssues/ResponsesContainer", responsesContainerViewModel);
                }

                // Auto-pay comes from the stored session model, not the posted order, and follows
                // the same split rule as the Make Me Member save, now applied to the new order's
                // number.
                if (contextDataForMakeMemberWorkflow.AutoPaySection != null)
                {
                    var autPay = contextDataForMakeMemberWorkflow.AutoPaySection.AutoPay.Split('-');

                    if (autPay.Length > 2)
                    {
                        repository.SaveAutoPayAndDraftInformation(orderVM.OrderNumber, autPay[0], Convert.ToInt64(autPay[1]), autPay[2], contextDataForMakeMemberWorkflow.AutoPaySection.MonthlyDraftDate, contextData.SharedViewModelGuid);
                    }
                    else
                    {
                        var monthlyDraftDate = contextDataForMakeMemberWorkflow.AutoPaySection.MonthlyDraftDate;

                        if (contextDataForMakeMemberWorkflow.AutoPaySection.MonthlyDraftDate != DateTime.MinValue)
                        {
                            repository.SaveAutoPayAndDraftInformation(orderVM.OrderNumber, string.Empty, 0, string.Empty, contextDataForMakeMemberWorkflow.AutoPaySection.MonthlyDraftDate, contextData.SharedViewModelGuid);
                        }
                    }
                }
            }

            // orderVM is not null only when this request created the order, and its number is then
            // kept in session for the rest of the workflow.
            if (orderVM != null)
                contextDataForMakeMemberWorkflow.OrderNumber = orderVM.OrderNumber;

            State.Session.Set(sessionKey, contextDataForMakeMemberWorkflow);

            var viewModel = new LinkedNonLinkedMemberAssociatesViewModel
            {
                MasterCustomerId = (orderVM ?? contextData).ShipToMCID,
                SubCustomerId = (orderVM ?? contextData).ShipToSCID,
                OrderNumber = contextDataForMakeMemberWorkflow.OrderNumber,
                OrderLineNumber = 1,
                IsNonLinkedCustomer = false,
                CallerType = "MakeMember",
                SharedViewModelGuid = contextData.SharedViewModelGuid
            };

            viewModel = repository.GetLinkedMemberAssociatesList(string.IsNullOrEmpty(vmPath) ? "MemberAssociatesViewModel" : vmPath.Replace("-", "."), viewModel);
            ActionResult result = null;
            result = PartialView("LinkedMemberAssociatesList", viewModel);
            return result;
        }

        /// <summary>
        /// Create or update the order for the Make Me Member workflow.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns></returns>
        [Route("CreateOrderForMakeMeMemberWorkflow/{vmPath}")]
        public virtual ActionResult CreateOrderForMakeMeMemberWorkflow(string vmPath, OrderEntryModel contextData)
        {
            // Creates the Make Me Member order if the session has none, or saves the existing one
            // through the session API object, and returns the session model as JSON on success.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            // As in the final save, the caller guid stands in for a missing shared guid so both
            // actions read the same session entry.
            if (string.IsNullOrEmpty(contextData.SharedViewModelGuid)) contextData.SharedViewModelGuid = contextData.CallerViewModelGuid;
            //Put all into session- 
            var sessionKey = repository.SessionKey + "." + contextData.SharedViewModelGuid;
            // The session entry must exist, because its OrderNumber is read without a null check.
            var contextDataForMakeMemberWorkflow = State.Session.Get<MakeMeMemberVM>(sessionKey);

            //Read Order Number form Make Me Member view model so that same order line will add to same order.
            OrderEntryModel orderVM = null;
            if (string.IsNullOrEmpty(contextDataForMakeMemberWorkflow.OrderNumber))
            {
                orderVM = ((Milerel.Web.Repositories.Generated.Base.OrderRepository)repository).GetOrderEntryModel(vmPath, contextData);

                if (!((Milerel.Web.Repositories.Generated.Base.OrderRepository)repository).SaveOrder(orderVM))
                {
                    // Errors, or no question issues, with any issue copied, return the Make Me
                    // Member screen; question issues alone reach the ResponsesContainer with the
                    // ".CreateOrder" retry event.
                    if (orderVM.ErrorIssues.Any() || !orderVM.QuestionIssues.Any())
                    {
                        foreach (BaseIssueViewModel baseIssue in orderVM.ErrorIssues)
                        {
                            contextData.Issues.Add(new ErrorIssueViewModel
                            {
                                Message = baseIssue.Message
                            });
                        }
                        if (contextData.Issues.Count > 0) return PartialView("MakeMeMember", contextData);
                    }
                    ResponsesContainerViewModel responsesContainerViewModel = new ResponsesContainerViewModel();
                    responsesContainerViewModel.VmPath = vmPath.Replace("-", ".") + ".ResponsesContainer";
                    responsesContainerViewModel.Issues = orderVM.Issues;
                    responsesContainerViewModel.SaveEventName = responsesContainerViewModel.VmPath + ".CreateOrder";
                    responsesContainerViewModel.CancelEventName = responsesContainerViewModel.VmPath + ".MakeMeMemberLoad";
                    responsesContainerViewModel.BusinessViewModelGuid = contextData.ViewModelGuid;
                    responsesContainerViewModel.Issues = orderVM.Issues;
                    return PartialView("ValidationIssues/ResponsesContainer", responsesContainerViewModel);
                }

                if (contextDataForMakeMemberWorkflow.AutoPaySection != null)
                {
                    var autPay = contextDataForMakeMemberWorkflow.AutoPaySection.AutoPay.Split('-');

                    // Same auto-pay split as the other saves: three or more parts save the card
                    // data, and otherwise only a real draft date is saved.
                    if (autPay.Length > 2)
                    {
                        repository.SaveAutoPayAndDraftInformation(orderVM.OrderNumber, autPay[0], Convert.ToInt64(autPay[1]), autPay[2], contextDataForMakeMemberWorkflow.AutoPaySection.MonthlyDraftDate, contextData.SharedViewModelGuid);
                    }
                    else if (contextDataForMakeMemberWorkflow.AutoPaySection.MonthlyDraftDate != DateTime.MinValue)
                    {
                        repository.SaveAutoPayAndDraftInformation(orderVM.OrderNumber, string.Empty, 0, string.Empty, contextDataForMakeMemberWorkflow.AutoPaySection.MonthlyDraftDate, contextData.SharedViewModelGuid);
                    }
                }
            }
            else
            {
                // An order already exists, so it is saved again through the community SaveOrder
                // with the API object stored under the "_APIObj" suffix, and with the flag false
                // because no auto-pay was saved in this request.
                var saveOrder = false;
                if (!repository.SaveOrder(contextData, State.Session.Get<OrderMasters>(sessionKey + "_APIObj"), new List<string>(), saveOrder))
                {
                    if (contextData.ErrorIssues.Any() || !contextData.QuestionIssues.Any())
                    {
                        // Here the failure with plain issues answers with JSON of the posted model
                        // instead of a view, so the client receives the issues as data.
                        if (contextData.Issues.Count > 0) return Json(contextData);
                    }
                    ResponsesContainerViewModel responsesContainerViewModel = new ResponsesContainerViewModel();
                    responsesContainerViewModel.VmPath = vmPath.Replace("-", ".") + ".ResponsesContainer";
                    responsesContainerViewModel.Issues = contextData.Issues;
                    responsesContainerViewModel.SaveEventName = responsesContainerViewModel.VmPath + ".CreateOrder";
                    responsesContainerViewModel.CancelEventName = responsesContainerViewModel.VmPath + ".MakeMeMemberLoad";
                    responsesContainerViewModel.BusinessViewModelGuid = contextData.SharedViewModelGuid;
                    responsesContainerViewModel.ViewModelGuid = contextData.ViewModelGuid;
                    return PartialView("ValidationIssues/ResponsesContainer", responsesContainerViewModel);
                }
            }

            // Only a newly created order changes the stored number. The whole session model is
            // then returned as JSON, so the client learns the order number.
            if (orderVM != null)
                contextDataForMakeMemberWorkflow.OrderNumber = orderVM.OrderNumber;

            State.Session.Set(sessionKey, contextDataForMakeMemberWorkflow);

            return Json(contextDataForMakeMemberWorkflow);
        }

        /// <summary>
        /// Gets the sharing membership section between Make Me Member section and autopay section.
        /// </summary>
        /// <param name="vmPath">VmPath</param>
        /// <param name="contextData">Current Context</param>
        /// <returns>Sharing Membership List</returns>
        [Route("MakeMeMemberCustomerSharingMembershipSection/{VmPath}")]
        public virtual ActionResult MakeMeMemberCustomerSharingMembershipSection(string vmPath, CustomerSharingMembershipListVM contextData)
        {
            // Renders the sharing membership section placed between the customer and auto-pay
            // sections of Make Me Member.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;

            //IF order line is new line then we don't have order line number & order number so we need to take it from session which we stored after creating new order line.
            var sessionKey = repository.SessionKey + "." + contextData.SharedViewModelGuid;
            var contextDataForMakeMemberWorkflow = State.Session.Get<MakeMeMemberVM>(sessionKey);

            //Read Order Number form Make Me Member view model so that same order line will add to same order.
            if (contextDataForMakeMemberWorkflow != null)
            {
                // With a session model present, the stored order number always replaces the posted
                // one, and a line number of 0 becomes 1, the workflow's single line. A missing
                // session entry leaves both values as posted.
                contextData.OrderNumber = contextDataForMakeMemberWorkflow.OrderNumber;
                if (contextData.OrderLineNumber == 0)
                    contextData.OrderLineNumber = 1;
            }

            return PartialView(repository.GetMakeMeMemberMakeMeMemberCustomerSharingMembershipSection(vmPath, contextData));
        }
        /// <summary>
        /// LoadFacilityCard List for Make me member Workflow.
        /// </summary>
        /// <param name="vmPath"></param>
        /// <param name="contextData"></param>
        /// <returns></returns>
        [Route("LoadFacilityCardList/{vmPath}")]
        public virtual ActionResult LoadFacilityCardList(string vmPath, OrderRelationshipFacilityCardViewModelList contextData)
        {
            // Loads the facility card list for the posted order and line, then copies the caller's
            // fields onto the loaded model.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var viewModel = repository.GetOrderRelationshipFacilityCardView(contextData.OrderNumber, contextData.OrderLineNumber, contextData.SharedViewModelGuid);
            // The copied values replace whatever the repository set, so the view posts back with
            // the caller's guid, caller type, order keys, date string and the single customer to
            // edit.
            viewModel.CallerViewModelGuid = contextData.ViewModelGuid;
            viewModel.CallerType = contextData.CallerType;
            viewModel.OrderNumber = contextData.OrderNumber;
            viewModel.OrderLineNumber = contextData.OrderLineNumber;
            viewModel.OrderDateString = contextData.OrderDateString;
            viewModel.SingleMasterCustomerIdToEdit = contextData.SingleMasterCustomerIdToEdit;
            viewModel.SingleSubCustomerIdToEdit = contextData.SingleSubCustomerIdToEdit;
            viewModel.SharedViewModelGuid = contextData.SharedViewModelGuid;

            return PartialView("OrderRelationshipFacilityCardList", viewModel);
        }

        [Route("SaveMemberInfoAndLoadFacilityCardList/{vmPath}")]
        public virtual ActionResult SaveMemberInfoAndLoadFacilityCardList(string vmPath, LinkedNonLinkedMemberAssociatesViewModel contextData)
        {
            // Optionally saves the posted associates, then opens the facility card list for the
            // order line.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;

            // Only these two exact caller types save first; any other caller goes straight to the
            // card list.
            if (contextData.CallerType == "MakeMemberAndAddLinkedCustomers" || contextData.CallerType == "MakeMemberAndAddNonLinkedCustomers")
            {
                // A save runs only when there is something to save: a non-linked customer with a
                // ship-to id, or linked associates with at least one item. A null
                // IsNonLinkedCustomer matches neither test, so it skips the save.
                if ((contextData.IsNonLinkedCustomer == true && !(string.IsNullOrEmpty(contextData.ShipMasterCustomerId))) || (contextData.IsNonLinkedCustomer == false && contextData.MemberAssociateItems != null && contextData.MemberAssociateItems.Count > 0))
                {
                    var actionResultForValidation = SaveMemberAssociatesInfoAndReturnSuccessResult(vmPath, contextData);

                    // A non-null result is the error view from the helper, and it ends the request
                    // before the card list loads.
                    if (actionResultForValidation != null)
                        return actionResultForValidation;
                }

            }
            
            var viewModel = repository.GetOrderRelationshipFacilityCardView(contextData.OrderNumber, contextData.OrderLineNumber, contextData.SharedViewModelGuid);
            viewModel.CallerViewModelGuid = contextData.ViewModelGuid;
            viewModel.CallerType = contextData.CallerType;
            viewModel.OrderNumber = contextData.OrderNumber;
            // The date string is produced here with ToShortDateString, so it follows the server's
            // current culture.
            viewModel.OrderDateString = contextData.OrderDate.ToShortDateString();
            viewModel.OrderLineNumber = contextData.OrderLineNumber;
            viewModel.SharedViewModelGuid = contextData.SharedViewModelGuid;
            viewModel.MasterCustomerId = contextData.MasterCustomerId;
            viewModel.SubCustomerId = contextData.SubCustomerId;
            return PartialView("OrderRelationshipFacilityCardList", viewModel);
        }

        [Route("MakeMeMemberCustomerSharedMembershipDelete/{vmPath}")]
        public virtual ActionResult MakeMeMemberCustomerSharedMembershipDelete(string vmpath, CustomerSharingMembershipListVM contextData)
        {
            // Deletes a sharing membership inside Make Me Member, then renders the Make Me Member
            // screen again.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;

            // An empty path becomes "OnMakeMeMemberSharedMembershipDelete"; otherwise hyphens
            // become dots. The normalized value is also stored on contextData and reused as the
            // new screen's VmPath.
            vmpath = string.IsNullOrEmpty(vmpath) ? "OnMakeMeMemberSharedMembershipDelete" : vmpath.Replace("-", ".");
            contextData.VmPath = vmpath;

            CustomerSharingMembershipListVM customerSharedMemberVm = repository.MakeMeMemberCustomerSharedMembershipDelete(vmpath, contextData);

            // The screen model is rebuilt from the posted list's fields, so the redrawn screen
            // keeps the same order, line, customer and workflow flags.
            return PartialView("MakeMeMember", new MakeMeMemberVM
            {
                VmPath = contextData.VmPath,
                ViewModelGuid = contextData.ViewModelGuid,
                CallerType = contextData.CallerType,
                IsReviewMembershipWorkflow = contextData.IsReviewMembershipWorkflow,
                OrderNumber = contextData.OrderNumber,
                OrderLineNumber = contextData.OrderLineNumber,
                SharedViewModelGuid = contextData.SharedViewModelGuid,
                MasterCustomerId = contextData.MasterCustomerId,
                SubCustomerId = contextData.SubCustomerId
            });
        }

        [Route("AddToOrderGetRelatedProducts/{vmPath}")]
        public virtual ActionResult AddToOrderGetRelatedProducts(string vmPath,
                                                                     AddProductToOrder contextData)
        {
            // Saves the product being added and returns the products related to it in one call.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var relatedProductsVM = repository.SaveAddtoProductAndGetRelatedProducts(vmPath, contextData);
            return PartialView("AddToOrderRelatedProducts", relatedProductsVM);
        }

        [Route("UpdateRelatedProductInAddtoOrder/{vmPath}")]
        public virtual ActionResult UpdateRelatedProductInAddtoOrder(string vmPath, RelatedProductsVM contextData)
        {
            // Saves the related product choice and returns null, which MVC sends as an empty
            // response.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            repository.UpdateRelatedProductInAddtoOrder(vmPath, contextData);
            return null;
        }      

        [Route("SaveMemberAssociatesInfoAndReturnSuccessResult/{context}"), HttpPost]
        public virtual ActionResult SaveMemberAssociatesInfoAndReturnSuccessResult(string vmpath, LinkedNonLinkedMemberAssociatesViewModel contextData)
        {
            // Saves the associates and returns the matching error view only when ErrorIssues
            // exist. Callers in this class treat a null result as success and continue with their
            // own next step.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var viewModel = repository.SaveMemberAssociatesInfo(vmpath, contextData);

            if (viewModel.ErrorIssues.Any())
            {
                // A null or false IsNonLinkedCustomer picks the linked list view for the errors.
                if (contextData.IsNonLinkedCustomer == true)
                {
                    return PartialView("NonLinkedMemberAssociates", viewModel);
                }
                else
                {
                    return PartialView("LinkedMemberAssociatesList", viewModel);
                }
            }
            return null;
        }

        #endregion

        #region OrderEntry

        /// <summary>
        /// Save order entry and load the CustomerSharedMemberships page.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns></returns>
        [Route("SaveOrderAndOpenSharedMembership/{vmPath}")]
        public virtual ActionResult SaveOrderAndOpenSharedMembership(string vmPath, OrderEntryModel contextData)
        {
            // Saves the order entry and, on success, opens the shared membership list for the
            // selected line, marked as called from order entry.
            Milerel.Web.Repositories.Generated.Interfaces.IOrderRepository repository = Repository as Milerel.Web.Repositories.Generated.Interfaces.IOrderRepository;
            OrderEntryModel orderVM = repository.GetOrderEntryModel(vmPath, contextData);

            if (!repository.SaveOrder(orderVM))
            {

                // Errors, or no question issues, reload the order entry model from the failed one,
                // so the issues show on the same screen. Question issues alone go to the
                // ResponsesContainer, whose retry event repeats this save.
                if (orderVM.ErrorIssues.Any() || !orderVM.QuestionIssues.Any())
                {
                    orderVM = repository.GetOrderEntryModel(vmPath, orderVM);
                    return PartialView("OrderEntry", orderVM);
                }

                ResponsesContainerViewModel responsesContainerViewModel = new ResponsesContainerViewModel();
                responsesContainerViewModel.VmPath = vmPath.Replace("-", ".") + ".ResponsesContainer";
                responsesContainerViewModel.Issues = orderVM.Issues;
                responsesContainerViewModel.SaveEventName = responsesContainerViewModel.VmPath + ".SaveOrderAndOpenSharedMembership";
                responsesContainerViewModel.CancelEventName = responsesContainerViewModel.VmPath + ".OrderEntry";
                responsesContainerViewModel.BusinessViewModelGuid = contextData.ViewModelGuid;
                responsesContainerViewModel.Issues = orderVM.Issues;

                return PartialView("ValidationIssues/ResponsesContainer", responsesContainerViewModel);
            }
            else
            {
                // On success the list is loaded with a null vmpath and the saved order's number,
                // selected line, ship-to customer and date.
                return CustomerSharedMembership
                    (null, new CustomerSharedMemberInfosVM()
                    {
                        OrderNumber = orderVM.OrderNumber,
                        CalledFromOrderEntry = true,
                        OrderLineNumber = orderVM.SelectedOrderLineNum,
                        ShipMasterCustomerId = orderVM.ShipToMCID,
                        ShipSubCustomerId = orderVM.ShipToSCID,
                        CallerViewModelGuid = contextData.ViewModelGuid,
                        OrderDate = orderVM.OrderDate,
                        OrderDateString = orderVM.OrderDate.ToShortDateString()
                    }
               );
            }
        }

        #endregion

        #region Mini Shopping Cart
        /// <summary>
        /// Load the ViewGroup for mini shopping cart.
        /// </summary>
        /// <param name="vmPath"></param>
        /// <param name="contextData"></param>
        /// <returns></returns>

        [Route("ViewGroup/{vmPath}")]
        public virtual ActionResult ViewGroup(string vmPath, AddProductToOrder contextData)
        {
            // Renders the mini shopping cart group built by GetViewGroupModel, using the view
            // named after the action.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            ViewGroupVM viewGroup = repository.GetViewGroupModel(vmPath, contextData);
            return PartialView(viewGroup);
        }

        #endregion

        #region Credit card-

        [Route("SaveOrderLinePayementScheduleAndLoadAddCreditCard/{vmPath}")]
        public virtual ActionResult SaveOrderLinePayementScheduleAndLoadAddCreditCard(string vmPath,
                                                                     OrderLinePayementScheduleVM contextData)
        {
            // Saves the payment schedule, then opens the add credit card form.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var viewModel = repository.SaveOrderLinePayementScheduleAndLoadAddCreditCard(vmPath, true, contextData);

            return PartialView("AddCustomerCreditCard", viewModel);
        }

        #endregion

        #region OrderPrep.

        #region Header and action tasks.

        /// <summary>
        /// Load the Order Prep view.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="context">calling view model object.</param>
        /// <returns></returns>
        [AuthorizedAction("Entry", PermissionType.Execute)]
        [Route("OrderPrep/{vmPath}")]
        public virtual ActionResult OrderPrep(string vmPath, OrderPrepVM context)
        {
            // Loads the Order Prep screen; an empty path becomes "OrderPrep", and hyphens
            // otherwise become dots. OrderRepository here is the community class, the only
            // OrderRepository namespace this file imports.
            OrderRepository repository = Repository as OrderRepository;
            var viewModel = repository.GetOrderPrepModel(string.IsNullOrEmpty(vmPath) ? "OrderPrep" : vmPath.Replace("-", "."), context);
            return PartialView(viewModel);
        }

        /// <summary>
        /// Load the CoPayor lookup chooser window.
        /// </summary>
        /// <param name="VmPath">View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns>Copayor chooser view.</returns>
        [Route("GetCoPayorChooser/{VmPath}")]
        public virtual ActionResult GetCoPayorChooser(string VmPath, OrderPrepAdditionalInfo contextData)
        {
            // The co-payor chooser is returned as the nested GenericLookUpViewModel after the
            // additional information is saved. VmPath goes to the repository without
            // normalization.
            OrderRepository repository = Repository as OrderRepository;
            //Save Additional Info and Mark this order to make program decision.
            var viewModel = repository.SaveAdditionalInfoAndLoadCopayorChooser(VmPath, contextData);
            return PartialView("Chooser/GenericLookUpControl", viewModel.GenericLookUpViewModel);
        }

        /// <summary>
        /// SaveAdditionalInfo entered for Order prep line.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="context">calling view model object.</param>
        /// <returns></returns>
        [AuthorizedAction("Entry", PermissionType.Execute)]
        [Route("SaveAdditionalInfo/{vmPath}") ]
        public virtual ActionResult SaveAdditionalInfo(string vmPath, OrderPrepAdditionalInfo context)
        {
            // Saves the additional information and renders MakeProgramDecisions with the result.
            OrderRepository repository = Repository as OrderRepository;
            //Save Additional Info and Mark this order to make program decision.
            var viewModel = repository.SaveAdditionalInfo(string.IsNullOrEmpty(vmPath) ? "OrderPrep" : vmPath.Replace("-", "."), context);
            return PartialView("MakeProgramDecisions", viewModel);
        }

        /// <summary>
        /// Load the credit card view for order prep screen.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="context">calling view model object.</param>
        /// <returns></returns>
        [AuthorizedAction("Entry", PermissionType.Execute)]
        [Route("SaveAdditionalInfoAndLoadCreditCard/{vmPath}")]
        public virtual ActionResult SaveAdditionalInfoAndLoadCreditCard(string vmPath, OrderPrepAdditionalInfo context)
        {
            // Saves the additional information, then opens the credit card form. This is the only
            // card view here addressed through the "CustomerCreditCard/" folder path.
            OrderRepository repository = Repository as OrderRepository;
            var viewModel = repository.SaveAdditionalInfoAndLoadCreditCard(vmPath, true, context);
            return PartialView("CustomerCreditCard/AddCustomerCreditCard", viewModel);
        }

        /// <summary>
        /// Load the EFT view for order prep screen.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="context">calling view model object.</param>
        /// <returns></returns>
        [AuthorizedAction("Entry", PermissionType.Execute)]
        [Route("SaveAdditionalInfoAndLoadEFT/{vmPath}")]
        public virtual ActionResult SaveAdditionalInfoAndLoadEFT(string vmPath, OrderPrepAdditionalInfo context)
        {
            // Saves the additional information, then opens the EFT form.
            OrderRepository repository = Repository as OrderRepository;
            var viewModel = repository.SaveAdditionalInfoAndLoadEFT(vmPath, true, context);
            return PartialView("CustomerEFTAddOrEdit", viewModel);
        }

        /// <summary>
        /// Returns the customer chooser view- used for selecting the customer in Order prep case.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="context">View Model object</param>
        /// <returns>Load the customer chooser view.</returns>
        [AuthorizedAction("Entry", PermissionType.Execute)]
        [Route("OrderPrepAndLoadCustomerChooser/{VmPath}"), HttpPost]
        public virtual ActionResult OrderPrepAndLoadCustomerChooser(string vmPath, OrderPrepVM context)
        {
            // Both hyphens and underscores become dots here, so "Order_Prep-Chooser" becomes
            // "Order.Prep.Chooser". Only the lookup part of the Order Prep model is rendered.
            OrderRepository repository = Repository as OrderRepository;

            var viewModel = repository.GetOrderPrepModel(string.IsNullOrEmpty(vmPath) ? "OrderPrep" : vmPath.Replace("-", ".").Replace("_", "."), context);
            return PartialView("Chooser/GenericLookUpControl", viewModel.GenericLookUpViewModel);
        }

        /// <summary>
        /// Saves the Order-Prep page & then loads the add product view for selected customer.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="context">View Model object</param>
        /// <returns>Add product partial view.</returns>
        [AuthorizedAction("Entry", PermissionType.Execute)]
        [Route("SaveOrderPrepAndLoadAddProductToOrder/{VmPath}"), HttpPost]
        public virtual ActionResult SaveOrderPrepAndLoadAddProductToOrder(string vmPath, OrderPrepVM context)
        {
            // Saves Order Prep and loads the add product form, with the same hyphen and underscore
            // rule for the path.
            var repository = Repository as Milerel.Web.Repositories.Community.OrderRepository;
            var viewModel = repository.SaveOrderPrepAndLoadAddProductToOrder(string.IsNullOrEmpty(vmPath) ? "OrderPrep" : vmPath.Replace("-", ".").Replace("_", "."), context);
            return PartialView("AddProductToOrder", viewModel);
        }

        /// <summary>
        /// Load the pricing line items view for the order prep order.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns></returns>
        [AuthorizedAction("PricingLineItems", PermissionType.Edit)]
        [Route("SaveOrderPrepAndLoadPricingLineItems/{vmPath}")]
        public virtual ActionResult SaveOrderPrepAndLoadPricingLineItems(string vmPath, OrderPrepVM contextData)
        {
            // The Order Prep model is loaded with the raw vmPath. Its guid, bill-to customer,
            // market and coupon code seed the pricing request, and IsFromOrderPrep marks it as
            // coming from Order Prep.
            var repository = Repository as OrderRepository;
            var viewModel = repository.GetOrderPrepModel(vmPath, contextData);
            // An empty path becomes "GetPricingLineItemsView"; otherwise hyphens become dots.
            PricingLineItems selectComponentVM = ((Milerel.Web.Repositories.Generated.Base.OrderRepository)repository).GetPricingLineItems(string.IsNullOrEmpty(vmPath) ? "GetPricingLineItemsView" : vmPath.Replace("-", "."), new PricingLineItems
            {
                CallerViewModelGuid = viewModel.ViewModelGuid,
                MasterCustomerId = viewModel.BillToMCID,
                MarketCode = viewModel.MarketCode,
                CouponCode = viewModel.CouponCode,
                IsFromOrderPrep = true
            });

            ActionResult result = null;
            result = PartialView("PricingLineItems", selectComponentVM);
            return result;
        }

        /// <summary>
        /// Save the pricing line items and load the updated order prep view.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns></returns>
        [AuthorizedAction("PricingLineItems", PermissionType.Execute)]
        [Route("SavePricingLineItemsAndOpenOrderPrep/{vmPath}")]
        public virtual ActionResult SavePricingLineItemsAndOpenOrderPrep(string vmPath, PricingLineItems contextData)
        {
            // Saves the pricing lines, then reloads Order Prep under the fixed path "OrderPrep",
            // keyed only by the caller guid stored on the pricing model.
            var repository = Repository as OrderRepository;
            ((Milerel.Web.Repositories.Generated.Base.OrderRepository)repository).SavePricingLineItems(contextData);
            var viewModel = repository.GetOrderPrepModel("OrderPrep", new OrderPrepVM { ViewModelGuid = contextData.CallerViewModelGuid });

            return PartialView("OrderPrep", viewModel);
        }

        #endregion
        #region CreditCard

        /// <summary>
        /// Load the edit EFT view from MTG line item.
        /// </summary>
        /// <returns>Edit EFT view.</returns>
        [Route("SaveMtgOrderLineItemAndViewEditEft/{vmPath}")]
        [AuthorizedAction("AddCreditCard", PermissionType.View)]
        public virtual ActionResult SaveMtgOrderLineItemAndViewEditEft(string vmPath,
                                                                       MTGOrderEntryLineItem contextData)
        {
            // Saves the MTG line item and opens its EFT form in edit mode. The INV, MBR, MISC and
            // SUB actions below do the same for their own line item types.
            var repository = Repository as OrderRepository;
            var customerEftAddOrEditVM = repository.SaveMtgOrderLineItemAndViewEditEft(vmPath, true, contextData);
            customerEftAddOrEditVM.IsEditMode = true;

            return PartialView("CustomerEFTAddOrEdit", customerEftAddOrEditVM);
        }

        /// <summary>
        /// Load the edit EFT view from INV line item.
        /// </summary>
        /// <returns>Edit EFT view.</returns>
        [Route("SaveInvOrderLineItemAndViewEditEft/{vmPath}")]
        [AuthorizedAction("AddCreditCard", PermissionType.View)]
        public virtual ActionResult SaveInvOrderLineItemAndViewEditEft(string vmPath,
                                                                       INVOrderEntryLineItem contextData)
        {
            // Same save-and-edit sequence for an INV line item.
            var repository = Repository as OrderRepository;
            var paymentCustomerEftAddOrEditVm = repository.SaveInvOrderLineItemAndViewEditEft(vmPath, true,
                contextData);
            paymentCustomerEftAddOrEditVm.IsEditMode = true;

            return PartialView("CustomerEFTAddOrEdit", paymentCustomerEftAddOrEditVm);
        }

        /// <summary>
        /// Load the edit EFT view from MBR line item.
        /// </summary>
        /// <returns>Edit EFT view.</returns>
        [Route("SaveMbrOrderLineItemAndViewEditEft/{vmPath}")]
        [AuthorizedAction("AddCreditCard", PermissionType.View)]
        public virtual ActionResult SaveMbrOrderLineItemAndViewEditEft(string vmPath,
                                                                       MBROrderEntryLineItem contextData)
        {
            // Same save-and-edit sequence for an MBR line item.
            var repository = Repository as OrderRepository;
            var customerEftAddOrEditVm = repository.SaveMbrOrderLineItemAndViewEditEft(vmPath, true,
                contextData);

            customerEftAddOrEditVm.IsEditMode = true;

            return PartialView("CustomerEFTAddOrEdit", customerEftAddOrEditVm);
        }

        /// <summary>
        /// Load the edit EFT view from MISC line item.
        /// </summary>
        /// <returns>Edit EFT view.</returns>
        [Route("SaveMiscOrderLineItemAndViewEditEft/{vmPath}")]
        [AuthorizedAction("AddCreditCard", PermissionType.View)]
        public virtual ActionResult SaveMiscOrderLineItemAndViewEditEft(string vmPath,
                                                                       MISCOrderEntryLineItem contextData)
        {
            // Same save-and-edit sequence for a MISC line item.
            var repository = Repository as OrderRepository;
            var customerEftAddOrEditVm = repository.SaveMiscOrderLineItemAndViewEditEft(vmPath, true,
                contextData);
            customerEftAddOrEditVm.IsEditMode = true;

            return PartialView("CustomerEFTAddOrEdit", customerEftAddOrEditVm);
        }

        /// <summary>
        /// Load the edit EFT view from SUB line item.
        /// </summary>
        /// <returns>Edit EFT view.</returns>
        [Route("SaveSubOrderLineItemAndViewEditEft/{vmPath}")]
        [AuthorizedAction("AddCreditCard", PermissionType.View)]
        public virtual ActionResult SaveSubOrderLineItemAndViewEditEft(string vmPath,
                                                                       SUBOrderEntryLineItem contextData)
        {
            // Same save-and-edit sequence for a SUB line item.
            var repository = Repository as OrderRepository;
            var customerEftAddOrEditVM =
                repository.SaveSubOrderLineItemAndViewEditEft(vmPath, true,
                contextData);
            customerEftAddOrEditVM.IsEditMode = true;

            return PartialView("CustomerEFTAddOrEdit", customerEftAddOrEditVM);
        }

        /// <summary>
        /// Load the edit credit card view from MTG line item.
        /// </summary>
        /// <returns>Edit Credit card view.</returns>
        [Route("SaveMtgOrderLineItemAndViewEditCard/{vmPath}")]
        [AuthorizedAction("AddCreditCard", PermissionType.View)]
        public virtual ActionResult SaveMtgOrderLineItemAndViewEditCard(string vmPath,
                                                                       MTGOrderEntryLineItem contextData)
        {
            // Saves the MTG line item and opens its credit card form. Both edit flags are forced
            // after the call, so the card always opens for editing; the MBR, MISC, SUB and INV
            // actions below follow the same pattern.
            var repository = Repository as OrderRepository;
            var customerCreditCardAddOrEditVM = repository.SaveMtgOrderLineItemAndViewEditCard(vmPath, true, contextData);
            customerCreditCardAddOrEditVM.IsEditMode = true;
            customerCreditCardAddOrEditVM.IsEditCreditCard = true;

            return PartialView("AddCustomerCreditCard", customerCreditCardAddOrEditVM);
        }

        /// <summary>
        /// Load the edit credit card view from MBR line item.
        /// </summary>
        /// <returns>Edit Credit card view.</returns>
        [Route("SaveMbrOrderLineItemAndViewEditCard/{vmPath}")]
        [AuthorizedAction("AddCreditCard", PermissionType.View)]
        public virtual ActionResult SaveMbrOrderLineItemAndViewEditCard(string vmPath,
                                                                       MBROrderEntryLineItem contextData)
        {
            // Same card edit sequence for an MBR line item.
            var repository = Repository as OrderRepository;
            CustomerCreditCardVM addCustomerCreditCardViewModel =
                repository.SaveMbrOrderLineItemAndViewEditCard(vmPath, true,
                contextData);
            addCustomerCreditCardViewModel.IsEditMode = true;
            addCustomerCreditCardViewModel.IsEditCreditCard = true;

            return PartialView("AddCustomerCreditCard", addCustomerCreditCardViewModel);
        }

        /// <summary>
        /// Load the edit credit card view from MISC line item.
        /// </summary>
        /// <returns>Edit Credit card view.</returns>
        [Route("SaveMiscOrderLineItemAndViewEditCard/{vmPath}")]
        [AuthorizedAction("AddCreditCard", PermissionType.View)]
        public virtual ActionResult SaveMiscOrderLineItemAndViewEditCard(string vmPath,
                                                                       MISCOrderEntryLineItem contextData)
        {
            // Same card edit sequence for a MISC line item.
            var repository = Repository as OrderRepository;
            CustomerCreditCardVM addCustomerCreditCardViewModel =
                repository.SaveMiscOrderLineItemAndViewEditCard(vmPath, true,
                contextData);
            addCustomerCreditCardViewModel.IsEditMode = true;
            addCustomerCreditCardViewModel.IsEditCreditCard = true;

            return PartialView("AddCustomerCreditCard", addCustomerCreditCardViewModel);
        }

        /// <summary>
        /// Load the edit credit card view from SUB line item.
        /// </summary>
        /// <returns>Edit Credit card view.</returns>
        [Route("SaveSubOrderLineItemAndViewEditCard/{vmPath}")]
        [AuthorizedAction("AddCreditCard", PermissionType.View)]
        public virtual ActionResult SaveSubOrderLineItemAndViewEditCard(string vmPath,
                                                                       SUBOrderEntryLineItem contextData)
        {
            // Same card edit sequence for a SUB line item.
            var repository = Repository as OrderRepository;
            var addCustomerCreditCardViewModel =
                repository.SaveSubOrderLineItemAndViewEditCard(vmPath, true,
                contextData);
            addCustomerCreditCardViewModel.IsEditMode = true;
            addCustomerCreditCardViewModel.IsEditCreditCard = true;

            return PartialView("AddCustomerCreditCard", addCustomerCreditCardViewModel);
        }

        /// <summary>
        /// Load the edit credit card view from INV line item.
        /// </summary>
        /// <returns>Edit Credit card view.</returns>
        [Route("SaveInvOrderLineItemAndViewEditCard/{vmPath}")]
        [AuthorizedAction("AddCreditCard", PermissionType.View)]
        public virtual ActionResult SaveInvOrderLineItemAndViewEditCard(string vmPath,
                                                                       INVOrderEntryLineItem contextData)
        {
            // Same card edit sequence for an INV line item.
            var repository = Repository as OrderRepository;
            var addCustomerCreditCardViewModel =
                repository.SaveInvOrderLineItemAndViewEditCard(vmPath, true,
                contextData);
            addCustomerCreditCardViewModel.IsEditMode = true;
            addCustomerCreditCardViewModel.IsEditCreditCard = true;

            return PartialView("AddCustomerCreditCard", addCustomerCreditCardViewModel);
        }

        #endregion
        #region Grid Actions

        /// <summary>
        /// Get and load action task set in order prep screen.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="context">calling view model object.</param>
        /// <returns></returns>
        [AuthorizedAction("Entry", PermissionType.Execute)]
        [Route("OrderPrepActionOnSelectedLines/{vmPath}")]
        public virtual ActionResult OrderPrepActionOnSelectedLines(string vmPath, OrderPrepVM context)
        {
            // The repository picks both the model and the view for the action on the selected
            // lines; the view name comes back through the out parameter and is used as given.
            OrderRepository repository = Repository as OrderRepository;
            string actionEvent;
            object actionVM = repository.OrderPrepGetActions(string.IsNullOrEmpty(vmPath) ? "OrderPrep" : vmPath.Replace("-", "."), context, out actionEvent);

            return PartialView(actionEvent, actionVM);
        }

        /// <summary>
        /// Return the code dropdown for order prep screen.
        /// </summary>
        /// <param name="context">calling view model object.</param>
        /// <returns></returns>
        [Route("GetOrderPrepRateCodes")]
        public virtual JsonResult GetOrderPrepRateCodes(OrderPrepAdditionalInfo context)
        {
            // Returns the Order Prep rate codes for the posted additional information as JSON.
            OrderRepository repository = Repository as OrderRepository;

            var resultSet = repository.GetOrderPrepRateCodes(context);
            return Json(resultSet);
        }

        /// <summary>
        /// Refresh the order prep Additional Info page after bill to customer and dependent control change.
        /// </summary>
        /// <param name="context">calling view model object.</param>
        /// <returns></returns>
        [Route("RefreshOrderPrepAdditionalInfo")]
        public virtual ActionResult RefreshOrderPrepAdditionalInfo(string vmPath, OrderPrepAdditionalInfo context)
        {
            // Uses the path stored on the posted model, not the vmPath argument, when refreshing
            // the additional information after the bill-to customer changes.
            var repository = Repository as OrderRepository;
            var addtionalInfoViewModel = repository.GetOrderPrepAdditionalInformation(context.VmPath, context);
            return PartialView("MakeProgramDecisions", addtionalInfoViewModel);
        }

        /// <summary>
        /// Update the order & order line status for selected lines.
        /// </summary>
        /// <param name="context">calling view model object.</param>
        /// <returns></returns>
        [AuthorizedAction("Entry", PermissionType.Execute)]
        [Route("OrderPrepUpdateOrderStatus/{vmPath}")]
        public virtual ActionResult OrderPrepUpdateOrderStatus(string vmPath, OrderPrepVM context)
        {
            // Updates the order and line statuses, then reloads Order Prep, so the view shows the
            // new statuses.
            var repository = Repository as OrderRepository;
            repository.OrderPrepUpdateOrderStatus(context);

            var viewModel = repository.GetOrderPrepModel(string.IsNullOrEmpty(vmPath) ? "OrderPrep" : vmPath.Replace("-", "."), context);
            ActionResult result = null;
            result = PartialView("OrderPrep", viewModel);
            return result;
        }

        /// <summary>
        /// After adding product to order, redirect to Order-Prep page.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns></returns>
        [Route("SaveOrderPrepAndAddProduct/{vmPath}")]
        [AuthorizedAction("Entry", PermissionType.Execute)]
        public virtual ActionResult SaveOrderPrepAndAddProduct(string vmPath, OrderPrepVM contextData)
        {
            // Adds the product, keeps the add result on the model for the reload, and clears both
            // filters before reloading, so the posted filters are not applied to the refreshed
            // grid.
            var repository = Repository as OrderRepository;

            contextData.AddProductResult = repository.OrderPrepAddProduct(contextData);
            contextData.FilterByParticipant = null;
            contextData.FilterByProductClassAndSubsystem = null;

            var viewModel = repository.GetOrderPrepModel(string.IsNullOrEmpty(vmPath) ? "OrderPrep" : vmPath.Replace("-", "."), contextData);
            ActionResult result = null;
            result = PartialView("OrderPrep", viewModel);

            return result;
        }

        /// <summary>
        /// After deleting line item from order, redirect to Order-Prep page.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns></returns>
        [Route("SaveOrderPrepAndDeleteOrderLine/{vmPath}")]
        [AuthorizedAction("LineItemDetails", PermissionType.Update)]
        public virtual ActionResult SaveOrderPrepAndDeleteOrderLine(string vmPath, OrderPrepVM contextData)
        {
            // Deletes the line, then clears both filters and reloads, the same way as the add
            // product action.
            var repository = Repository as OrderRepository;

            repository.OrderPrepDeleteLine(contextData);
            contextData.FilterByParticipant = null;
            contextData.FilterByProductClassAndSubsystem = null;

            var viewModel = repository.GetOrderPrepModel(string.IsNullOrEmpty(vmPath) ? "OrderPrep" : vmPath.Replace("-", "."), contextData);
            ActionResult result = null;
            result = PartialView("OrderPrep", viewModel);

            return result;
        }

        /// <summary>
        /// Validate the child care for child care category subsystem's line items.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns>Order Summary view model.</returns>
        [Route("ValidateChildcare/{vmPath}")]
        public virtual ActionResult ValidateChildcare(string vmPath, OrderSummaryModel contextData)
        {
            // Rebuilds the order summary with the flag false; the child care validation happens
            // inside that model build, not in this action.
            OrderRepository repository = Repository as OrderRepository;

            var childCareValidation = ((Milerel.Web.Repositories.Generated.Base.OrderRepository)repository).GetOrderSummaryModel(string.IsNullOrEmpty(vmPath) ? "OrderSummaryView" : vmPath.Replace("-", "."), false, contextData);
            return PartialView("OrderSummary", childCareValidation);
        }

        /// <summary>
        /// Save the order prep information and load the Order Prep page again with updated Order Prep Line information.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="context">calling view model object.</param>
        /// <returns></returns>
        [AuthorizedAction("Entry", PermissionType.Execute)]
        [Route("OrderPrepSaveOrder/{VmPath}"), HttpPost]
        public virtual ActionResult OrderPrepSaveOrder(string vmPath, OrderPrepVM context)
        {
            // Saves Order Prep in two phases: first any line validation issues, then the save
            // itself, and finally a reload of the Order Prep screen.
            var repository = Repository as OrderRepository;

            //Get the issues in Order Prep Lines.
            if (!string.IsNullOrEmpty(context.OrderLinesWithValidation))
            {
                // When the posted model lists lines with validation, any issues go to the user
                // first. With none, the marker is cleared and the action calls itself once; the
                // cleared marker keeps that call out of this block.
                ResponsesContainerViewModel validationIssues = repository.GetOrderPrepValidationIssues(vmPath, context, "OrderPrepSaveOrder");

                if (validationIssues != null)
                {
                    return PartialView("ValidationIssues/ResponsesContainer", validationIssues);
                }
                else
                {
                    context.OrderLinesWithValidation = null;
                    return OrderPrepSaveOrder(vmPath, context);
                }
            }
            context.OrderLinesWithValidation = null;
            //Save Order and lines.
            var saveOrder = repository.SaveOrderPrep(string.IsNullOrEmpty(vmPath) ? "OrderPrep" : vmPath.Replace("-", ".").Replace("_", "."), context);

            if (!saveOrder)
            {
                var viewModel = repository.GetOrderPrepModel(string.IsNullOrEmpty(vmPath) ? "OrderPrep" : vmPath.Replace("-", "."), context);

                // A failed save with errors, or with no question issues, shows the reloaded
                // screen. Question issues alone bring back the ResponsesContainer for
                // "OrderPrepSaveOrder".
                if (viewModel.ErrorIssues.Any() || !viewModel.QuestionIssues.Any())
                {
                    return PartialView("OrderPrep", viewModel);
                }
                else
                {
                    ResponsesContainerViewModel validationIssues = repository.GetOrderPrepValidationIssues(vmPath, context, "OrderPrepSaveOrder");

                    if (validationIssues != null)
                    {
                        return PartialView("ValidationIssues/ResponsesContainer", validationIssues);
                    }
                    else
                    {
                        context.OrderLinesWithValidation = null;
                        OrderPrepSaveOrder(vmPath, context);
                    }
                }
            }

            // The screen is reloaded after a successful save and after the fallback above, so the
            // view shows the stored state.
            var resultViewModel = repository.GetOrderPrepModel(string.IsNullOrEmpty(vmPath) ? "OrderPrep" : vmPath.Replace("-", "."), context);
            return PartialView("OrderPrep", resultViewModel);
        }

        /// <summary>
        /// Save the order prep information and redirect to the order summary screen.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="context">calling view model object.</param>
        /// <returns></returns>
        [AuthorizedAction("Entry", PermissionType.Execute)]
        [Route("OrderPrepPlaceOrder/{VmPath}"), HttpPost]
        public virtual ActionResult OrderPrepPlaceOrder(string vmPath, OrderPrepVM context)
        {
            // Same two-phase save as OrderPrepSaveOrder, but a successful save leads to the order
            // summary instead of Order Prep.
            var repository = Repository as OrderRepository;

            //Get the issues in Order Prep Lines.
            if (!string.IsNullOrEmpty(context.OrderLinesWithValidation))
            {
                // The issues are requested under "OrderPrepPlaceOrder", and with none the marker
                // is cleared and the action calls itself once.
                ResponsesContainerViewModel validationIssues = repository.GetOrderPrepValidationIssues(vmPath, context, "OrderPrepPlaceOrder");

                if (validationIssues != null)
                {
                    return PartialView("ValidationIssues/ResponsesContainer", validationIssues);
                }
                else
                {
                    context.OrderLinesWithValidation = null;
                    return OrderPrepPlaceOrder(vmPath, context);
                }
            }
            context.OrderLinesWithValidation = null;
            //Save Order and lines.
            var saveOrder = repository.SaveOrderPrep(vmPath, context);

            if (!saveOrder)
            {
                var viewModel = repository.GetOrderPrepModel(string.IsNullOrEmpty(vmPath) ? "OrderPrep" : vmPath.Replace("-", "."), context);

                if (viewModel.ErrorIssues.Any() || !viewModel.QuestionIssues.Any())
                {
                    return PartialView("OrderPrep", viewModel);
                }
                else
                {
                    ResponsesContainerViewModel validationIssues = repository.GetOrderPrepValidationIssues(vmPath, context, "OrderPrepPlaceOrder");

                    if (validationIssues != null)
                    {
                        return PartialView("ValidationIssues/ResponsesContainer", validationIssues);
                    }
                    else
                    {
                        context.OrderLinesWithValidation = null;
                        OrderPrepPlaceOrder(vmPath, context);
                    }
                }
            }

            // The summary is built from the order number alone; an empty path becomes
            // "OrderSummaryView", and hyphens otherwise become dots.
            var resultViewModel = ((Milerel.Web.Repositories.Generated.Base.OrderRepository)repository).GetOrderSummaryModel(string.IsNullOrEmpty(vmPath) ? "OrderSummaryView" : vmPath.Replace("-", "."),
                                                                  false, new OrderSummaryModel { OrderNumber = context.OrderNumber });

            return PartialView("OrderSummary", resultViewModel);
        }

        /// <summary>
        /// Save the order prep information and redirect to the Take Payment screen.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="context">calling view model object.</param>
        /// <returns></returns>
        [AuthorizedAction("Entry", PermissionType.Execute)]
        [Route("OrderPrepTakePayment/{VmPath}"), HttpPost]
        public virtual ActionResult OrderPrepTakePayment(string vmPath, OrderPrepVM context)
        {
            // Same two-phase save for take payment. A successful save answers with an empty
            // response instead of a view.
            var repository = Repository as OrderRepository;

            //Get the issues in Order Prep Lines.
            if (!string.IsNullOrEmpty(context.OrderLinesWithValidation))
            {
                ResponsesContainerViewModel validationIssues = repository.GetOrderPrepValidationIssues(vmPath, context,
                    "OrderPrepTakePayment");

                if (validationIssues != null)
                {
                    return PartialView("ValidationIssues/ResponsesContainer", validationIssues);
                }
                else
                {
                    context.OrderLinesWithValidation = null;
                    OrderPrepTakePayment(vmPath, context);
                }
            }
            context.OrderLinesWithValidation = null;
            //Save Order and lines.
            var saveOrder = repository.SaveOrderPrep(vmPath, context);

            if (!saveOrder)
            {
                var viewModel = repository.GetOrderPrepModel(string.IsNullOrEmpty(vmPath) ? "OrderPrep" : vmPath.Replace("-", "."), context);

                if (viewModel.ErrorIssues.Any() || !viewModel.QuestionIssues.Any())
                {
                    return PartialView("OrderPrep", viewModel);
                }
                else
                {
                    ResponsesContainerViewModel validationIssues = repository.GetOrderPrepValidationIssues(vmPath,
                        context, "OrderPrepTakePayment");

                    if (validationIssues != null)
                    {
                        return PartialView("ValidationIssues/ResponsesContainer", validationIssues);
                    }
                    else
                    {
                        context.OrderLinesWithValidation = null;
                        OrderPrepTakePayment(vmPath, context);
                    }
                }
            }
            // Every path that does not return a view ends here with an empty response.
            return new EmptyResult();
        }

        #endregion
        #region Single Line Panel

        /// <summary>
        /// Load the Line details for selected order prep line.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="contextData">View Model object</param>
        /// <returns>Load the line details view.</returns>
        [Route("SaveOrderPrepAndLoadLineItemDetails/{vmPath}")]
        [AuthorizedAction("LineItemDetails", PermissionType.Execute)]
        public virtual ActionResult SaveOrderPrepAndLoadLineItemDetails(string vmPath,
                                                                        OrderPrepVM contextData)
        {
            // Saves Order Prep and loads the selected line's details, choosing the view from the
            // line's product subsystem.
            var repository = Repository as OrderRepository;
            var viewModel = repository.SaveOrderPrepAndLoadLineItemDetails(vmPath, contextData);

            ActionResult result = null;
            // INV, SUB, MTG, MISC and MBR each get their own line item view. Any other subsystem,
            // including null, falls back to the MISC view. Each as-cast yields null when the model
            // is not of that type, and the view then gets a null model.
            switch (viewModel.ProductSubsystem)
            {
                case "INV":
                    result = PartialView("INVOrderEntryLineItem", viewModel as INVOrderEntryLineItem);
                    break;
                case "SUB":
                    result = PartialView("SubOrderEntryLineItem", viewModel as SUBOrderEntryLineItem);
                    break;
                case "MTG":
                    result = PartialView("MTGOrderEntryLineItem", viewModel as MTGOrderEntryLineItem);
                    break;
                case "MISC":
                    result = PartialView("MISCOrderEntryLineItem", viewModel as MISCOrderEntryLineItem);
                    break;
                case "MBR":
                    result = PartialView("MBROrderEntryLineItem", viewModel as MBROrderEntryLineItem);
                    break;
                default:
                    result = PartialView("MISCOrderEntryLineItem", viewModel as MISCOrderEntryLineItem);
                    break;
            }
            return result;
        }

        /// <summary>
        /// Load the Single Line item panel for line item summary details.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="contextData">View Model object</param>
        /// <returns>Load the single line panel view.</returns>
        [Route("SaveOrderPrepAndLoadSingleLineItemDeductions/{vmPath}")]
        public virtual ActionResult SaveOrderPrepAndLoadSingleLineItemDeductions(string vmPath, OrderPrepVM contextData)
        {
            // Saves Order Prep and loads the deduction details of the single selected line.
            OrderRepository repository = Repository as OrderRepository;
            PricingLineItems viewModel = repository.SaveOrderPrepAndLoadSingleLineItemDeductions(vmPath, contextData);

            ActionResult result = null;
            result = PartialView("SingleLineItemDeductions", viewModel);
            return result;
        }

        /// <summary>
        /// Load the grade and additional info for the selected order prep line.
        /// </summary>
        /// <param name="contextData">View Model object</param>
        /// <returns></returns>
        [Route("SaveOrderPrepAndGradeAdditionalInfo/{context}"), HttpPost]
        public virtual ActionResult SaveOrderPrepAndGradeAdditionalInfo(string vmpath, OrderPrepVM contextData)
        {
            // Saves Order Prep and loads the grade and additional information for the selected
            // line.
            OrderRepository repository = Repository as OrderRepository;
            var preferencesVM = repository.SaveOrderPrepAndGradeAdditionalInfo(vmpath, contextData);
            return PartialView("GradeAdditionalInfo", preferencesVM);
        }

        [Route("SaveOrderPrepAndFacilityCardList/{vmPath}")]
        public virtual ActionResult SaveOrderPrepAndFacilityCardList(string vmPath,
                                                                      OrderPrepVM contextData)
        {
            // Like the order entry version above, but the line is matched on OrderLineNumber in
            // AllOrderPrepLines. No match means a null line and a thrown exception. The shared
            // guid is passed as null, and IsOrderPrepWorkflow marks the card list as opened from
            // Order Prep.
            var repository = Repository as OrderRepository;
            var orderPrepViewModel = repository.GetOrderPrepModel(vmPath, contextData);

            var orderCustomerRepository = Repository as Milerel.Web.Repositories.Community.OrderRepository;

            //get the orderline for which we are calling for FacilityCard individuals.
            var orderLine = orderPrepViewModel.AllOrderPrepLines.Where(x => x.OrderLineNumber == contextData.SelectedOrderLineNum).FirstOrDefault();

            var viewModel = orderCustomerRepository.GetFaciltyCardAccessInfo(contextData, orderLine.ShipToMasterCustomerId,
                                                    orderLine.ShipToSubCustomerId,
                                                    orderPrepViewModel.OrderNumber,
                                                    orderPrepViewModel.OrderDate.ToShortDateString(), null);

            viewModel.CallerViewModelGuid = contextData.ViewModelGuid;
            viewModel.IsOrderPrepWorkflow = true;
            return PartialView("OrderRelationshipFacilityCardList", viewModel);
        }

        [Route("SaveOrderPrepAndLoadCCParticipant/{VmPath}")]
        public virtual ActionResult SaveOrderPrepAndLoadCCParticipant(string vmPath, OrderPrepVM contextData)
        {
            // Saves Order Prep and loads the child care participants into the details view.
            OrderRepository repository = Repository as OrderRepository;
            var viewModel = repository.SaveOrderPrepAndLoadCCParticipant(vmPath, contextData);
            return PartialView("ChildCareParticipationDetails", viewModel);
        }

        #endregion

        #region Membership 

        [Route("SaveOrderPrepAndOpenSharedMembership/{vmPath}")]
        public virtual ActionResult SaveOrderPrepAndOpenSharedMembership(string vmPath, OrderPrepVM context)
        {
            // Same two-phase save as the other Order Prep saves, then the shared membership list
            // for the selected line.
            var repository = Repository as OrderRepository;

            //Get the issues in Order Prep Lines.
            if (!string.IsNullOrEmpty(context.OrderLinesWithValidation))
            {
                // The first validation request uses "OrderPrepPlaceOrder", and the one after a
                // failed save uses "SaveOrderPrepAndOpenSharedMembership".
                ResponsesContainerViewModel validationIssues = repository.GetOrderPrepValidationIssues(vmPath, context, "OrderPrepPlaceOrder");

                if (validationIssues != null)
                {
                    return PartialView("ValidationIssues/ResponsesContainer", validationIssues);
                }
                else
                {
                    context.OrderLinesWithValidation = null;
                    SaveOrderPrepAndOpenSharedMembership(vmPath, context);
                }
            }
            context.OrderLinesWithValidation = null;
            //Save Order and lines.
            var saveOrder = repository.SaveOrderPrep(vmPath, context);

            // The model is reloaded whether or not the save succeeded, so the membership request
            // below takes the order number, ship-to customer and date from the stored state.
            var viewModel = repository.GetOrderPrepModel(string.IsNullOrEmpty(vmPath) ? "OrderPrep" : vmPath.Replace("-", "."), context);
            if (!saveOrder)
            {
                if (viewModel.ErrorIssues.Any() || !viewModel.QuestionIssues.Any())
                {
                    return PartialView("OrderPrep", viewModel);
                }
                else
                {
                    ResponsesContainerViewModel validationIssues = repository.GetOrderPrepValidationIssues(vmPath, context, "SaveOrderPrepAndOpenSharedMembership");

                    if (validationIssues != null)
                    {
                        return PartialView("ValidationIssues/ResponsesContainer", validationIssues);
                    }
                    else
                    {
                        context.OrderLinesWithValidation = null;
                        SaveOrderPrepAndOpenSharedMembership(vmPath, context);
                    }
                }
            }

            // The list opens with both CalledFromOrderEntry and OrderPrepWorkflow set, which
            // SaveMemberAssociatesInfo later passes along from its posted model.
            return CustomerSharedMembership
                (null, new CustomerSharedMemberInfosVM()
                {
                    OrderNumber = viewModel.OrderNumber,
                    CalledFromOrderEntry = true,
                    OrderPrepWorkflow = true,
                    OrderLineNumber = context.SelectedOrderLineNum,
                    ShipMasterCustomerId = viewModel.ShipToMCID,
                    ShipSubCustomerId = viewModel.ShipToSCID,
                    CallerViewModelGuid = context.ViewModelGuid,
                    OrderDate = viewModel.OrderDate,
                    OrderDateString = viewModel.OrderDate.ToShortDateString()
                }
           );
        }

        #endregion

        /// <summary>
        /// Save the completion status for selected order line.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns></returns>
        [Route("SaveOrderPrepChangeLineStatus/{vmPath}")]
        [AuthorizedAction("LineItemDetails", PermissionType.Update)]
        public virtual ActionResult SaveOrderPrepChangeLineStatus(string vmPath, OrderPrepVM contextData)
        {
            // Saves the completion status of the selected line and renders the updated Order Prep
            // screen the repository returns.
            OrderRepository repository = Repository as OrderRepository;
            var viewModel = repository.SaveOrderPrepChangeLineStatus(string.IsNullOrEmpty(vmPath) ? "OrderPrep" : vmPath.Replace("-", "."), contextData);

            return PartialView("OrderPrep", viewModel);
        }

        /// <summary>
        /// load the sub product sub screen with sub related prerequisute from order prep value.
        /// </summary>
        /// <param name="vmPath">View Model going to get executed path.</param>
        /// <param name="contextData">calling view model object.</param>
        /// <returns>Renders the sub screen.</returns>
        [Route("SaveOrderPrepAndLoadAddSubProductToOrder/{vmPath}")]
        public virtual ActionResult SaveOrderPrepAndLoadAddSubProductToOrder(string vmPath, OrderPrepVM contextData)
        {
            // Saves Order Prep and loads the add product form with the SUB prerequisites taken
            // from Order Prep.
            OrderRepository repository = Repository as OrderRepository;
            var viewModel = repository.SaveOrderPrepAndLoadAddSubProductToOrder(vmPath, contextData);

            return PartialView("AddProductToOrder", viewModel);
        }

        [Route("GetDRATATIXProductClassCode")]
        public virtual JsonResult GetDRATATIXProductClassCode(ApplicationSubCodeRequest appSubCodeRequest)
        {
            // Returns the GetDRATATIXPrdocutClassCodes list for the posted request as the
            // Collection of a JSON lookup.
            var repository = Repository as OrderRepository;

            var result = new LookUpTypeViewModelColl();
            result.Collection = repository.GetDRATATIXPrdocutClassCodes(appSubCodeRequest);
            return Json(result);
        }

        #endregion

        [AuthorizedAction("Entry", PermissionType.Execute)]
        [Route("OrderPrepGetValidationIssue/{VmPath}"), HttpPost]
        public virtual ActionResult OrderPrepGetValidationIssue(string vmPath, OrderPrepVM context)
        {
            // Checks the selected line before it opens. A line with validation issues gets the
            // Order Prep screen or the issues container, a line with required questions gets the
            // questionnaire, and anything else gets an empty response.
            OrderRepository repository = Repository as OrderRepository;

            if (!string.IsNullOrEmpty(context.OrderLinesWithValidation))
            {
                // The selected line must be in AllOrderPrepLines, because orderLineViewModel is
                // read without a null check.
                var viewModel = repository.GetOrderPrepModel(string.IsNullOrEmpty(vmPath) ? "OrderPrep" : vmPath.Replace("-", "."), context);
                var orderLineViewModel = viewModel.AllOrderPrepLines.Where(o => o.OrderLineNumber == context.SelectedOrderLineNum).FirstOrDefault();

                if (orderLineViewModel.IsValidationIssuesExist)
                {
                    //Open the Order Prep Page with Errors.
                    if (viewModel.ErrorIssues.Any() || !viewModel.QuestionIssues.Any())
                    {
                        return PartialView("OrderPrep", viewModel);
                    }
                    //Get the issues in Order Prep Lines.
                    var validationIssues = repository.GetOrderPrepValidationIssues(vmPath, context, "SaveOrderPrepAndLoadValidation");

                    // IsValidateOnly reloads the screen even when issues were found, so a
                    // validate-only request never opens the container.
                    if (context.IsValidateOnly)
                    {
                        viewModel = repository.GetOrderPrepModel(string.IsNullOrEmpty(vmPath) ? "OrderPrep" : vmPath.Replace("-", "."), context);
                        return PartialView("OrderPrep", viewModel);
                    }
                    else
                    {
                        // The container opens only for a non-empty issue list; otherwise control
                        // falls through to the empty response.
                        if (validationIssues != null && validationIssues.Issues != null && validationIssues.Issues.Count > 0)
                        {
                            return PartialView("ValidationIssues/ResponsesContainer", validationIssues);
                        }
                    }
                }
                else if (orderLineViewModel.IsRequiredQuestionExists)
                {
                    // A line without validation issues but with required questions opens its
                    // questionnaire in the grade view.
                    var preferencesVM = repository.OrderPrepInitQuestionare(vmPath, context);
                    return PartialView("GradeAdditionalInfo", preferencesVM);
                }
            }

            return new EmptyResult();
        }

        public virtual ActionResult AllAnswerInfoLoadPrevious(string vmpath, PreferencesVM contextData)
        {
            // Loads the Order Prep questionnaire through the same OrderPrepGetQuestionare call
            // that SaveAllAnswerInfo uses for SaveAndContinue, without saving answers first.
            var repository = Repository as OrderRepository;
            PreferencesVM preferencesVM = repository.OrderPrepGetQuestionare(vmpath, contextData);
            return PartialView("GradeAdditionalInfo", preferencesVM);
        }

    }
}
