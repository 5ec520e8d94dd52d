/*
 * An MVC controller that returns partial views for a financial workflow: paying an order's open
 * balance, adding orders, transferring credit balances, accepting and applying payments, and
 * opening choosers from those screens. Each action casts the inherited Repository to
 * IFARRepository, has it build or update the view model for the posted data at a view-model path,
 * and renders a partial view of the result. The "SaveXAndLoadY" actions first run the current
 * screen's repository method on the posted model, then build the next screen's model at a sibling
 * path and link it back through CallerViewModelGuid. The two actions that open payment entry first
 * call CheckValidPaymentBatch and, when no direct batch is reported, return a batch chooser whose
 * continue event re-enters the flow. ApplyTransfer and ApplyPayment return an empty result on
 * success, or the form or a responses container when the apply fails.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web.Mvc;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Common;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Repositories.Shared.Interfaces;

namespace Milerel.Web.Controllers.Shared.Base
{
    [RoutePrefix("FAR")]
    public class FARController : BaseController
    {
        [Route("FARContainer/{vmPath}")]
        public virtual ActionResult FARContainer(string vmPath, Milerel.Web.Models.Shared.Financials.FARContainerViewModel contextData)
        {
            // The route segment carries the path with hyphens, which become dots here, so
            // "Page-Far" becomes "Page.Far"; an empty segment falls back to the root path
            // "FARContainer".
            contextData.VmPath = string.IsNullOrEmpty(vmPath) ? "FARContainer" : vmPath.Replace("-", ".");
            return PartialView("Financials/FARContainer", contextData);
        }

        [Route("PayOpenBalance/{vmPath}")]
        [HttpPost]
        [Milerel.Owin.Security.MixedAuth.FilterAttributes.AuthorizedSharedAction("PayOpenBalance", Owin.Security.MixedAuth.PermissionType.READ)]
        public virtual ActionResult PayOpenBalance(string vmPath, Milerel.Web.Models.Shared.Financials.PayOpenBalanceViewModel contextData)
        {
            // Every action repeats this cast; it throws InvalidCastException if the repository
            // wired into this controller does not implement IFARRepository.
            var repository = (IFARRepository)Repository;
            // Apart from its route and permission, this differs from RefreshPayOpenBalance only in
            // the final argument, which is false here and true there.
            return PartialView("Financials/PayOpenBalance", repository.PayOpenBalance(vmPath, true, contextData, false));
        }

        [Route("AddOrderControl/{vmPath}")]
        [HttpPost]
        public virtual ActionResult AddOrderControl(string vmPath, Milerel.Web.Models.Shared.Financials.AddOrderControlViewModel contextData)
        {
            var repository = (IFARRepository)Repository;
            return PartialView("Financials/AddOrderControl", repository.AddOrderControl(vmPath, true, contextData));
        }

        [Route("SavePayOpenBalanceAndLoadAddOrderControl/{vmPath}")]
        [HttpPost]
        public virtual ActionResult SavePayOpenBalanceAndLoadAddOrderControl(string vmPath, Milerel.Web.Models.Shared.Financials.PayOpenBalanceViewModel contextData)
        {
            var repository = (IFARRepository)Repository;
            var payOpenBalance = repository.PayOpenBalance(vmPath, true, contextData, false);
            // The new model lives beside the saved one. An empty vmPath gives
            // "AddOrderControlView"; otherwise ".AddOrderControlView" is appended to the
            // GetParentVMPath(0) result. Replace runs after concatenation, so hyphens from the
            // parent path are converted too. The fresh model starts blank: empty guid,
            // DateTime.MinValue search date, zero balance and quantity. Only CallerViewModelGuid
            // is filled, with the guid of the pay-open-balance model just saved.
            var m = repository.AddOrderControl(string.IsNullOrEmpty(vmPath) ? "AddOrderControlView" : (vmPath.GetParentVMPath(0)   + ".AddOrderControlView").Replace("-", "."), true, new Milerel.Web.Models.Shared.Financials.AddOrderControlViewModel() { ViewModelGuid = "", CallerViewModelGuid = payOpenBalance.ViewModelGuid, SearchOrderDate = DateTime.MinValue, OrderBalance = 0.00m, OrderQuantity = 0L });
            return PartialView("Financials/AddOrderControl", m);
        }

        [Route("SearchOrders/{vmPath}")]
        [HttpPost]
        public virtual ActionResult SearchOrders(string vmPath, Milerel.Web.Models.Shared.Financials.AddOrderControlViewModel contextData)
        {
            var repository = (IFARRepository)Repository;
            // SearchOrders and SearchOrdersMoreData render the same AddOrderControl view; they
            // differ only in which repository method fills the model.
            return PartialView("Financials/AddOrderControl", repository.SearchOrders(vmPath, true, contextData));
        }

        [Route("SearchOrdersMoreData/{vmPath}")]
        [HttpPost]
        public virtual ActionResult SearchOrdersMoreData(string vmPath, Milerel.Web.Models.Shared.Financials.AddOrderControlViewModel contextData)
        {
            var repository = (IFARRepository)Repository;
            return PartialView("Financials/AddOrderControl", repository.SearchOrdersMoreData(vmPath, true, contextData));
        }

        [Route("ApplyTransfer/{vmPath}")]
        [HttpPost]
        [Milerel.Owin.Security.MixedAuth.FilterAttributes.AuthorizedSharedAction("TransferCreditBalance", Owin.Security.MixedAuth.PermissionType.WRITE)]
        public virtual ActionResult ApplyTransfer(string vmPath, Milerel.Web.Models.Shared.Financials.TransferCreditBalanceViewModel contextData)
        {
            var repository = (IFARRepository)Repository;
            // The posted transfer is first rebuilt through TransferCreditBalance, which also
            // gathers its issues. The built model, not the raw post, goes to ApplyTransfer, which
            // returns true on success.
            var tb = repository.TransferCreditBalance(vmPath, true, contextData);
            if (!repository.ApplyTransfer(tb))
            {
                // On failure the form is shown again when there is any error issue, or when there
                // are no question issues at all. Only a failure with questions and no errors leads
                // to the responses container.
                if (tb.ErrorIssues.Any() || !tb.QuestionIssues.Any())
                    return PartialView("Financials/TransferCreditBalance", tb);
                else
                {
                    // For vmPath "Page-Transfer" this gives "Page.Transfer.ResponsesContainer".
                    // The save event becomes "Page.Transfer.ResponsesContainer.ApplyTransfer" and
                    // the cancel event "...TransferCreditBalance". BusinessViewModelGuid comes
                    // from the posted data rather than from tb.
                    var ccvmPath = vmPath.Replace("-", ".") + ".ResponsesContainer";
                    ResponsesContainerViewModel rcvm = new ResponsesContainerViewModel()
                    {
                        Issues = tb.Issues,
                        SaveEventName = ccvmPath + ".ApplyTransfer",
                        CancelEventName = ccvmPath + ".TransferCreditBalance",
                        BusinessViewModelGuid = contextData.ViewModelGuid,
                        VmPath = vmPath.Replace("-", ".")

                    };
                    return PartialView("ValidationIssues/ResponsesContainer",  rcvm);
                }


            }
            else
                return new EmptyResult();
        }

        [Route("TransferCreditBalance/{vmPath}")]
        [HttpPost]
        [Milerel.Owin.Security.MixedAuth.FilterAttributes.AuthorizedSharedAction("TransferCreditBalance", Owin.Security.MixedAuth.PermissionType.READ)]
        public virtual ActionResult TransferCreditBalance(string vmPath, Milerel.Web.Models.Shared.Financials.TransferCreditBalanceViewModel contextData)
        {
            var repository = (IFARRepository)Repository;
            return PartialView("Financials/TransferCreditBalance", repository.TransferCreditBalance(vmPath, true, contextData));

        }

        [Route("SavePayOpenBalanceAndRemoveLine/{vmPath}")]
        [HttpPost]
        public virtual ActionResult SavePayOpenBalanceAndRemoveLine(string vmPath, Milerel.Web.Models.Shared.Financials.PayOpenBalanceViewModel contextData)
        {
            var repository = (IFARRepository)Repository;
            var m = repository.PayOpenBalance(vmPath, true, contextData, false);
            // Saving first lets the line removal work on the model produced by PayOpenBalance, and
            // the updated model is shown on the same view.
            return PartialView("Financials/PayOpenBalance", repository.RemoveOrderLine(vmPath, true, m));
        }

        [Route("SavePayOpenBalanceAndLoadAcceptPayment/{vmPath}")]
        [HttpPost]
        public virtual ActionResult SavePayOpenBalanceAndLoadAcceptPayment(string vmPath, Milerel.Web.Models.Shared.Financials.PayOpenBalanceViewModel contextData)
        {
            var repository = (IFARRepository)Repository;
            // The balance screen is saved before the batch check, so its state exists whichever
            // branch follows. Its guid becomes the caller guid for the chooser or the payment
            // screen.
            var payOpenBalance = repository.PayOpenBalance(vmPath, true, contextData, false);
            //batch workflow check
            var acceptPayment = repository.CheckValidPaymentBatch(true, new Milerel.Web.Models.Shared.Financials.AcceptPaymentModel());
            if (acceptPayment.IsDirectBatch == false)
            {
                // Drops the last dotted segment and its separator. For "Page-Far-PayOpenBalance"
                // the dotted form has 23 characters and the last segment 14, so Substring(0, 8)
                // gives "Page.Far". vmPath needs at least one hyphen or dot; otherwise the length
                // is negative and Substring throws.
                var callerEventNamespace = vmPath.Replace('-', '.').Substring(0,
                    vmPath.Length - vmPath.Replace('-', '.').Split('.').Last().Length - 1);
                // The chooser lists only batches for the logged-in user as editing operator, with
                // a direct or deferred posting workflow. The workflow value is passed as one
                // literal string holding both quoted names.
                var searchBatchFilter = new Dictionary<string, string>
                                            {
                                                {"EditingOperator", LoggedInUserId},
                                                {"PaymentWorkflowFilter", "'DIRECT_POSTING', 'DEFERRED_POSTING'"}
                                            };
                // Continue re-runs this same action once a batch is chosen, and cancel refreshes
                // the pay-open-balance screen. The accept-payment guid from the check is carried
                // as the continue guid.
                var batchChooserVm = new Milerel.Web.Models.Shared.Shared.BatchChooser()
                {
                    Alert = "A Direct Posting or Deferred Posting batch is required to enter payments. Select a batch for edit, or cancel to return to the previous page.",
                    CancelEvent = callerEventNamespace + ".RefreshPayOpenBalance",
                    ContinueEvent = callerEventNamespace + ".SavePayOpenBalanceAndLoadAcceptPayment",
                    ContinueViewModelGuid = acceptPayment.ViewModelGuid,
                    CallerViewModelGuid = payOpenBalance.ViewModelGuid
                };
                // A SharedRepository builds the chooser, given this controller repository's State
                // so it works on the same request state.
                var batchRepository = new Milerel.Web.Repositories.Shared.SharedRepository() { State = Repository.State };
                return PartialView("BatchChooser/BatchChooser", batchRepository.GetBatchChooserViewModel(callerEventNamespace + ".BatchChooser", true, batchChooserVm, searchBatchFilter));
            }
            // The payment model is built at the sibling path "AcceptPaymentView", or at that bare
            // name when vmPath is empty. It receives only the order lines marked IsSelected, the
            // order number and date, the unapplied receipt amount, and the publish events from the
            // post. Its mode is "BalancePayment", and it reuses the guid returned by the batch
            // check.
            var apm = repository.GetAcceptPaymentModel(string.IsNullOrEmpty(vmPath) ? "AcceptPaymentView" : (vmPath.GetParentVMPath(0) + ".AcceptPaymentView").Replace("-", "."), true, new Milerel.Web.Models.Shared.Financials.AcceptPaymentModel() { CompletePublishEvent = contextData.CompletePublishEvent, CancelPublishEvent = contextData.CancelPublishEvent,  SelectedOrderLines = payOpenBalance.OrderLineDetails.Where(l => l.IsSelected).ToList(), OrderNumber = payOpenBalance.OrderNumber, OrderDate = payOpenBalance.OrderDate, CallerViewModelGuid = payOpenBalance.ViewModelGuid, ViewModelGuid = acceptPayment.ViewModelGuid, Mode = "BalancePayment", UnappliedReceiptAmount = payOpenBalance.UnappliedReceiptAmount });
            if (!string.IsNullOrEmpty(apm.Batch))
            {
                // Only a non-empty batch is stored, under claim "CurrentOpenBatchId"; an empty one
                // leaves any existing claim untouched.
                SetClaim("CurrentOpenBatchId", apm.Batch);
            }
            return PartialView("Financials/AcceptPayment", apm);
        }

        [Route("SavePayOpenBalanceAndLoadTransferCreditBalance/{vmPath}")]
        [HttpPost]
        public virtual ActionResult SavePayOpenBalanceAndLoadTransferCreditBalance(string vmPath, Milerel.Web.Models.Shared.Financials.PayOpenBalanceViewModel contextData)
        {
            var repository = (IFARRepository)Repository;
            var payOpenBalance = repository.PayOpenBalance(vmPath, true, contextData, false);
            // Unlike the other SaveAndLoad actions, the caller guid here is the saved model's own
            // CallerViewModelGuid, not its ViewModelGuid. SelectedOrderNumber is filled from
            // SelectedOrderLine.
            var m = repository.TransferCreditBalance(string.IsNullOrEmpty(vmPath) ? "TransferCreditBalanceView" : (vmPath.GetParentVMPath(0) + ".TransferCreditBalanceView").Replace("-", "."), true, new Milerel.Web.Models.Shared.Financials.TransferCreditBalanceViewModel()
            {
                SelectedOrderNumber = payOpenBalance.SelectedOrderLine,
                SelectedOrderLineNumber = payOpenBalance.SelectedOrderLineNumber,
                CallerViewModelGuid = payOpenBalance.CallerViewModelGuid,
                OrderDate = payOpenBalance.OrderDate
            });
            return PartialView("Financials/TransferCreditBalance", m);
        }

        [Route("ReceiptReview/{vmPath}")]
        [HttpPost]
        public virtual ActionResult ReceiptReview(string vmPath, Milerel.Web.Models.Shared.Financials.ReceiptReviewViewModel contextData)
        {
            var repository = (IFARRepository)Repository;
            var vmModel = repository.ReceiptReview(vmPath, true, contextData);
            return PartialView("Financials/ReceiptReview", vmModel);
        }

        [Route("RefreshPayOpenBalance/{vmPath}")]
        [HttpPost]
        [Milerel.Owin.Security.MixedAuth.FilterAttributes.AuthorizedSharedAction("PayOpenBalance", Owin.Security.MixedAuth.PermissionType.READ)]
        public virtual ActionResult RefreshPayOpenBalance(string vmPath, Milerel.Web.Models.Shared.Financials.PayOpenBalanceViewModel contextData)
        {
            var repository = (IFARRepository)Repository;
            // Same view and permission as PayOpenBalance, but the final argument is true.
            return PartialView("Financials/PayOpenBalance", repository.PayOpenBalance(vmPath, true, contextData, true));
        }

        [Milerel.Owin.Security.MixedAuth.FilterAttributes.AuthorizedSharedAction("ApplyPayment", Owin.Security.MixedAuth.PermissionType.WRITE)]
        [Route("ApplyPayment/{vmPath}")]
        public virtual ActionResult ApplyPayment(string vmPath, Milerel.Web.Models.Shared.Financials.AcceptPaymentModel contextData)
        {
            var repository = (IFARRepository)Repository;
            // The posted model is rebuilt before ApplyPayment, and the outcome follows
            // ApplyTransfer. Errors, or no questions at all, re-show the form, and questions alone
            // open the responses container.
            var apm = repository.GetAcceptPaymentModel(vmPath, true, contextData);
            if (!repository.ApplyPayment(vmPath, true, apm))
            {
                if (apm.ErrorIssues.Any() || !apm.QuestionIssues.Any())
                    return PartialView("Financials/AcceptPayment", apm);
                else
                {
                    // For vmPath "Page-Pay" the save event becomes
                    // "Page.Pay.ResponsesContainer.ApplyPayment" and the cancel event
                    // "Page.Pay.ResponsesContainer.AcceptPayment".
                    var ccvmPath = vmPath.Replace("-", ".") + ".ResponsesContainer";
                    ResponsesContainerViewModel rcvm = new ResponsesContainerViewModel()
                    {
                        Issues = apm.Issues,
                        SaveEventName = ccvmPath + ".ApplyPayment",
                        CancelEventName = ccvmPath + ".AcceptPayment",
                        BusinessViewModelGuid = contextData.ViewModelGuid,
                        VmPath = vmPath.Replace("-", ".")

                    };
                    return PartialView("ValidationIssues/ResponsesContainer", rcvm);
                }


            }
            else
                return new EmptyResult();
        }

        [Route("SaveAcceptPaymentAndLoadChooser/{vmPath}")]
        public virtual ActionResult SaveAcceptPaymentAndLoadChooser(string vmPath, Milerel.Web.Models.Shared.Financials.AcceptPaymentModel contextData)
        {
            var repository = (IFARRepository)Repository;
            // The payment model is saved, but only its GenericLookUpViewModel is rendered, in the
            // generic lookup view.
            var apm = repository.GetAcceptPaymentModel(vmPath, true, contextData);
            ActionResult ar = null;
            ar = PartialView("Chooser/GenericLookUpControl", apm.GenericLookUpViewModel);
            return ar;
        }

        [Route("SaveAddOrderControlAndLoadBillCustomerChooser/{vmPath}")]
        public virtual ActionResult SaveAddOrderControlAndLoadBillCustomerChooser(string vmPath, Milerel.Web.Models.Shared.Financials.AddOrderControlViewModel contextData)
        {
            var repository = (IFARRepository)Repository;
            // The bodies of this action and the next two are the same: save the add-order model,
            // then render its GenericLookUpViewModel.
            var apm = repository.AddOrderControl(vmPath, true, contextData);
            ActionResult ar = null;
            ar = PartialView("Chooser/GenericLookUpControl", apm.GenericLookUpViewModel);
            return ar;
        }

        [Route("SaveAddOrderControlAndLoadShipCustomerChooser/{vmPath}")]
        public virtual ActionResult SaveAddOrderControlAndLoadShipCustomerChooser(string vmPath, Milerel.Web.Models.Shared.Financials.AddOrderControlViewModel contextData)
        {
            var repository = (IFARRepository)Repository;
            var apm = repository.AddOrderControl(vmPath, true, contextData);
            ActionResult ar = null;
            ar = PartialView("Chooser/GenericLookUpControl", apm.GenericLookUpViewModel);
            return ar;
        }

        [Route("SaveAddOrderControlAndLoadOrderChooser/{vmPath}")]
        public virtual ActionResult SaveAddOrderControlAndLoadOrderChooser(string vmPath, Milerel.Web.Models.Shared.Financials.AddOrderControlViewModel contextData)
        {
            var repository = (IFARRepository)Repository;
            var apm = repository.AddOrderControl(vmPath, true, contextData);
            ActionResult ar = null;
            ar = PartialView("Chooser/GenericLookUpControl", apm.GenericLookUpViewModel);
            return ar;
        }

        [Milerel.Owin.Security.MixedAuth.FilterAttributes.AuthorizedSharedAction("Payment", Owin.Security.MixedAuth.PermissionType.WRITE)]
        [Route("AcceptPayment/{vmPath}")]
        public virtual ActionResult AcceptPayment(string vmPath, Milerel.Web.Models.Shared.Financials.AcceptPaymentModel context)
        {
            var repository = (IFARRepository)Repository;
            // Here the batch check runs on the posted model itself, and its result is what the
            // rest of the action uses.
            var acceptPayment = repository.CheckValidPaymentBatch(true, context);
            if (acceptPayment.IsDirectBatch == false)
            {
                // Same parent-namespace trim as in SavePayOpenBalanceAndLoadAcceptPayment, with
                // the same need for a separator in vmPath.
                var callerEventNamespace = vmPath.Replace('-', '.').Substring(0,
                    vmPath.Length - vmPath.Replace('-', '.').Split('.').Last().Length - 1);
                var searchBatchFilter = new Dictionary<string, string>
                                            {
                                                {"EditingOperator", LoggedInUserId},
                                                {"PaymentWorkflowFilter", "'DIRECT_POSTING', 'DEFERRED_POSTING'"}
                                            };
                // Cancel goes to the publish event carried by the checked model. Continue goes to
                // the sibling RefreshAcceptPayment event, and the order number is passed as caller
                // context. The same guid serves as both continue and caller guid.
                var batchChooserVm = new Milerel.Web.Models.Shared.Shared.BatchChooser()
                {
                    Alert = "A Direct Posting or Deferred Posting batch is required to enter payments. Select a batch for edit, or cancel to return to the previous page.",
                    CancelEvent = acceptPayment.CancelPublishEvent,
                    ContinueEvent = callerEventNamespace + ".RefreshAcceptPayment",
                    ContinueViewModelGuid = acceptPayment.ViewModelGuid,
                    CallerViewModelGuid = acceptPayment.ViewModelGuid,
                    CallerContext = new Dictionary<string, string> { { "OrderNumber", acceptPayment.OrderNumber } }
                };
                var batchRepository = new Milerel.Web.Repositories.Shared.SharedRepository() { State = Repository.State };
                return PartialView("BatchChooser/BatchChooser", batchRepository.GetBatchChooserViewModel(callerEventNamespace + ".BatchChooser", true, batchChooserVm, searchBatchFilter));
            }

            // This action already sits at the payment path, so vmPath is converted in place rather
            // than moved to a sibling; the empty fallback is "AcceptPaymentView".
            var apm = repository.GetAcceptPaymentModel(string.IsNullOrEmpty(vmPath) ? "AcceptPaymentView" : vmPath.Replace("-", "."), true, acceptPayment);
            //set open batch id as claim
            if (!string.IsNullOrEmpty(apm.Batch))
            {
                SetClaim("CurrentOpenBatchId", apm.Batch);
            }

            return PartialView("Financials/AcceptPayment", apm);
        }

        [Route("SaveAcceptPaymentAndLoadSavedCreditCards/{vmPath}")]
        public virtual ActionResult SaveAcceptPaymentAndLoadSavedCreditCards(string vmPath, Milerel.Web.Models.Shared.Financials.AcceptPaymentModel contextData)
        {
            var repository = (IFARRepository)Repository;
            var apm = repository.GetAcceptPaymentModel(vmPath, true, contextData);

            // The saved payment model supplies the card search: payor master and sub customer ids,
            // order number and date, current batch and the caller guid. The target event comes
            // from the posted CompletePublishEvent.
            var searchCreteria = new Milerel.Web.Models.Shared.CustomerCreditCard.CustomerCreditCardListVM()
            {
                MasterCustomerId = apm.PayorMCID,
                SubCustomerId = apm.PayorSCID,
                OrderDate = apm.OrderDate,
                OrderNumber = apm.OrderNumber,
                CurrentBatch = apm.Batch,
                CallerViewModelGuid = apm.ViewModelGuid,
                TargetEventName = contextData.CompletePublishEvent
            };
            var creditCardList = searchCreteria;
            // The result replaces the criteria object and is rendered in the saved-cards chooser;
            // an empty vmPath uses the path "SavedCreditCards".
            creditCardList = repository.GetCustomerCreditCardListInBatch(string.IsNullOrEmpty(vmPath) ? "SavedCreditCards" : vmPath.Replace("-", "."), creditCardList);
            ActionResult ar = null;
            ar = PartialView("CustomerCreditCard/SavedCreditCardsChooser", creditCardList);
            return ar;
        }

    }
}
