/*
 * Serves the AccountingBatch screens over MVC routes under the AccountingBatch prefix. Each action
 * turns its optional context segment into a dotted view-model path, falling back to a fixed
 * default name, and asks the repository for a model that it renders as a partial view. Save and
 * delete actions branch on the returned issues: they re-render the form on errors, show a
 * responses container on questions, and return an empty result otherwise. The Helpers region
 * returns JSON for client-side calls and keeps the current open batch id in the user's claims,
 * which Validation also sets or clears.
 */
using System.Collections.Generic;
using System.Linq;
using System.Web.Mvc;
using Milerel.Owin.Security.MixedAuth;
using Milerel.Owin.Security.MixedAuth.FilterAttributes;
using Milerel.Web.Common;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Generated.AccountingBatch;
using Milerel.Web.Models.Generated.AccountingBatch.Contexts;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.Models.Shared.CRUD;
using ModuleContext = Milerel.Web.Models.Generated.AccountingBatch.Contexts.ModuleContext;
using Utils = Milerel.Web.Common.Utils;

namespace Milerel.Web.Controllers.Generated.Base
{
    [RoutePrefix("AccountingBatch")]
    [Route("{action=index}")]
    [AuthorizeAttribute]
    public partial class AccountingBatchController : BaseGenController
    {
        #region Properties
        /// <summary>
        /// Typed view of the inherited Repository. The `as` cast yields null when Repository does
        /// not implement IAccountingBatchRepository, so the actions that dereference this property
        /// directly rely on that type. The helper methods cast again and check for null instead.
        /// </summary>
        public IAccountingBatchRepository AccountingBatchRepository
        {
            get
            {
				return Repository as IAccountingBatchRepository;
            }
        }
        #endregion

        #region Actions
        [AuthorizedAction("Module", PermissionType.Read)]
        [Route("Index")]
        public virtual ActionResult Index(ModuleContext contextData)
        {
            // Index is the only action that renders a full view rather than a partial, and its
            // model carries only the search box that the repository builds under the
            // "SearchBoxView" path.
            var mainViewModel = new MainViewModel();
            mainViewModel.SearchBoxView = AccountingBatchRepository.GetSearchBoxViewModel("SearchBoxView", false);
            return View(mainViewModel);
        }

		[AuthorizedAction("HomeView", PermissionType.Read)]
        [Route("HomeView/{context}")]
        public virtual ActionResult Home(string context, HomeViewModel contextData)
        {
            // A null or empty context selects "HomeView"; otherwise every dash becomes a dot, so
            // "HomeView-Sub" turns into "HomeView.Sub". Every action below repeats this rule with
            // its own default name.
            HomeViewModel returnModel = AccountingBatchRepository.GetHomeViewModel(string.IsNullOrEmpty(context) ? "HomeView" : context.Replace("-", "."), false, contextData);
            return PartialView(returnModel);
        }

		[AuthorizedAction("Detail", PermissionType.Read)]
        [Route("Detail/{context}")]
        public virtual ActionResult Detail(string context, DetailViewModel contextData)
        {
            DetailViewModel returnModel = AccountingBatchRepository.GetDetailViewModel(string.IsNullOrEmpty(context) ? "DetailView" : context.Replace("-", "."), false, contextData);
            return PartialView(returnModel);
        }


        [Route("Validation/{context}")]
        public virtual ActionResult Validation(string context, ValidationViewModel contextData)
        {
            // The boolean passed here is true, unlike Home, Detail, BatchSummary and BatchInfo,
            // which pass false.
            ValidationViewModel returnModel = AccountingBatchRepository.GetValidationViewModelViewModel(string.IsNullOrEmpty(context) ? "ValidationView" : context.Replace("-", "."), true, contextData);

            // The claim is updated before the question check, so it changes even when the
            // responses container is returned instead of the validation view.
            if (string.IsNullOrEmpty(returnModel.CurrentOpenBatch))
            {
                RemoveClaim("CurrentOpenBatchId");
            }
            else
            {
                SetClaim("CurrentOpenBatchId", returnModel.CurrentOpenBatch);
            }

            // Only question issues divert to the responses container. Error issues alone still
            // fall through to the normal validation view.
            if (returnModel.QuestionIssues.Any())
            {
                ResponsesContainerViewModel resContainerModel = new ResponsesContainerViewModel();
                resContainerModel.VmPath = returnModel.VmPath.Replace("-", ".") + ".ResponsesContainer";
                resContainerModel.Issues = returnModel.Issues;
                // The save event name is the container path plus the batch action, e.g. VmPath
                // "ValidationView" with BatchAction "Post" gives
                // "ValidationView.ResponsesContainer.Post".
                resContainerModel.SaveEventName = resContainerModel.VmPath + "." + returnModel.BatchAction;
                resContainerModel.CancelEventName = resContainerModel.VmPath + ".Cancel";
                // The view-model GUID comes from the incoming contextData, not from the model the
                // repository returned.
                resContainerModel.BusinessViewModelGuid = contextData.ViewModelGuid;

                return PartialView("ValidationIssues/ResponsesContainer", resContainerModel);
            }

            return PartialView(returnModel);
        }

		[AuthorizedAction("BatchSummary", PermissionType.Read)]
        [Route("BatchSummary/{context}")]
        public virtual ActionResult BatchSummary(string context, BatchSummaryInfoModel contextData)
        {
            BatchSummaryInfoModel returnModel = AccountingBatchRepository.GetSummaryViewModel(string.IsNullOrEmpty(context) ? "BatchSummaryView" : context.Replace("-", "."), false, contextData);
            return PartialView(returnModel);
        }

		[AuthorizedAction("BatchInfo", PermissionType.Read)]
        [Route("BatchInfo/{context}")]
        public virtual ActionResult BatchInfo(string context, BatchInfoViewModel contextData)
        {
            BatchInfoViewModel returnModel = AccountingBatchRepository.GetBatchInfoViewModel(string.IsNullOrEmpty(context) ? "BatchInfoView" : context.Replace("-", "."), false, contextData);
            return PartialView(returnModel);
        }

		[AuthorizedAction("BatchInfo", PermissionType.Read)]
        [Route("AccountingBatchContainer/{context}")]
        public virtual ActionResult AccountingBatchContainer(string context, ModuleContext contextData)
        {
            var mainViewModel = new MainViewModel();
			// No repository call is made here; the container model only carries the resolved path
			// for the partial to use.
			mainViewModel.VmPath = string.IsNullOrEmpty(context) ? "BatchInfoView" : context.Replace("-", ".");
            return PartialView(mainViewModel);
        }

		[AuthorizedAction("BatchInfo", PermissionType.Read)]
        [Route("AccountingBatchReadOnly/{context}")]
        public virtual ActionResult AccountingBatchReadOnly(string context, AccountingBatchModel contextData)
        {
            // Shares GetAccountingBatchModel with the add and edit actions and differs only in its
            // default path "BatchReadOnlyView" and in rendering its own partial.
            AccountingBatchModel returnModel = AccountingBatchRepository.GetAccountingBatchModel(string.IsNullOrEmpty(context) ? "BatchReadOnlyView" : context.Replace("-", "."), true, contextData);
            return PartialView(returnModel);
        }

		[AuthorizedAction("BatchInfo", PermissionType.Add)]
		[Route("AddAccountingBatch/{context}")]
        public virtual ActionResult AddAccountingBatch(string context, AccountingBatchModel contextData)
        {
            // Add and Edit load the model the same way and render the shared
            // "AccountingBatchAddOrEdit" partial. They differ only in the permission type
            // required.
            AccountingBatchModel returnModel = AccountingBatchRepository.GetAccountingBatchModel(string.IsNullOrEmpty(context) ? "BatchEditView" : context.Replace("-", "."), true, contextData);
            return PartialView("AccountingBatchAddOrEdit", returnModel);
        }

		[AuthorizedAction("BatchInfo", PermissionType.Edit)]
		[Route("EditAccountingBatch/{context}")]
        public virtual ActionResult EditAccountingBatch(string context, AccountingBatchModel contextData)
        {
            AccountingBatchModel returnModel = AccountingBatchRepository.GetAccountingBatchModel(string.IsNullOrEmpty(context) ? "BatchEditView" : context.Replace("-", "."), true, contextData);
            return PartialView("AccountingBatchAddOrEdit", returnModel);
        }

		[Route("UpdateAccountingBatch/{context}")]
        public virtual ActionResult UpdateAccountingBatch(string context, AccountingBatchModel contextData)
        {
            // Passes the posted model to the repository's update method and re-renders the same
            // edit form with whatever it returns.
            AccountingBatchModel returnModel = AccountingBatchRepository.UpdateAccountingBatch(string.IsNullOrEmpty(context) ? "BatchEditView" : context.Replace("-", "."), true, contextData);
            return PartialView("AccountingBatchAddOrEdit", returnModel);
        }

		[Route("SaveAccountingBatch/{context}")]
        public virtual ActionResult SaveAccountingBatch(string context, AccountingBatchModel contextData)
        {
            AccountingBatchModel returnModel = AccountingBatchRepository.SaveAccountingBatchModel(string.IsNullOrEmpty(context) ? "BatchEditView" : context.Replace("-", "."), true, contextData);

			// Errors are checked first, so a model carrying both error and question issues
			// re-renders the form and never shows the questions.
			if (returnModel.ErrorIssues.Any())
			{
				return PartialView("AccountingBatchAddOrEdit", returnModel);
			}
			
			if (returnModel.QuestionIssues.Any())
			{
                // A VmPath such as "BatchEditView" gives the container path
                // "BatchEditView.ResponsesContainer", and the save and cancel event names append
                // ".SaveAccountingBatch" and ".CancelSaveAccountingBatch" to it.
                string directory = returnModel.VmPath.Replace("-", ".") + ".ResponsesContainer";
			    ResponsesContainerViewModel resContainerModel = new SharedRepository().GetResponsesContainerViewModel(directory, directory + ".SaveAccountingBatch", directory + ".CancelSaveAccountingBatch", returnModel);

				return PartialView("ValidationIssues/ResponsesContainer", resContainerModel);
			}

			// An empty result with no issues tells the client the save went through without
			// further input.
			return new EmptyResult();
        }

		[Route("DeleteAccountingBatchDetail/{context}")]
        public virtual ActionResult DeleteAccountingBatchDetail(string context, AccountingBatchDetailModel contextData)
        {
            // The posted model is a detail, but the repository returns the parent batch model, so
            // the parent edit form is what gets re-rendered.
            AccountingBatchModel returnModel = AccountingBatchRepository.DeleteAccountingBatchDetail(string.IsNullOrEmpty(context) ? "BatchEditView" : context.Replace("-", "."), true, contextData);
			
			if (returnModel.ErrorIssues.Any())
			{
				return PartialView("AccountingBatchAddOrEdit", returnModel);
			}
			
			if (returnModel.QuestionIssues.Any())
			{
                string directory = returnModel.VmPath.Replace("-", ".") + ".ResponsesContainer";
			    // The cancel event name is the same one SaveAccountingBatchDetail uses, so
			    // cancelling a delete question and cancelling a detail-save question raise the
			    // same client event.
			    ResponsesContainerViewModel resContainerModel = new SharedRepository().GetResponsesContainerViewModel(directory, directory + ".DeleteAccountingBatchDetail", directory + ".CancelSaveAccountingBatchDetail", returnModel);

				return PartialView("ValidationIssues/ResponsesContainer", resContainerModel);
			}

			return new EmptyResult();
        }

        [Route("GetBatchDetailCurrency/{context}")]
        [HttpPost]
        public virtual ActionResult GetBatchDetailCurrency(string receiptTypeCode, string debitAccount, AccountingBatchDetailModel contextData)
        {
            IAccountingBatchRepository accountingBatchRepository = Repository as IAccountingBatchRepository;
            // When Repository is not an IAccountingBatchRepository, the JSON carries a null
            // currencyCode instead of failing.
            string tmpCurrency = accountingBatchRepository == null ? null : accountingBatchRepository.GetBatchDetailCurrency(receiptTypeCode, debitAccount,  contextData);

            return this.Json(new { currencyCode = tmpCurrency }, JsonRequestBehavior.AllowGet);
        }

		[AuthorizedAction("BatchInfo", PermissionType.Read)]
        [Route("AccountingBatchDetailReadOnly/{context}")]
        public virtual ActionResult AccountingBatchDetailReadOnly(string context, AccountingBatchDetailModel contextData)
        {
            AccountingBatchDetailModel returnModel = AccountingBatchRepository.GetAccountingBatchDetailModel(string.IsNullOrEmpty(context) ? "BatchDetailReadOnlyView" : context.Replace("-", "."), true, contextData);
            return PartialView(returnModel);
        }

		[Route("AccountingBatchDetailAddOrEdit/{context}")]
        public virtual ActionResult AccountingBatchDetailAddOrEdit(string context, AccountingBatchDetailModel contextData)
        {
            // Loads the detail under "BatchDetailEditView" by default and names the edit partial
            // explicitly, and SaveAccountingBatchDetail and SetAccountingReceiptType reuse that
            // partial.
            AccountingBatchDetailModel returnModel = AccountingBatchRepository.GetAccountingBatchDetailModel(string.IsNullOrEmpty(context) ? "BatchDetailEditView" : context.Replace("-", "."), true, contextData);
            return PartialView("AccountingBatchDetailAddOrEdit", returnModel);
        }

		[Route("SaveAccountingBatchDetail/{context}")]
        public virtual ActionResult SaveAccountingBatchDetail(string context, AccountingBatchDetailModel contextData)
        {
            // Follows the same error-then-question-then-empty order as SaveAccountingBatch, but on
            // the detail model and the detail edit form.
            AccountingBatchDetailModel returnModel = AccountingBatchRepository.SaveAccountingBatchDetailModel(string.IsNullOrEmpty(context) ? "BatchDetailEditView" : context.Replace("-", "."), true, contextData);

			if (returnModel.ErrorIssues.Any())
			{
				return PartialView("AccountingBatchDetailAddOrEdit", returnModel);
			}
			
			if (returnModel.QuestionIssues.Any())
			{
                string directory = returnModel.VmPath.Replace("-", ".") + ".ResponsesContainer";
			    ResponsesContainerViewModel resContainerModel = new SharedRepository().GetResponsesContainerViewModel(directory, directory + ".SaveAccountingBatchDetail", directory + ".CancelSaveAccountingBatchDetail", returnModel);

				return PartialView("ValidationIssues/ResponsesContainer", resContainerModel);
			}

			return new EmptyResult();
        }

		[Route("UpdateAccountingBatchDetailAndLoadChooser/{context}")]
        public virtual ActionResult UpdateAccountingBatchDetailAndLoadChooser(string context, AccountingBatchDetailModel contextData)
        {
            AccountingBatchDetailModel returnModel = AccountingBatchRepository.UpdateAccountingBatchDetailModelAndLoadChooser(string.IsNullOrEmpty(context) ? "BatchDetailEditView" : context.Replace("-", "."), true, contextData);
            // Only the lookup sub-model is rendered, into the generic chooser control, not the
            // detail form itself.
            return PartialView("Chooser/GenericLookUpControl", returnModel.GenericLookUpViewModel);
        }

		[Route("SetAccountingReceiptType/{context}")]
		public virtual ActionResult SetAccountingReceiptType(string context, AccountingBatchDetailModel contextData)
		{
			// Refresh is set on the posted model before loading. Otherwise this action matches
			// AccountingBatchDetailAddOrEdit.
			contextData.Refresh = true;
			AccountingBatchDetailModel returnModel = AccountingBatchRepository.GetAccountingBatchDetailModel(string.IsNullOrEmpty(context) ? "BatchDetailEditView" : context.Replace("-", "."), true, contextData);
			return PartialView("AccountingBatchDetailAddOrEdit", returnModel);
		}

        #endregion actions

        #region Helpers

        [Route("SetClaimBatchId/{Batch}")]
        [HttpPost]
        public virtual ActionResult SetClaimBatchId(string Batch)
        {

            // The posted id is stored as given, and the response is always an empty JSON object.
            SetClaim("CurrentOpenBatchId", Batch);
            return this.Json(new { }, JsonRequestBehavior.AllowGet);
        }

        [Route("GetClaimBatchId/{context}")]
        [HttpPost]
        public virtual ActionResult GetClaimBatchId()
        {
            // Returns whatever Utils.CurrentBatchId yields; the controller does not read the claim
            // itself here.
            return Json(new { batchId = Utils.CurrentBatchId }, JsonRequestBehavior.AllowGet);

        }

        [Route("GenerateBatchId/{context}")]
        [HttpPost]
        public virtual ActionResult GenerateBatchId(string viewModelGuid, string timeStampString)
        {
            IAccountingBatchRepository accountingBatchRepository = Repository as IAccountingBatchRepository;
            // An empty string, not null, is returned as batchId when the repository type does not
            // match.
            string batchId = accountingBatchRepository == null ? "" : accountingBatchRepository.GenerateBatchId(viewModelGuid, timeStampString);

            return this.Json(new { batchId = batchId }, JsonRequestBehavior.AllowGet);
        }
        [Route("BatchActions/{Batch}")]
        [HttpPost]
        public virtual ActionResult BatchActions(string Batch)
        {
            IAccountingBatchRepository accountingBatchRepository = Repository as IAccountingBatchRepository;
            bool completion = false;
            List<string> actions = null;
            if (accountingBatchRepository != null)
            {
                // Success means only that the repository was available. The actions list may still
                // be empty or null as the repository returns it.
                completion = true;
                actions = accountingBatchRepository.BatchActions(Batch);
            }
            
            return this.Json(new { success = completion, actions = actions }, JsonRequestBehavior.AllowGet);
        }

        [Route("CreateDefaultBatchDetailRecords/{context}")]
        [HttpPost]
        public virtual ActionResult CreateDefaultBatchDetailRecords(string batchType, CRUDViewModel contextData)
        {
			IAccountingBatchRepository accountingBatchRepository = Repository as IAccountingBatchRepository;

            string sessionDataId = "";
            if (accountingBatchRepository != null)
            {
                // The returned id names the temporary detail records, and it is the value
                // RemoveTemporaryBatchDetail later expects. The result is an empty string when the
                // repository is missing.
                sessionDataId = accountingBatchRepository.CreateDefaultBatchDetailRecords(batchType, contextData);
            }

            return this.Json(new { sessionDataId = sessionDataId }, JsonRequestBehavior.AllowGet);
        }

        [Route("RemoveTemporaryBatchDetail/{context}")]
        [HttpPost]
        public virtual ActionResult RemoveTemporaryBatchDetail(string sessionDataId)
        {
            IAccountingBatchRepository accountingBatchRepository = Repository as IAccountingBatchRepository;

            // A missing repository makes this call a no-op, and the client gets the same empty
            // JSON either way.
            if (accountingBatchRepository == null)
            { }
            else
            {
                accountingBatchRepository.RemoveTemporaryBatchDetail(sessionDataId);
            }

            return this.Json(new { }, JsonRequestBehavior.AllowGet);
        }


        #endregion Helpers
    }
}
