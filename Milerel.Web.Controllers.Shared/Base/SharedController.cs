/*
 * Serves the partial views and JSON behind shared UI pieces under the "Shared" route prefix:
 * customer addresses, credit cards, EFT details, batch and generic choosers, batch opening,
 * personas, related code lists and favorites. Most actions cast the base Repository to
 * ISharedRepository and hand it the posted context model and a view-model path. Many of them first
 * turn the dash-separated vmPath segment into a dotted path, or use a default name when it is
 * empty. They then render the returned model into a named partial. Save-style actions branch on
 * the returned ErrorIssues and QuestionIssues. Errors redisplay the editing partial, questions
 * alone produce a ResponsesContainerViewModel whose event names derive from the path, and a clean
 * result gives an empty response.
 */
using Milerel.Web.Common;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using System.Collections.Generic;
using System.Linq;
using System.Web.Mvc;
using System;
using System.Web.Routing;
using CommonUtils = Milerel.Web.Common.Utils;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.CustomerAddress;
using Milerel.Web.Models.Shared.CustomerAddress.Context;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Owin.Security.MixedAuth.FilterAttributes;
using Milerel.Owin.Security.MixedAuth;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Shared.Shared;
using Milerel.Web.Models.Shared.Favorites;
using Milerel.Web.Models.Shared.CustomerCreditCard;
using Milerel.Web.Models.Shared.CustomerEft;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Models.Shared.Persona;

namespace Milerel.Web.Controllers.Shared.Base
{
    [RoutePrefix("Shared")]
    public class SharedController : BaseController
    {

#region Customer Address

        /// <summary>
        /// Opening a new address placeholder needs the Create right on ConstituentAddressInfo. If
        /// the repository cast yields null, the partial still renders, with a null model.
        /// </summary>
        [HttpPost]
        [AuthorizedSharedAction("ConstituentAddressInfo", PermissionType.Create)]
        [Route("CreateCustomerAddressPlaceHolder/{vmPath}")]
        public virtual ActionResult CreateCustomerAddressPlaceHolder(string vmPath, AddNewCustomerAddressPlaceHolderRequestContext contextData)
        {
            var repo = Repository as ISharedRepository;
            CustomerAddressPlaceHolderInfoVM viewModel = null;
            if (repo != null)
            {
                // The route carries the path with dashes, so "Donor-AddressPanel" becomes
                // "Donor.AddressPanel". An empty segment falls back to
                // "CustomerAddressPlaceHolderView".
                viewModel = repo.CreateCustomerAddressPlaceHolder(string.IsNullOrEmpty(vmPath) ? "CustomerAddressPlaceHolderView" : vmPath.Replace("-", "."), true, contextData);
            }
            return PartialView("CustomerAddress/CustomerAddressPlaceHolder", viewModel);
        }

        /// <summary>
        /// The repository rebuilds the placeholder model from the posted one after a country or
        /// address type change. The same placeholder partial as the create action renders the
        /// result.
        /// </summary>
        [HttpPost]
        [Route("RefreshAddressDetailOnCountryAndAddressTypeChange/{vmPath}")]
        public virtual ActionResult RefreshAddressDetailOnCountryAndAddressTypeChange(string vmPath, CustomerAddressPlaceHolderInfoVM contextData)
        {
            var repo = Repository as ISharedRepository;
            var refreshedAddressDetail = repo.RefreshCustomerAddressPlaceHolderInfoVMOnCountryAndAddressTypeChange(string.IsNullOrEmpty(vmPath) ? "CustomerAddressPlaceHolderView" : vmPath.Replace("-", "."), true, contextData);
            return PartialView("CustomerAddress/CustomerAddressPlaceHolder", refreshedAddressDetail);
        }

        /// <summary>
        /// The default path here is "AddressesListView". The listing is rendered from the
        /// ModuleContext alone, without a placeholder model.
        /// </summary>
        [HttpPost]
        [Route("GetAllAddressListingForCustomer/{vmPath}")]
        public virtual ActionResult GetAllAddressListingForCustomer(string vmPath, ModuleContext contextData)
        {
            var repo = Repository as ISharedRepository;
            var addresses = repo.GetAllAddressListingForCustomer(string.IsNullOrEmpty(vmPath) ? "AddressesListView" : vmPath.Replace("-", "."), true, contextData);
            return PartialView("CustomerAddress/AddressListing", addresses);
        }

        /// <summary>
        /// Same pattern as the country refresh, but the repository rebuilds the placeholder from
        /// parent data.
        /// </summary>
        [HttpPost]
        [Route("RefreshAddressWithParentData/{vmPath}")]
        public virtual ActionResult RefreshAddressWithParentData(string vmPath, CustomerAddressPlaceHolderInfoVM contextData)
        {
            var repo = Repository as ISharedRepository;
            var refreshedAddressDetail = repo.RefreshAddressWithParentData(string.IsNullOrEmpty(vmPath) ? "CustomerAddressPlaceHolderView" : vmPath.Replace("-", "."), true, contextData);
            return PartialView("CustomerAddress/CustomerAddressPlaceHolder", refreshedAddressDetail);
        }

        /// <summary>
        /// Unlike its neighbours, this passes vmPath unchanged, with no dash replacement or
        /// default. Only the GenericLookUpViewModel part of the result is rendered, in the generic
        /// lookup partial.
        /// </summary>
        [HttpPost]
        [Route("SaveAndLoadChooser/{vmPath}")]
        public virtual ActionResult SaveAndLoadChooser(string vmPath, CustomerAddressPlaceHolderInfoVM contextData)
        {
            var repo = Repository as ISharedRepository;
            var saveChooser = repo.SaveAndLoadChooser(vmPath, true, contextData);
            return PartialView("Chooser/GenericLookUpControl", saveChooser.GenericLookUpViewModel);
        }

        [HttpPost]
        [Route("UpdateAddress/{vmPath}")]
        public virtual ActionResult UpdateAddress(string vmPath, CustomerAddressPlaceHolderInfoVM contextData)
        {
            // A new address (no id yet) is saved here too, so it needs the create right and an
            // existing one the update right, as the placeholder actions that open them.
            var addressDetailInfoVM = contextData.AddressDetailInfoVM;
            // Worked case: CurrentAddressId 0 and AddressDetail.CusAddressID 0 require Create. If
            // either id is non-zero, Update is required.
            var permission = addressDetailInfoVM.CurrentAddressId != 0 || addressDetailInfoVM.AddressDetail.CusAddressID != 0 ? PermissionType.Update : PermissionType.Create;
            // The permission name is the first dash-separated segment plus
            // ".ConstituentAddressInfo", so "Donor-Addr" checks "Donor.ConstituentAddressInfo".
            // RemoveEmptyEntries makes a leading dash harmless: "-Donor-Addr" still yields
            // "Donor". The check runs before the repository is called, so a refused request
            // changes nothing.
            if (!User.Identity.CanAccessApplication(vmPath.Split(new[] { "-" }, StringSplitOptions.RemoveEmptyEntries)[0] + ".ConstituentAddressInfo", permission))
                return new HttpUnauthorizedResult();
            var repo = Repository as ISharedRepository;
            var updatedInfoVM = repo.UpdateAddress(string.IsNullOrEmpty(vmPath) ? "CustomerAddressPlaceHolderView" : vmPath.Replace("-", "."), true, contextData);
            // Errors are checked before questions, so a result with both redisplays the form. With
            // neither, the update is taken as done and an empty result is returned.
            if (updatedInfoVM.ErrorIssues.Any())
            {
                // The returned model's own VmPath is converted to dotted form before the
                // placeholder is rendered again.
                updatedInfoVM.VmPath = updatedInfoVM.VmPath.Replace("-", ".");
                return PartialView("CustomerAddress/CustomerAddressPlaceHolder", updatedInfoVM);
            }
            else if (updatedInfoVM.QuestionIssues.Any())
            {
                // For "Donor-Addr" the container path is "Donor.Addr.ResponsesContainer". The save
                // event is that path plus ".UpdateAddress", and the cancel event is that path plus
                // ".RefreshCustomerAddressPlaceHolder".
                var responsesContainerMsg = vmPath.Replace("-", ".") + ".ResponsesContainer";
                ResponsesContainerViewModel responsesContainerVM = new ResponsesContainerViewModel();
                responsesContainerVM.Issues = updatedInfoVM.Issues;
                responsesContainerVM.CancelEventName = responsesContainerMsg + ".RefreshCustomerAddressPlaceHolder";
                responsesContainerVM.SaveEventName = responsesContainerMsg + ".UpdateAddress";
                // The container carries the updated model's ViewModelGuid, which ties the question
                // answers to the same business model.
                responsesContainerVM.BusinessViewModelGuid = updatedInfoVM.ViewModelGuid;
                responsesContainerVM.Issues = updatedInfoVM.Issues;
                responsesContainerVM.VmPath = responsesContainerMsg;
                return PartialView("ValidationIssues/ResponsesContainer", responsesContainerVM);
            }
            else
                return new EmptyResult();

        }

        #endregion


        /// <summary>
        /// Editing an existing address needs the Update right, whereas the create placeholder
        /// action needs Create. Both render the same placeholder partial.
        /// </summary>
        [HttpPost]
        [AuthorizedSharedAction("ConstituentAddressInfo", PermissionType.Update)]
        [Route("EditCustomerAddressPlaceHolder/{vmPath}")]
        public virtual ActionResult EditCustomerAddressPlaceHolder(string vmPath, CustomerAddressPlaceHolderInfoVM contextData)
        {
            var repo = Repository as ISharedRepository;
            CustomerAddressPlaceHolderInfoVM viewModel = null;
            if (repo != null)
            {
                viewModel = repo.GetEditAddressPlaceHolderVM(string.IsNullOrEmpty(vmPath) ? "CustomerAddressPlaceHolderView" : vmPath.Replace("-", "."), true, contextData);
            }
            return PartialView("CustomerAddress/CustomerAddressPlaceHolder", viewModel);
        }

        /// <summary>
        /// The repository builds the model that links the address to its parent's address changes.
        /// It renders into the same placeholder partial.
        /// </summary>
        [HttpPost]
        [Route("LinkToParentAddressChanges/{vmPath}")]
        public virtual ActionResult LinkToParentAddressChanges(string vmPath, CustomerAddressPlaceHolderInfoVM contextData)
        {
            var repo = Repository as ISharedRepository;
            CustomerAddressPlaceHolderInfoVM viewModel = null;
            if (repo != null)
            {
                viewModel = repo.LinkToParentAddressChanges(string.IsNullOrEmpty(vmPath) ? "CustomerAddressPlaceHolderView" : vmPath.Replace("-", "."), true, contextData);
            }
            return PartialView("CustomerAddress/CustomerAddressPlaceHolder", viewModel);
        }

        #region Customer Address

        /// <summary>
        /// OutputCache with NoStore and a zero duration keeps each posted request from being served
        /// from cache. Every call therefore asks the repository again, with
        /// "ConstituentAddressInfoView" as the default path.
        /// </summary>
        [HttpPost]
        [AuthorizedSharedAction("ConstituentAddressInfo", PermissionType.Read)]
        [Route("ConstituentAddressInfo/{vmPath}")]
        [OutputCache(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult ConstituentAddressInfo(string vmPath, ConstituentAddressInfoViewModel contextData)
        {
            ConstituentAddressInfoViewModel viewModel = null;
            var repo = Repository as ISharedRepository;
            if (repo != null)
            {
                viewModel = repo.GetConstituentAddressInfoViewModel(string.IsNullOrEmpty(vmPath) ? "ConstituentAddressInfoView" : vmPath.Replace("-", "."), true, contextData);
            }
            return PartialView("CustomerAddress/ConstituentAddressInfo", viewModel);
        }

        /// <summary>
        /// Marking primary, marking bad and deleting all re-render the whole ConstituentAddressInfo
        /// partial from the repository's refreshed model, rather than a single address.
        /// </summary>
        [HttpPost]
        [AuthorizedSharedAction("ConstituentAddressInfo", PermissionType.Update)]
        [Route("MarkAddressAsPrimary/{vmPath}")]
        public virtual ActionResult MarkAddressAsPrimary(string vmPath, ConstituentAddressInfoViewModel contextData)
        {
            var repo = Repository as ISharedRepository;
            var refreshedAddressDetail = repo.MarkAddressAsPrimary(string.IsNullOrEmpty(vmPath) ? "ConstituentAddressInfoView" : vmPath.Replace("-", "."), true, contextData);
            return PartialView("CustomerAddress/ConstituentAddressInfo", refreshedAddressDetail);
        }

        [HttpPost]
        [AuthorizedSharedAction("ConstituentAddressInfo", PermissionType.Update)]
        [Route("MarkAddressAsBad/{vmPath}")]
        public virtual ActionResult MarkAddressAsBad(string vmPath, ConstituentAddressInfoViewModel contextData)
        {
            var repo = Repository as ISharedRepository;
            var refreshedAddressDetail = repo.MarkAddressAsBad(string.IsNullOrEmpty(vmPath) ? "ConstituentAddressInfoView" : vmPath.Replace("-", "."), true, contextData);
            return PartialView("CustomerAddress/ConstituentAddressInfo", refreshedAddressDetail);
        }

        /// <summary>
        /// Deleting needs the Delete right on ConstituentAddressInfo. The two marking actions above
        /// need only Update.
        /// </summary>
        [HttpPost]
        [AuthorizedSharedAction("ConstituentAddressInfo", PermissionType.Delete)]
        [Route("DeleteAddress/{vmPath}")]
        public virtual ActionResult DeleteAddress(string vmPath, ConstituentAddressInfoViewModel contextData)
        {
            var repo = Repository as ISharedRepository;
            var refreshedAddressDetail = repo.DeleteAddress(string.IsNullOrEmpty(vmPath) ? "ConstituentAddressInfoView" : vmPath.Replace("-", "."), true, contextData);
            return PartialView("CustomerAddress/ConstituentAddressInfo", refreshedAddressDetail);
        }

        #endregion

        #region Credit Card

        /// <summary>
        /// This action has no HttpPost attribute. It passes vmPath unchanged and false as the
        /// second argument, where the other card actions pass true.
        /// </summary>
        [AuthorizedSharedAction("CustomerCreditCard", PermissionType.Read)]
        [Route("CustomerCreditCardList/{vmPath}")]
        public virtual ActionResult CustomerCreditCardList(string vmPath, CustomerCreditCardListVM contextData)
        {
            CustomerCreditCardListVM viewModel = null;
            var repo = Repository as ISharedRepository;
            if (repo != null)
            {
                viewModel = repo.GetCustomerCreditCardList(vmPath, false, contextData);
            }
            return PartialView("CustomerCreditCard/CustomerCreditCardList", viewModel);
        }

        /// <summary>
        /// Read-only card display needs the Read right. The raw vmPath goes to the repository.
        /// </summary>
        [AuthorizedSharedAction("CustomerCreditCard", PermissionType.Read)]
        [Route("ReadOnlyCreditCardView/{vmPath}")]
        public virtual ActionResult ReadOnlyCreditCardView(string vmPath, CustomerCreditCardVM contextData)
        {
            CustomerCreditCardVM viewModel = null;
            var repo = Repository as ISharedRepository;
            if (repo != null)
            {
                viewModel = repo.GetReadOnlyCustomerCreditCardVM(vmPath, true, contextData);
            }
            return PartialView("CustomerCreditCard/ReadOnlyCreditCardView", viewModel);
        }

        /// <summary>
        /// Adding and the view/edit action below share GetAddOrEditCustomerCreditCardVM. They
        /// differ in the permission name checked and the partial rendered.
        /// </summary>
        [AuthorizedSharedAction("CustomerCreditCard", PermissionType.Create)]
        [Route("AddCustomerCreditCard/{vmPath}")]
        public virtual ActionResult AddCustomerCreditCard(string vmPath, CustomerCreditCardVM contextData)
        {
            CustomerCreditCardVM viewModel = null;
            var repo = Repository as ISharedRepository;
            if (repo != null)
            {
                viewModel = repo.GetAddOrEditCustomerCreditCardVM(vmPath, true, contextData);
            }
            return PartialView("CustomerCreditCard/AddCustomerCreditCard", viewModel);
        }

        /// <summary>
        /// This checks "ViewEditCreditCard" with Create rather than "CustomerCreditCard". Its
        /// partial name has no folder prefix, unlike the other card views.
        /// </summary>
        [AuthorizedSharedAction("ViewEditCreditCard", PermissionType.Create)]
        [Route("ViewEditCustomerCreditCard/{vmPath}")]
        public virtual ActionResult ViewEditCustomerCreditCard(string vmPath, CustomerCreditCardVM contextData)
        {
            CustomerCreditCardVM viewModel = null;
            var repo = Repository as ISharedRepository;
            if (repo != null)
            {
                viewModel = repo.GetAddOrEditCustomerCreditCardVM(vmPath, true, contextData);
            }
            return PartialView("ViewEditCustomerCreditCard", viewModel);
        }

        #endregion Credit Card

        #region Electronic Funds Transfer

        /// <summary>
        /// The EFT add, edit and save actions are all guarded by the "AddCreditCard" name with the
        /// Create right.
        /// </summary>
        [AuthorizedSharedAction("AddCreditCard", PermissionType.Create)]
        [Route("AddCustomerEft/{vmPath}")]
        public virtual ActionResult AddCustomerEft(string vmPath, CustomerEftVM contextData)
        {
            CustomerEftVM viewModel = null;
            var repo = Repository as ISharedRepository;
            if (repo != null)
            {
                viewModel = repo.GetAddCustomerEftVM(vmPath, true, contextData);
            }
            return PartialView("CustomerEftAddOrEdit", viewModel);
        }

        [AuthorizedSharedAction("AddCreditCard", PermissionType.Create)]
        [Route("EditCustomerEft/{vmPath}")]
        public virtual ActionResult EditCustomerEft(string vmPath, CustomerEftVM contextData)
        {
            CustomerEftVM viewModel = null;
            var repo = Repository as ISharedRepository;
            if (repo != null)
            {
                // The edit action differs from the add action only by this flag, set on the posted
                // model before the shared builder runs.
                contextData.IsEditMode = true;
                viewModel = repo.GetAddCustomerEftVM(vmPath, true, contextData);
            }
            return PartialView("CustomerEftAddOrEdit", viewModel);
        }

        [AuthorizedSharedAction("AddCreditCard", PermissionType.Create)]
        [Route("SaveCustomerEft/{vmPath}")]
        public virtual ActionResult SaveCustomerEft(string vmPath, CustomerEftVM contextData)
        {
            
            var repo = Repository as ISharedRepository;
            // The model is first rebuilt from the posted data through the same builder the add
            // form uses. SaveCustomerEft then reports success as a bool and leaves any issues on
            // eftInfo.
            var eftInfo = repo.GetAddCustomerEftVM(vmPath, true, contextData);
            if (!repo.SaveCustomerEft(eftInfo))
            {
                // Outcome on a failed save: errors redisplay the form. Questions without errors
                // show the confirmation container. A failed save with no issues at all also
                // redisplays the form.
                if (!eftInfo.ErrorIssues.Any() && eftInfo.QuestionIssues.Any())
                {
                    var responsesContainer = new ResponsesContainerViewModel();
                    responsesContainer.VmPath = vmPath.Replace("-", ".") + ".ResponsesContainer";
                    responsesContainer.Issues = eftInfo.Issues;
                    responsesContainer.SaveEventName = responsesContainer.VmPath + ".SaveCustomerEft";
                    // Cancelling returns to the add form event, so an edit in progress is
                    // re-raised as an add.
                    responsesContainer.CancelEventName = responsesContainer.VmPath + ".AddCustomerEft";
                    // Here the guid comes from the posted contextData, not from the rebuilt
                    // eftInfo.
                    responsesContainer.BusinessViewModelGuid = contextData.ViewModelGuid;
                    responsesContainer.Issues = eftInfo.Issues;
                    return PartialView("ValidationIssues/ResponsesContainer", responsesContainer);
                }
                else
                {
                    return PartialView("CustomerEftAddOrEdit", eftInfo);
                }
            }
            return new EmptyResult();
        }

        [AuthorizedSharedAction("AddCreditCard", PermissionType.Create)]
        [Route("SaveCustomerCreditCard/{vmPath}")]
        public virtual ActionResult SaveCustomerCreditCard(string vmPath, CustomerCreditCardVM contextData)
        {

            var repo = Repository as ISharedRepository;
            // Mirrors the EFT save. The card model is rebuilt from the posted data, then
            // SaveCustomerCreditCard returns true on success, and the issues on the model pick the
            // partial when it fails.
            var CreditCardInfo = repo.GetAddOrEditCustomerCreditCardVM(vmPath, true, contextData);
            if (!repo.SaveCustomerCreditCard(CreditCardInfo))
            {
                if (!CreditCardInfo.ErrorIssues.Any() && CreditCardInfo.QuestionIssues.Any())
                {
                    var responsesContainer = new ResponsesContainerViewModel();
                    responsesContainer.VmPath = vmPath.Replace("-", ".") + ".ResponsesContainer";
                    responsesContainer.Issues = CreditCardInfo.Issues;
                    responsesContainer.SaveEventName = responsesContainer.VmPath + ".SaveCustomerCreditCard";
                    responsesContainer.CancelEventName = responsesContainer.VmPath + ".AddCustomerCreditCard";
                    responsesContainer.BusinessViewModelGuid = contextData.ViewModelGuid;
                    responsesContainer.Issues = CreditCardInfo.Issues;
                    return PartialView("ValidationIssues/ResponsesContainer", responsesContainer);
                }
                else
                {
                    return PartialView("CustomerCreditCard/AddCustomerCreditCard", CreditCardInfo);
                }
            }
            return new EmptyResult();
        }

        [AuthorizedSharedAction("CustomerCreditCard", PermissionType.Delete)]
        [Route("DeleteCustomerCreditCard/{vmPath}")]
        public virtual ActionResult DeleteCustomerCreditCard(string vmPath, CustomerCreditCardListVM contextData)
        {

            var repo = Repository as ISharedRepository;
            var CreditCardInfo = repo.DeleteCustomerCreditCard(vmPath, true, contextData);
            // The list is re-rendered when there are errors, and also when there are no questions,
            // which includes a successful delete. Only questions without errors reach the
            // confirmation container.
            if (CreditCardInfo.ErrorIssues.Any() || !CreditCardInfo.QuestionIssues.Any())
            {
                return PartialView("CustomerCreditCard/CustomerCreditCardList", CreditCardInfo);
            }
            else if (!CreditCardInfo.ErrorIssues.Any() && CreditCardInfo.QuestionIssues.Any())
            {
                var responsesContainer = new ResponsesContainerViewModel();
                responsesContainer.VmPath = vmPath.Replace("-", ".") + ".ResponsesContainer";
                responsesContainer.Issues = CreditCardInfo.Issues;
                responsesContainer.SaveEventName = responsesContainer.VmPath + ".DeleteCustomerCreditCard";
                responsesContainer.CancelEventName = responsesContainer.VmPath + ".CustomerCreditCardList";
                // Unlike the save actions, the guid here is taken from the repository's returned
                // list model.
                responsesContainer.BusinessViewModelGuid = CreditCardInfo.ViewModelGuid;
                responsesContainer.Issues = CreditCardInfo.Issues;
                return PartialView("ValidationIssues/ResponsesContainer", responsesContainer);
            }
            return new EmptyResult();
        }
        #endregion Electronic Funds Transfer


        #region Batch Chooser

        [HttpPost]
        [Route("BatchChooser/{vmPath}")]
        public virtual ActionResult BatchChooser(string vmPath, BatchChooser contextData, FormCollection formCollection)
        {
            var repo = Repository as ISharedRepository;
            // The posted form is flattened into a key-to-value dictionary. For a field posted more
            // than once, the FormCollection indexer returns its values joined with commas.
            var batchInfo = repo.GetBatchChooserViewModel(string.IsNullOrEmpty(vmPath) ? "BatchChooser" : vmPath.Replace("-", "."), true, contextData, formCollection.AllKeys.ToDictionary(k => k, v => formCollection[v]));
            return PartialView("BatchChooser/BatchChooser", batchInfo);
        }

        #endregion

        #region Generic LookUp

        /// <summary>
        /// The URL segment is "GenericChooser" while the action method is GenericLookUpControl.
        /// </summary>
        [HttpPost]
        [Route("GenericChooser/{vmPath}")]
        public virtual ActionResult GenericLookUpControl(string vmPath, GenericLookUpViewModel contextData)
        {

            // A request without ChooserName gets a 404 carrying a short message, and the
            // repository is not called.
            if (!string.IsNullOrEmpty(contextData.ChooserName))
            {
                // Starting from an empty model means a failed repository cast renders an empty
                // lookup rather than a null model.
                var genericLookUpVM = new GenericLookUpViewModel();
                var rep = Repository as ISharedRepository;
                if (rep != null)
                {
                    genericLookUpVM = rep.GetGenericLookUpViewModel(vmPath, true, true, contextData);
                }
                return PartialView("Chooser/GenericLookUpControl", genericLookUpVM);
            }
            else
            {
                return new HttpNotFoundResult(string.Format("No Chooser mentioned"));
            }
        }

        #endregion

        #region Batch Context Methods

        /// <summary>
        /// The route's vmPath segment matches no parameter. Batch is bound by name from the posted
        /// values.
        /// </summary>
        [HttpPost]
        [Route("OpenBatch/{vmPath}")]
        public virtual ActionResult OpenBatch(string Batch,BatchChooser context)
        {
            var repo = Repository as ISharedRepository;
            var OpenBatch = repo.OpenBatch(Batch, true, context);
            // The comparison is culture-invariant and case-sensitive. When the batch the
            // repository reports as opened differs from Utils.CurrentBatchId, the claim is set to
            // the requested Batch string, not to OpenedBatch.
            if(!string.Equals(OpenBatch.OpenedBatch,Milerel.Web.Common.Utils.CurrentBatchId,StringComparison.InvariantCulture)) {
            SetClaim("CurrentOpenBatchId", Batch);
            }
            // The client receives only the success flag and the opened batch text as JSON, never a
            // partial view.
            return Json(new
            {
                success = OpenBatch.Success,
                displayText = OpenBatch.OpenedBatch
            });
        }

        [HttpPost]
        [Route("CloseAndOpenBatch/{vmPath}")]
        public virtual ActionResult CloseAndOpenBatch(string Batch, BatchChooser context)
        {
            var repo = Repository as ISharedRepository;
            var CloseAndOpenBatch = repo.CloseAndOpenBatch(Batch, true, context);
            // Here the claim takes BatchToOpen from the repository result. It is set before the
            // question check, so it may change even when a confirmation container is returned.
            if (!string.Equals(CloseAndOpenBatch.OpenedBatch, Milerel.Web.Common.Utils.CurrentBatchId, StringComparison.InvariantCulture))
            {
                SetClaim("CurrentOpenBatchId", CloseAndOpenBatch.BatchToOpen);
            }
            if (CloseAndOpenBatch.QuestionIssues.Any())
            {
                var responsesContainer = new ResponsesContainerViewModel();
                // The container path comes from the result's VmPath, because this action has no
                // vmPath parameter. Its cancel event refreshes the generic lookup control.
                responsesContainer.VmPath = CloseAndOpenBatch.VmPath.Replace("-", ".") + ".ResponsesContainer";
                responsesContainer.Issues = CloseAndOpenBatch.Issues;
                responsesContainer.SaveEventName = responsesContainer.VmPath + ".CloseAndOpenBatch";
                responsesContainer.CancelEventName = responsesContainer.VmPath + ".RefreshGenericLookUpControl";
                responsesContainer.BusinessViewModelGuid = CloseAndOpenBatch.ViewModelGuid;
                return PartialView("ValidationIssues/ResponsesContainer", responsesContainer);
            }
            return Json(new
            {
                success = CloseAndOpenBatch.Success,
                displayText = CloseAndOpenBatch.OpenedBatch
            });
            
        }


        #endregion

        #region Persona

        /// <summary>
        /// The fixed path "PersonaModuleView" and the false flag are passed to the repository.
        /// Identity comes from CommonUtils: logged-in user, current org, org unit and default
        /// persona, with an empty string as the last argument.
        /// </summary>
        public virtual ActionResult GetPersonas()
        {
            var repo = Repository as ISharedRepository;

            var userPersonaContainer = repo.GetPersonaModels("PersonaModuleView", false, CommonUtils.LoggedInUserId, CommonUtils.CurrentOrgId, CommonUtils.CurrentOrgUnitId,
                CommonUtils.DefaultPersona, "");
            return PartialView("RenderPersonas", userPersonaContainer);
        }


        #endregion

        /// <summary>
        /// This uses the base Repository, not ISharedRepository. A null repository returns an empty
        /// LookUpTypeViewModelColl.
        /// </summary>
        public virtual JsonResult GetRelatedCodes(RelatedCodeContext contextData)
        {
            var relatedCodes = new LookUpTypeViewModelColl();
            var repo =Repository;
            if (repo != null)
            {
                // Example: ParentFieldName "Country" with value "US" and dependent {"State":
                // ["NY"]} gives {Country: US, State: NY}, the filter passed to
                // GetCodeListByProperty.
                var parentField = new Dictionary<string, object> { { contextData.ParentFieldName, contextData.ParentFieldValue } };
                if ((contextData.DependentProperties != null) && (contextData.DependentProperties.Count > 0))
                {
                    foreach (var item in contextData.DependentProperties)
                    {
                        // Only the first element of each dependent value is used. Each value must
                        // be a string array or the cast throws, and a dependent key equal to the
                        // parent field name makes Dictionary.Add throw.
                        parentField.Add(item.Key, ((string[])item.Value)[0]);
                    }
                }
                relatedCodes = Repository.GetCodeListByProperty(CommonUtils.LoggedInUserId, CommonUtils.CurrentOrgId, CommonUtils.CurrentOrgUnitId, contextData.PropertyPath, parentField);
            }
            // AllowGet lets this JSON be returned to GET requests, which MVC refuses by default.
            return new JsonResult {Data = relatedCodes, JsonRequestBehavior = JsonRequestBehavior.AllowGet};
        }

        #region "Favorites related methods"

        [HttpPost]
        [Route("GetFavoriteDetails/{vmPath}")]
        public virtual ActionResult GetFavoriteDetails(string vmPath, FavoritesVM contextData)
        {
            var repo = Repository as ISharedRepository;
            var favoriteVM = repo.GetFavoriteDetails(vmPath, true, contextData);
            return PartialView("Favorites/EditFavorites", favoriteVM);
        }

        [HttpPost]
        [Route("MoveFavoriteUp/{vmPath}")]
        public virtual ActionResult MoveFavoriteUp(string vmPath, FavoritesVM contextData)
        {
            var repo = Repository as ISharedRepository;
            // The final flag is false for moving up and true for moving down. The details are then
            // reloaded from the model the move returns, not from the posted one.
            var lastFavoriteVM = repo.MoveFavoriteUpOrDown(vmPath, true, contextData, false);
            var favoriteVM = repo.GetFavoriteDetails(vmPath, true, lastFavoriteVM);
            return PartialView("Favorites/EditFavorites", favoriteVM);
        }

        [HttpPost]
        [Route("MoveFavoriteDown/{vmPath}")]
        public virtual ActionResult MoveFavoriteDown(string vmPath, FavoritesVM contextData)
        {
            var repo = Repository as ISharedRepository;
            var lastFavoriteVM = repo.MoveFavoriteUpOrDown(vmPath, true, contextData, true);
            var favoriteVM = repo.GetFavoriteDetails(vmPath, true, lastFavoriteVM);
            return PartialView("Favorites/EditFavorites", favoriteVM);
        }

        [HttpPost]
        [Route("DeleteFavorite/{vmPath}")]
        public virtual ActionResult DeleteFavorite(string vmPath, FavoritesVM contextData)
        {
            var repo = Repository as ISharedRepository;
            var favoriteVM = repo.DeleteFavorite(vmPath, true, contextData);
            // With errors, the failed result is rendered so its issues show. Otherwise the details
            // are reloaded from the posted context to reflect the deletion.
            if (favoriteVM.ErrorIssues.Any())
            {
                return PartialView("Favorites/EditFavorites", favoriteVM);
            }
            favoriteVM = repo.GetFavoriteDetails(vmPath, true, contextData);
            return PartialView("Favorites/EditFavorites", favoriteVM);
        }

        [HttpPost]
        [Route("AddToFavorite/{vmPath}")]
        public virtual ActionResult AddToFavorite(string vmPath, FavoritesVM contextData)
        {
            var repo = Repository as ISharedRepository;
            var favoriteVM = repo.AddToFavorite(vmPath, true, contextData);
            // Same pattern as delete: the add result is shown only when it carries errors, and a
            // fresh details model is loaded otherwise.
            if (favoriteVM.ErrorIssues.Any())
            {
                return PartialView("Favorites/EditFavorites", favoriteVM);
            }

            favoriteVM = repo.GetFavoriteDetails(vmPath, true, contextData);
            return PartialView("Favorites/EditFavorites", favoriteVM);
        }

        #endregion

        [HttpPost]
        [Route("BasicContainer/{*tokens}")]
        public virtual ActionResult BasicContainer(string tokens, BaseViewModel contextData)
        {
            // The catch-all tokens end with the path after the last slash. For
            // "Shared/Panel/Donor-Info", lastIndex is 12, viewName is "Shared/Panel" and vmPath is
            // "Donor-Info". Tokens with no slash make Remove(-1) throw
            // ArgumentOutOfRangeException.
            var lastIndex = tokens.LastIndexOf("/", StringComparison.Ordinal);
            var viewName = tokens.Remove(lastIndex);
            var vmPath = tokens.Remove(0, lastIndex + 1);
            // The view is resolved one folder up, as "../Shared/Panel", with a fresh BaseViewModel
            // whose VmPath is "Donor.Info".
            return PartialView(string.Format("../{0}", viewName), new BaseViewModel { VmPath = vmPath.Replace("-", ".") });
        }
    }
}
