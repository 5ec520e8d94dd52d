using Milerel.Web.Common.Models;
using Milerel.Web.Models.Community.CRM360;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Repositories.Community;
using Milerel.Web.Repositories.Community.Interfaces;
using System.Linq;
using System.Web.Mvc;

namespace Milerel.Web.Controllers.Community.Base
{
    /// <summary>
    /// Sets up the route prefix, route and action which will be used for the CRM360 Module.
    /// The Authorize attribute will ensure only authenticated users can access
    /// any of the actions in this controller.
    /// </summary>
    [RoutePrefix("CRM360")]
    [Authorize]
    public partial class CRM360Controller : Milerel.Web.Controllers.Generated.Base.CRM360Controller
    {
        /// <summary>
        /// Method to get the CustomerFacilityCardInfo Partial View
        /// </summary>
        /// <param name="context">Indicates the original context used in getting the current view. This is only used if you need to generate the same original view back again.</param>
        /// <param name="contextData">The Custom Context View Model instance containing the information needed to get the original view.</param>
        /// <returns>Returns an HTML fragment of the CustomerFacilityCardInfo partial view.</returns>
        [Route("CustomerFacilityCardInfo/{context}")]
        public virtual ActionResult CustomerFacilityCardInfo(string context, ModuleContext contextData)
        {
            BaseViewModel viewModel = new BaseViewModel
            {
                VmPath = GetViewModelPath(context, "CustomerFacilityCardInfo")
            };

            return PartialView(viewModel);
        }

        /// <summary>
        /// Method to get the CustomerTaxInfo Partial View
        /// </summary>
        /// <param name="context">Indicates the original context used in getting the current view. This is only used if you need to generate the same original view back again.</param>
        /// <param name="contextData">The Custom Context View Model instance containing the information needed to get the original view.</param>
        /// <returns>Returns an HTML fragment of the CustomerTaxInfo partial view.</returns>
        [Route("CustomerTaxInfo/{context}")]
        public virtual ActionResult CustomerTaxInfo(string context, ModuleContext contextData)
        {
            BaseViewModel viewModel = new BaseViewModel
            {
                VmPath = GetViewModelPath(context, "CustomerTaxInfo")
            };

            return PartialView(viewModel);
        }

        /// <summary>
        /// Method to get the CustomerGuestPassInfo Partial View
        /// </summary>
        /// <param name="context">Indicates the original context used in getting the current view. This is only used if you need to generate the same original view back again.</param>
        /// <param name="contextData">The Custom Context View Model instance containing the information needed to get the original view.</param>
        /// <returns>Returns an HTML fragment of the CustomerGuestPassInfo partial view.</returns>
        [Route("CustomerGuestPassInfo/{context}")]
        public virtual ActionResult CustomerGuestPassInfo(string context, ModuleContext contextData)
        {
            BaseViewModel viewModel = new BaseViewModel
            {
                VmPath = GetViewModelPath(context, "CustomerGuestPassInfo")
            };

            return PartialView(viewModel);
        }

        /// <summary>
        /// Method to get the PurchasingGroupDetail Partial View
        /// </summary>
        /// <param name="vmpath">Path to the collection</param>
        /// <param name="collection">Collection of values</param>
        [Route("PurchasingGroupViewModel/{context}")]
        public virtual ActionResult PurchasingGroupDetail(string vmpath, ModuleContext contextData, FormCollection collection)
        {
            ICRM360Repository repository = new CRM360Repository();
            // Route segments carry the view-model path with dashes in place of dots, so
            // "CRM360-PurchasingGroup" becomes "CRM360.PurchasingGroup". When the path is null or
            // empty, "PurchasingGroupViewModel" is used instead.
            string _VmPath = string.IsNullOrEmpty(vmpath) ? "PurchasingGroupViewModel" : vmpath.Replace("-", ".");
            // Only a FilterValue of "AllItems", in any letter case, shows every purchasing group.
            // A missing, empty or different value shows the filtered set.
            bool showAllPurchasingGroups = !string.IsNullOrEmpty(collection["FilterValue"])
                                        && string.Equals(collection["FilterValue"], "AllItems", System.StringComparison.OrdinalIgnoreCase);
            PurchasingGroupViewModel viewModel = repository.GetPurchasingGroupViewModel(contextData,
                                                                                        showAllPurchasingGroups);
            // The path is set after the repository returns, so it overrides any path the
            // repository put on the model.
            viewModel.VmPath = _VmPath;
            return PartialView("PurchasingGroupViewModel", viewModel);
        }

        /// <summary>
        /// Method to delete customer credit card
        /// </summary>
        /// <param name="vmPath">Path to the collection</param>
        /// <param name="collection">Collection of values</param>
        /// <param name="ContextData">Context for the module</param>
        [Route("DeleteCustomerCreditCard/{vmPath}")]
        public virtual JsonResult DeleteCustomerCreditCard(string vmPath, FormCollection collection, ModuleContext ContextData)
        {
            ICRM360Repository repository = new CRM360Repository();
            string ObjectID = collection["ObjectID"];
            // The client reads the result as a number: 1 means the card was deleted and 0 means
            // the repository reported failure.
            if (repository.DeleteCustomerCreditCard(ContextData, ObjectID)) { return Json(1);
            }
            else { return Json(0); }
        }

        /// <summary>
        /// Method to delete purchase group
        /// </summary>
        /// <param name="vmpath">Path to the collection</param>
        /// <param name="collection">Collection of values</param>
        [Route("PurchasingGroupDelete/{context}")]
        public virtual ActionResult PurchasingGroupDelete(string vmpath, ModuleContext contextData, FormCollection collection)
        {
            ICRM360Repository repository = new CRM360Repository();
            // The default path is the group list view because this action redraws the list after
            // deleting.
            string _VmPath = string.IsNullOrEmpty(vmpath) ? "PurchasingGroupViewModel" : vmpath.Replace("-", ".");

            // The repository deletes the group and returns the list to redraw, so the partial
            // shows the state after the delete.
            PurchasingGroupViewModel viewModel = repository.DeletePurchasingGroup(contextData, collection["ObjectId"]);

            viewModel.VmPath = _VmPath;
            return PartialView("PurchasingGroupViewModel", viewModel);
        }

        /// <summary>
        /// Method to get the PurchaseGroupFamilyViewModel
        /// </summary>
        /// <param name="vmpath">Path to the collection</param>
        /// <param name="collection">Collection of values</param>
        [Route("PurchaseGroupFamilyViewModel/{context}")]
        public virtual ActionResult PurchaseGroupFamilyViewModel(string vmpath, ModuleContext contextData, FormCollection collection)
        {
            ICRM360Repository repository = new CRM360Repository();
            // This and the next action read the same repository method. This one passes true and
            // renders the family list; the add/edit action passes false and renders the edit form.
            string _VmPath = string.IsNullOrEmpty(vmpath) ? "PurchaseGroupFamilyViewModel" : vmpath.Replace("-", ".");
            var purchasingFamilyGroupList = repository.GetPurchaseGroupFamilyViewModel(contextData, collection["ObjectId"], true);
            purchasingFamilyGroupList.VmPath = _VmPath;
            return PartialView("PurchaseGroupFamilyViewModel", purchasingFamilyGroupList);
        }

        /// <summary>
        /// Method to get the PurchaseGroupAddEditFamily
        /// </summary>
        /// <param name="vmpath">Path to the collection</param>
        /// <param name="collection">Collection of values</param>
        [Route("PurchaseGroupAddEditFamily/{context}")]
        public virtual ActionResult PurchaseGroupAddEditFamily(string vmpath, ModuleContext contextData, FormCollection collection)
        {
            ICRM360Repository repository = new CRM360Repository();
            string _VmPath = string.IsNullOrEmpty(vmpath) ? "PurchaseGroupFamilyViewModel" : vmpath.Replace("-", ".");
            var purchasingFamilyGroupList = repository.GetPurchaseGroupFamilyViewModel(contextData, collection["ObjectId"], false);
            purchasingFamilyGroupList.VmPath = _VmPath;
            return PartialView("PurchaseGroupAddEditFamily", purchasingFamilyGroupList);
        }

        /// <summary>
        /// Method to get the PurchaseGroupUpdateFamiliy
        /// </summary>
        /// <param name="vmpath">Path to the collection</param>
        /// <param name="contextData">contextdata of the module</param>
        [Route("PurchaseGroupUpdateFamiliy/{context}"), HttpPost]
        public virtual ActionResult PurchaseGroupUpdateFamiliy(string vmpath, PurchaseGroupFamilyViewModel contextData)
        {
            ICRM360Repository repository = new CRM360Repository();
            string _VmPath = string.IsNullOrEmpty(vmpath) ? "PurchaseGroupFamilyViewModel" : vmpath.Replace("-", ".");
            // The repository returns the model with any ErrorIssues it found, whether or not the
            // save went through.
            PurchaseGroupFamilyViewModel purchasingFamilyGroupList = repository.PurchaseGroupAddFamiliy(contextData);
            purchasingFamilyGroupList.VmPath = _VmPath;

            // If there are error issues, the add/edit form is shown again so the user can correct
            // the input. Otherwise the refreshed family list is shown.
            if (purchasingFamilyGroupList.ErrorIssues.Any()) { return PartialView("PurchaseGroupAddEditFamily", purchasingFamilyGroupList); }
            else { return PartialView("PurchaseGroupFamilyViewModel", purchasingFamilyGroupList); }
        }

        /// <summary>
        /// Method to save the purchase group
        /// </summary>
        /// <param name="vmpath">Path to the collection</param>
        /// <param name="contextData">Context of the module</param>
        [Route("PurchasingGroupSave/{context}")]
        public virtual ActionResult PurchasingGroupSave(string vmpath, AddToPurchasingGroupListVM contextData)
        {
            // This uses the controller's shared Repository rather than a new CRM360Repository,
            // unlike the actions above.
            ICRM360Repository repository = Repository as CRM360Repository;
            string _VmPath = string.IsNullOrEmpty(vmpath) ? "PurchasingGroupViewModel" : vmpath.Replace("-", ".");

            var purchasingGroup = repository.SavePurchasingGroup(contextData);

            // An empty ObjectId after saving means no group was stored. The add form is shown
            // again with the returned model.
            if (string.IsNullOrEmpty(purchasingGroup.ObjectId))
            {
                return PartialView("AddToAPurchasingGroup", purchasingGroup);
            }

            // if the user clicks saveContinue
            if (string.Equals(contextData.OperationType, "SaveContinue", System.StringComparison.OrdinalIgnoreCase))
            {
                // SaveContinue goes straight on to editing families of the group that was just
                // saved, using its new ObjectId.
                var purchasingFamilyGroupList = repository.GetPurchaseGroupFamilyViewModel(contextData, purchasingGroup.ObjectId, false);
                purchasingFamilyGroupList.VmPath = _VmPath;
                return PartialView("PurchaseGroupAddEditFamily", purchasingFamilyGroupList);
            }

            // load the purchasing group list of the current customer
            var preferenceList = repository.GetPurchasingGroupViewModel(contextData, true);
            // Any other operation type ends on the list of the customer's purchasing groups, with
            // the filter set to show all of them.
            preferenceList.VmPath = _VmPath;
            return PartialView("PurchasingGroupViewModel", preferenceList);
        }

        /// <summary>
        /// Method to get constituent shared address view model list
        /// </summary>
        /// <param name="VmPath">Path to the model view</param>
        /// <param name="contextData">Context of the module</param>
        [Route("ConstituentSharedAddressViewModel/{VmPath}")]
        public virtual ActionResult GetConstituentSharedAddressList(string VmPath, ModuleContext contextData)
        {
            CRM360Repository repository = Repository as CRM360Repository;
            var constituentSharedAddressViewModelList = repository.GetConstituentSharedAddressViewModel(VmPath, contextData);
            return PartialView("ConstituentSharedAddressViewModel", constituentSharedAddressViewModelList);
        }

        /// <summary>
        /// Method to get constituent addition view model
        /// </summary>
        /// <param name="VmPath">Path to the model view</param>
        /// <param name="contextData">Context of the module</param>        
        [Route("ConstituentAdditionViewModel/{VmPath}")]        
        public virtual ActionResult GetConstituentAdditionViewModel(string VmPath, ModuleContext contextData)
        {
            CRM360Repository repository = Repository as CRM360Repository;
            var constituentAdditionViewModel = repository.GetConstituentAdditionViewModel(VmPath, contextData);
            return PartialView("ConstituentAdditionViewModel", constituentAdditionViewModel);
        }

        /// <summary>
        /// Method to save constituent and return back to list
        /// </summary>
        /// <param name="VmPath">Path to the model view</param>
        /// <param name="contextData">Context of the module</param>
        [Route("SaveConstituentAndReturnList/{VmPath}")]
        public virtual ActionResult SaveConstituentAndReturnList(string VmPath, ConstituentAdditionViewModel contextData)
        {
            CRM360Repository repository = Repository as CRM360Repository;
            var constituentAdditionViewModel = repository.SaveSharedAddressConstituent(VmPath, contextData, true);

            // Error issues are checked first. They block the save and send the user back to the
            // form. Question issues are handled only when there are no errors.
            if (constituentAdditionViewModel.ErrorIssues.Any())
            {
                return PartialView("ConstituentAdditionViewModel", constituentAdditionViewModel);
            }
            // Question issues need an answer from the user. They are shown in a responses
            // container instead of the form.
            if (constituentAdditionViewModel.QuestionIssues.Any())
            {
                ResponsesContainerViewModel responsesContainerViewModel = new ResponsesContainerViewModel
                {
                    VmPath = constituentAdditionViewModel.VmPath + ".ResponsesContainer",
                    Issues = constituentAdditionViewModel.Issues
                };
                // Event names are built from the container path. For a VmPath of "A.B", the save
                // event is "A.B.ResponsesContainer.SaveConstituent" and the cancel event is
                // "A.B.ResponsesContainer.ReturnList".
                responsesContainerViewModel.SaveEventName = string.Concat(responsesContainerViewModel.VmPath, ".SaveConstituent");
                responsesContainerViewModel.CancelEventName = string.Concat(responsesContainerViewModel.VmPath, ".ReturnList");
                responsesContainerViewModel.BusinessViewModelGuid = constituentAdditionViewModel.ViewModelGuid;
                // Issues was already set in the initializer, so this assignment leaves the same
                // value in place.
                responsesContainerViewModel.Issues = constituentAdditionViewModel.Issues;
                return PartialView("ValidationIssues/ResponsesContainer", responsesContainerViewModel);
            }

            // After a clean save, the shared-address list is loaded again so that it includes the
            // new household member.
            var sharedAddressConstituent = repository.GetConstituentSharedAddressViewModel(VmPath, contextData);
            return PartialView("ConstituentSharedAddressViewModel", sharedAddressConstituent);

        }

        /// <summary>
        /// Method to save constituent and add another
        /// </summary>
        /// <param name="VmPath">Path to the model view</param>
        /// <param name="contextData">Context of the module</param>
        [Route("SaveConstituentAndAddAnother/{VmPath}")]        
        public virtual ActionResult SaveConstituentAndAddAnother(string VmPath, ConstituentAdditionViewModel contextData)
        {
            CRM360Repository repository = Repository as CRM360Repository;
            // The save call is the same as in SaveConstituentAndReturnList, including the true
            // flag. The two actions differ only in which view follows a clean save.
            var constituentAdditionViewModel = repository.SaveSharedAddressConstituent(VmPath, contextData, true);

            if (constituentAdditionViewModel.ErrorIssues.Any())
            {
                return PartialView("ConstituentAdditionViewModel", constituentAdditionViewModel);
            }
            if (constituentAdditionViewModel.QuestionIssues.Any())
            {
                var responsesContainerViewModel = new ResponsesContainerViewModel
                {
                    VmPath = constituentAdditionViewModel.VmPath + ".ResponsesContainer",
                    Issues = constituentAdditionViewModel.Issues
                };
                responsesContainerViewModel.SaveEventName = string.Concat(responsesContainerViewModel.VmPath, ".SaveConstituent");
                responsesContainerViewModel.CancelEventName = string.Concat(responsesContainerViewModel.VmPath, ".ReturnList");
                responsesContainerViewModel.BusinessViewModelGuid = constituentAdditionViewModel.ViewModelGuid;
                responsesContainerViewModel.Issues = constituentAdditionViewModel.Issues;
                return PartialView("ValidationIssues/ResponsesContainer", responsesContainerViewModel);
            }

            // After a clean save the addition form is returned again, ready for the next household
            // member.
            return PartialView("ConstituentAdditionViewModel", constituentAdditionViewModel);
        }

        /// <summary>
        /// Method to save shared constituent form
        /// </summary>
        /// <param name="VmPath">Path to the model view</param>
        /// <param name="contextData">Context of the module</param>
        [Route("SaveSharedConstituentFormAndRedirect/{VmPath}"), HttpPost]
        public virtual ActionResult SaveSharedConstituentFormAndRedirect(string VmPath, ConstituentAdditionViewModel contextData)
        {
            CRM360Repository repository = Repository as CRM360Repository;

            // Passing false means this call returns the model with a redirect hint, which the
            // switch below uses to choose the view.
            var viewModel = repository.SaveSharedAddressConstituent(VmPath, contextData, false);

            ActionResult returnAction = null;

            // Only "GenericLookUpControl" opens the chooser. Any other value, including null,
            // shows the addition form again.
            switch (viewModel.RedirectToChooser)
            {
                case "GenericLookUpControl":
                    returnAction = PartialView("Chooser/GenericLookUpControl", viewModel.GenericLookUpViewModel);
                    break;
                default:
                    returnAction = PartialView("ConstituentAdditionViewModel", viewModel);
                    break;
            }
            return returnAction;
        }

        /// <summary>
        /// Edit constituent view
        /// </summary>
        /// <param name="VmPath">Path to the model view</param>
        /// <param name="contextData">Context of the module</param>
        [Route("EditSharedConstituentView/{VmPath}"), HttpPost]
        public virtual ActionResult EditSharedConstituentView(string VmPath, ConstituentAdditionViewModel contextData)
        {
            CRM360Repository repository = Repository as CRM360Repository;

            // The same repository call with false is used here to prepare the form for editing.
            var viewModel = repository.SaveSharedAddressConstituent(VmPath, contextData, false);

            return PartialView("ConstituentAdditionViewModel", viewModel);
        }

        /// <summary>
        /// Customer credit info delete method
        /// </summary>  
        /// <param name="collection">Form Collection</param>
        [Route("DeleteCustomerCreditInfo/{VmPath}")]
        
        public virtual JsonResult DeleteCustomerCreditInfo(string VmPath, ModuleContext contextData, FormCollection collection)
        {
            CRM360Repository repository = Repository as CRM360Repository;

            // As with card deletion, the client receives 1 for success and 0 for failure.
            if (repository.DeleteCustomerCreditInfo(contextData, collection["ObjectID"]))
            {
                return Json(1);
            }
            else
            {
                return Json(0);
            }
        }

        /// <summary>
        /// Get SharedSummaryFamily list by calling repository
        /// </summary>
        /// <param name="vmPath">pass current view path</param>
        /// <returns>render into SummaryFamily view</returns>
        [Route("SummaryFamily/{vmPath}"), HttpPost]
        [OutputCache(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult SummaryFamily(string vmPath, ModuleContext contextData)
        {
            ICRM360Repository repository = Repository as ICRM360Repository;
            // OutputCache with NoStore and a zero duration keeps the summary from being cached, so
            // each POST shows current data. An empty vmPath falls back to "SummaryFamilyView".
            return PartialView("SummaryFamily", repository.GetSummaryFamilyViewModel(string.IsNullOrEmpty(vmPath)
                                             ? "SummaryFamilyView" : vmPath.Replace("-", "."), false, contextData));
        }
        
        /// <summary>
        /// Get SharedSummaryAssociatesList
        /// </summary>
        /// <param name="vmPath">pass current view path</param>
        /// <returns>render into SummaryAssociates view</returns>
        [Route("SummaryAssociates/{vmPath}"), HttpPost]
        [OutputCache(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult SummaryAssociates(string vmPath, ModuleContext contextData)
        {
            ICRM360Repository repository = Repository as ICRM360Repository;
            // Caching is turned off here as well. An empty vmPath falls back to
            // "SummaryAssociatesView".
            return PartialView("SummaryAssociates", repository.GetSummaryAssociatesViewModel(string.IsNullOrEmpty(vmPath)
                                             ? "SummaryAssociatesView" : vmPath.Replace("-", "."), false, contextData));
        }
        /// <summary>
        /// Get CustomerEFTInfo
        /// </summary>
        /// <param name="context">Context of the CustomerEFTInfo</param>
        /// <param name="contextData">Context data</param>
        [Route("CustomerEFTMainInfo/{context}")]
        public virtual ActionResult CustomerEFTMainInfo(string context, ModuleContext contextData)
        {
            BaseViewModel viewModel = new BaseViewModel
            {
                VmPath = GetViewModelPath(context, "CustomerEFTMainInfo")
            };

            return PartialView(viewModel);
        }

        /// <summary>
        /// GetRoutingNumberList
        /// </summary>
        [Route("GetRoutingNumberList")]
        public virtual JsonResult GetRoutingNumberList()
        {
            CRM360Repository repository = Repository as CRM360Repository;
            LookUpTypeViewModelColl routingNumberList = new LookUpTypeViewModelColl();
            // The repository result replaces the empty collection created on the line above.
            routingNumberList = repository.GetRoutingNumberList();
            // Json is called without JsonRequestBehavior.AllowGet. MVC therefore refuses to serve
            // this result to GET requests.
            return Json(routingNumberList);
        }

        /// <summary>
        /// Get the Order Detail
        /// </summary>
        /// <param name="data">Request holding the customer EFT info id</param>
        [Route("GetOrderDetailEFTRejectedPaymentHistoryView")]
        public virtual ActionResult GetOrderDetailEFTRejectedPaymentHistoryView(OrderDetailEFTRejectedPaymentHistoryRequestViewModel data)
        {
            CRM360Repository repository = Repository as CRM360Repository;
            // The binder fills only CustomerEFTInfoId from the request, and the rejected-payment
            // history is loaded for that id.
            var orderDetailEFTRejectedPaymentHistoryDataViewModelList = repository.GetOrderDetailEFTRejectedPaymentHistoryView(data.CustomerEFTInfoId);
            return PartialView("OrderDetailEFTRejectedPaymentHistoryList", orderDetailEFTRejectedPaymentHistoryDataViewModelList);
        }

        /// <summary>
        /// Handler For Add To A Purchasing Group 
        /// </summary>
        /// <param name="vmPath">Path to the Add Purchasing Group VM Response</param>
        /// <param name="contextData">Context of the module</param>
        [Route("AddToAPurchasingGroup/{context}")]
        public virtual ActionResult AddToAPurchasingGroup(string vmPath, AddToPurchasingGroupListVM contextData)
        {
            CRM360Repository repository = Repository as CRM360Repository;
            var constituentAdditionViewModel = repository.GetAddToPurchasingGroups(vmPath, contextData);
            return PartialView("AddToAPurchasingGroup", constituentAdditionViewModel);
        }

        /// <summary>
        /// Method to redirect to the Child Pick Up Summary
        /// </summary>
        /// <param name="vmPath">View Model File Path</param>
        /// <param name="contextData">Context of the module</param>
        [Route("CustomerChildPickupSummary/{context}")]
        public virtual ActionResult CustomerChildPickupSummary(string vmPath, AddToPurchasingGroupListVM contextData)
        {
            // Here vmPath is passed to GetViewModelPath where the other summary actions pass their
            // context route value.
            BaseViewModel viewModel = new BaseViewModel
            {
                VmPath = GetViewModelPath(vmPath, "CustomerChildPickupSummary")
            };
            return PartialView(viewModel);
        }

        /// <summary>
        /// Method to redirect to the CustomerAttachedFilesOverview
        /// </summary>
        /// <param name="vmPath">View Model File Path</param>
        /// <param name="contextData">Context Data View Model</param>
        [Route("CustomerAttachedFilesOverview")]
        public virtual ActionResult CustomerAttachedFilesOverview(string vmPath, ModuleContext contextData)
        {
            Repositories.Generated.Interfaces.ICRM360Repository repository = Repository as Repositories.Generated.Interfaces.ICRM360Repository;
            // A new context is built that copies only the two customer ids and a resolved view
            // path. Any other field on the incoming context does not reach the view.
            var newContextData = new ModuleContext
            {
                VmPath = GetViewModelPath(vmPath, "CustomerAttachedFilesOverview"),
                MasterCustomerId = contextData.MasterCustomerId,
                SubCustomerId = contextData.SubCustomerId
            };
            return PartialView(newContextData);
        }

        /// <summary>
        ///  Method to redirect to the Profile Summary Progress Bar
        /// </summary>
        /// <param name="vmPath">View Model File Path</param>
        /// <param name="contextData">Profile completion view model</param>        
        [Route("ProfileSummaryProgressBar/{context}")]
        public virtual ActionResult ProfileSummaryProgressBar(string vmPath, ProfileCompletionVM contextData)
        {
            CRM360Repository repository = Repository as CRM360Repository;
            var profileCompletionVM = repository.GetCustomerProfileCompletionInfo(vmPath, contextData);
            return PartialView("ProfileSummaryProgressBar", profileCompletionVM);
        }

        /// <summary>
        /// Method to redirect to the Customer Attached Files AddOrEdit
        /// </summary>
        /// <param name="vmPath">View Model File Path</param>
        /// <param name="contextData">Customer attached files view model</param>
        [Route("CustomerAttachedFilesAddOrEdit")]
        public virtual ActionResult CustomerAttachedFilesAddOrEdit(string vmPath, CustomerAttachedFilesViewModel contextData)
        {
            CRM360Repository repository = Repository as CRM360Repository;

            // Passing true asks the repository for the add/edit form model. An empty vmPath falls
            // back to "CustomerAttachedFilesAddOrEdit".
            var customerAttachedFilesViewModel = repository.GetEditCustomerAttachedFilesViewModel(string.IsNullOrEmpty(vmPath)
                                            ? "CustomerAttachedFilesAddOrEdit" : vmPath.Replace("-", "."), true, contextData);
            // The upload size limit from web.config goes to the view, so the form can check a
            // file's size before it is sent.
            customerAttachedFilesViewModel.MaxRequestLength = base.GetMaxRequestLengthFromWebConfig();
            return PartialView("CustomerAttachedFilesAddOrEdit", customerAttachedFilesViewModel);
        }

        /// <summary>
        /// Method to  downloadfile
        /// </summary>
        /// <param name="fileCode">file Id</param>
        /// <param name="mcidScid">mast customer id and sub customer id</param>
        /// <param name="fileName">file name</param>   
        [Route("DownloadRelatedFile/{fileCode}/{mcidScid}/{fileName}")]
        public FileContentResult DownloadRelatedFile(string fileCode, string mcidScid, string fileName)
        {
            CRM360Repository repository = Repository as CRM360Repository;
            if (repository != null)
            {
                // The route cannot safely carry a dot in the last segment, so the client sends "|"
                // instead. For example, "report|pdf" becomes "report.pdf". GetFileName then
                // removes any directory part, so only the bare name reaches the header and the
                // repository.
                string downloadFileName = System.IO.Path.GetFileName(fileName.Replace("|", "."));
                // Inline set to true asks the browser to display the file rather than save it. The
                // file name is still offered for saving.
                var contentDisposition = new System.Net.Mime.ContentDisposition
                {
                    Inline = true,
                    FileName = downloadFileName
                };
                // The header is added before the file result runs, so it goes out with the file
                // bytes.
                Response.AppendHeader("Content-Disposition", contentDisposition.ToString());
                // The MIME type is chosen from the file extension, so a name without a known
                // extension is served with a generic type.
                return File(repository.DownloadRelatedFile(fileCode, mcidScid, downloadFileName), System.Web.MimeMapping.GetMimeMapping(downloadFileName));
            }
            // When the controller's repository is not a CRM360Repository, no file is returned.
            return null;
        }

        /// <summary>
        /// Method to Upload the Customer File
        /// </summary>
        /// <param name="vmPath">Path to the model view</param>
        /// <param name="contextData">File Upload View Model</param>
        [Route("UploadRelatedFile/{vmPath}"), HttpPost]
        public ActionResult UploadRelatedFile(string vmPath, Models.Generated.CRM360.FileUploadViewModel contextData)
        {
            Models.Generated.CRM360.FileAttachViewModel response = null;
            CRM360Repository repository = Repository as CRM360Repository;
            if (repository != null)
            {
                // Passing true asks the repository to attach the uploaded file to the customer. An
                // empty vmPath falls back to "UploadFileView". Unlike most actions here, dashes in
                // the path are not changed to dots.
                response = repository.AttachFileToCustomer(string.IsNullOrEmpty(vmPath) ? "UploadFileView" : vmPath, true, contextData);
            }
            // When no repository is available, the response serializes as JSON null.
            return Json(response);
        }

        /// <summary>
        /// Method to update the related document
        /// </summary>
        /// <param name="vmPath">path to the model view</param>
        /// <param name="contextData">Customer attached files view model</param>
        [Route("UpdateRelatedDocumet/{vmPath}"), HttpPost]
            public ActionResult UpdateRelatedDocumet(string vmPath, CustomerAttachedFilesViewModel contextData)
        {
            CustomerAttachedFilesViewModel response = null;
            CRM360Repository repository = Repository as CRM360Repository;
            if (repository != null)
            {
                // The vmPath is used as given, without changing dashes to dots, and falls back to
                // "CustomerAttachedFilesAddOrEdit" when empty.
                response = repository.UpdateRelatedDocumet(string.IsNullOrEmpty(vmPath) ? "CustomerAttachedFilesAddOrEdit" : vmPath, contextData);
            }

            // Returning null from an MVC action sends an empty response.
            if (response == null) return null;

            return PartialView("CustomerAttachedFilesAddOrEdit", response);
        }

        /// <summary>
        /// Method to remove the default bill to
        /// </summary>
        /// <param name="vmPath">Path to the view model</param>
        /// <param name="contextData">Context of the module</param>
        [Route("RemoveDefaultBillTo/{vmPath}"), HttpPost]
        [OutputCache(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult RemoveDefaultBillTo(string vmPath, ModuleContext contextData)
        {
            CRM360Repository repository = Repository as CRM360Repository;
            // The bill-to is removed before the summary is reloaded, so the summary shown already
            // reflects the change.
            repository.RemoveDefaultBillTo(contextData);
            // vmPath is used here without an empty-path default.
            var constituentSummaryViewModel = repository.GetConstituentSummaryViewModel(vmPath.Replace("-", "."), false, contextData);
            return PartialView("ConstituentSummary", constituentSummaryViewModel);
        }

        /// <summary>
        /// Method to load the bill to chooser
        /// </summary>
        /// <param name="vmPath">Path to the view model</param>
        /// <param name="viewModel">Chooser View Model</param>
        [Route("LoadBillToChooser/{vmPath}"), HttpPost]
        [OutputCache(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult LoadBillToChooser(string vmPath, BillToChooserViewModel viewModel)
        {
            var repository = Repository as CRM360Repository;
            // The repository fills the chooser models on the posted view model. The lookup part of
            // it is then rendered.
            repository.UpdateChooserVMs(vmPath, viewModel);
            return PartialView("Chooser/GenericLookUpControl", viewModel.GenericLookUpViewModel);
        }

        /// <summary>
        /// Method to update the default bill to
        /// </summary>
        /// <param name="vmPath">Path to the view model</param>
        /// <param name="viewModel">Chosen default bill to view model</param>
        [Route("UpdateDefaultBillTo/{vmPath}"), HttpPost]
        [OutputCache(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult UpdateDefaultBillTo(string vmPath, ChooseDefaultBillToViewModel viewModel)
        {
            CRM360Repository repository = Repository as CRM360Repository;
            // The new default is saved first, and the summary is built after it with the posted
            // view model as context.
            repository.UpdateDefaultBillTo(viewModel);
            var constituentSummaryViewModel = repository.GetConstituentSummaryViewModel(vmPath.Replace("-", "."), false, viewModel);
            return PartialView("ConstituentSummary", constituentSummaryViewModel);
        }

        /// <summary>
        /// Method to load edit credit card view
        /// </summary>
        /// <param name="vmPath">Path to the view model</param>
        /// <param name="contextData">Customer credit card view model</param>
        [Route("LoadViewEditCreditCard/{vmPath}")]
        public virtual ActionResult LoadViewEditCreditCard(string vmPath, Models.Shared.CustomerCreditCard.CustomerCreditCardVM contextData)
        {
            CRM360Repository repository = Repository as CRM360Repository;
            // Passing true asks the repository to load the existing card for editing.
            var customerCreditCardVM = repository.LoadViewEditCreditCard(vmPath, true, contextData);
            // Both flags are set after loading, so the shared AddCustomerCreditCard view always
            // opens in card-edit mode, whatever the repository returned.
            customerCreditCardVM.IsEditMode = true;
            customerCreditCardVM.IsEditCreditCard = true;
            return PartialView("AddCustomerCreditCard", customerCreditCardVM);
        }

        /// <summary>
        /// Method to get individual customer details
        /// </summary>
        /// <param name="vmPath">Path to the view model</param>
        /// <param name="contextData">Context of the module</param>
        [Route("GetIndividualCustomerDetail/{vmPath}")]
        public virtual JsonResult GetIndividualCustomerDetail(string vmPath, ModuleContext contextData)
        {
            CRM360Repository repository = Repository as CRM360Repository;
            // An empty vmPath falls back to "DetailView". This JsonResult, too, is not served to
            // GET requests.
            var customerIndividualDetail = repository.GetIndividualCustomerDetail(string.IsNullOrEmpty(vmPath) ? "DetailView" : vmPath.Replace("-", "."), false, contextData);            
            return Json(customerIndividualDetail);
        }
    }
}
