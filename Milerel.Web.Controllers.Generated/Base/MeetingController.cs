/*
 * Serves the Meeting area of the site as a set of routed MVC actions, almost all of which turn a
 * URL context segment into a dotted view-model path and render a partial view from the model the
 * meeting repository builds for that path. The read actions fetch a model and return it. The save
 * and delete actions call a repository write first and then choose one of three responses. If
 * errors came back, the form is reloaded with those issues. If only questions came back, a
 * responses container offers a confirm and a cancel path. Otherwise the result is JSON or empty.
 */
using System;
using System.Linq;
using System.Web.Mvc;
using Milerel.Web.Common;
using Milerel.Owin.Security.MixedAuth;
using Milerel.Owin.Security.MixedAuth.FilterAttributes;
using Milerel.Web.Models.Generated;
using Milerel.Web.Models.Generated.Meeting;
using Milerel.Web.Models.Generated.Meeting.Contexts;
using Milerel.Web.Models.Shared;
using Milerel.Web.Repositories.Shared;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Models.Shared.ValidationIssues;
using ModuleContext = Milerel.Web.Models.Generated.Meeting.Contexts.ModuleContext;

namespace Milerel.Web.Controllers.Generated.Base
{
	/// <summary>
	/// The class-level prefix and the "{action=index}" template let "Meeting" alone reach Index,
	/// while each action's own Route attribute adds its explicit segment.
	/// </summary>
	[RoutePrefix(@"Meeting")]
	[Route("{action=index}")]
	[Authorize]
	public class MeetingController : BaseGenController
	{
        /// <summary>
        /// Uses an "as" cast, so this is null when the inherited Repository does not implement
        /// IMeetingRepository, and every action below that dereferences it would then throw
        /// NullReferenceException.
        /// </summary>
        public IMeetingRepository MeetingRepository => this.Repository as IMeetingRepository;
        /// <summary>
        /// Unlike the partial actions, Index returns a full View, seeded only with the search box
        /// model built for the "SearchBoxView" path.
        /// </summary>
        [Route("Index")]
        [AuthorizedAction("Module", PermissionType.VIEW)]
        public virtual ActionResult Index(ModuleContext contextData)
        {
	        // The incoming contextData is not passed on, so the main view is the same for every
	        // request that reaches it.
	        var actionResult = new MainViewModel{
		        SearchBoxView = MeetingRepository.GetSearchBoxViewModel("SearchBoxView", false)
	        };
	        return View(actionResult);
        }

        /// <summary>
        /// The {context} segment carries a view-model path with hyphens in place of dots, because
        /// dots in a URL segment would be read differently by routing.
        /// </summary>
        [Route("Home/{context}")]
        [AuthorizedAction("Home", PermissionType.VIEW)]
        public virtual ActionResult Home(string context, HomeViewModel contextData)
        {
            // An empty context falls back to "HomeView"; otherwise "Meeting-Home-Panel" becomes
            // "Meeting.Home.Panel" before it reaches the repository.
            var actionResult = MeetingRepository.GetHomeViewModel(string.IsNullOrEmpty(context) ? "HomeView" : context.Replace("-","."), false, contextData);
            return PartialView(actionResult);
        }


        /// <summary>
        /// Guarded by the same "Home" permission as Home, so anyone allowed to view Home can also
        /// load this panel.
        /// </summary>
        [Route("UpcomingEvents/{context}")]
        [AuthorizedAction("Home", PermissionType.VIEW)]
        public virtual ActionResult UpcomingEvents(string context, UpcomingEventsViewModel contextData)
        {
            var actionResult = MeetingRepository.GetUpcomingEvents(string.IsNullOrEmpty(context) ? "UpcomingEventsView" : context.Replace("-","."), contextData);
            return PartialView(actionResult);
        }

        /// <summary>
        /// Each of the following view actions repeats the Home pattern: a default path when context
        /// is missing, a hyphen-to-dot conversion otherwise, and a partial view of whatever model
        /// the repository returns.
        /// </summary>
        [Route("Detail/{context}")]
        [AuthorizedAction("Detail", PermissionType.VIEW)]
        public virtual ActionResult Detail(string context, DetailViewModel contextData)
        {
	        var actionResult = MeetingRepository.GetDetailViewModel(string.IsNullOrEmpty(context) ? "DetailView" : context.Replace("-", "."), false, contextData);
	        return PartialView(actionResult);
        }

        /// <summary>
        /// The permission key "MeetingSummary" matches the route name, while the model type is the
        /// shorter SummaryModel.
        /// </summary>
        [Route("MeetingSummary/{context}")]
        [AuthorizedAction("MeetingSummary", PermissionType.VIEW)]
        public virtual ActionResult MeetingSummary(string context, SummaryModel contextData)
        {
	        var actionResult = MeetingRepository.GetMeetingSummaryModel(string.IsNullOrEmpty(context) ? "MeetingSummaryView" : context.Replace("-","."), false, contextData);
	        return PartialView(actionResult);
        }

        [Route("Descriptions/{context}")]
        [AuthorizedAction("Descriptions", PermissionType.VIEW)]
        public virtual ActionResult Descriptions(string context, DescriptionModel contextData)
        {
	        var actionResult = MeetingRepository.GetDescriptionModel(string.IsNullOrEmpty(context) ? "DescriptionsView" : context.Replace("-","."), false, contextData);
	        return PartialView(actionResult);
        }

        [Route("ProductSeoAndMetadata/{context}")]
        [AuthorizedAction("ProductSeoAndMetadata", PermissionType.VIEW)]
        public virtual ActionResult ProductSeoAndMetadata(string context, ProductSeoModel contextData)
        {
	        var actionResult = MeetingRepository.GetProductSeoAndMetadataModel(string.IsNullOrEmpty(context) ? "ProductSeoAndMetadataView" : context.Replace("-","."), false, contextData);
	        return PartialView(actionResult);
        }

        /// <summary>
        /// The action name starts with a lower-case letter, and the route and permission key keep
        /// that exact spelling.
        /// </summary>
        [Route("eBusinessControl/{context}")]
        [AuthorizedAction("eBusinessControl", PermissionType.VIEW)]
        public virtual ActionResult eBusinessControl(string context, EBusinessControlModel contextData)
        {
	        var actionResult = MeetingRepository.GetEBusinessControlModel(string.IsNullOrEmpty(context) ? "eBusinessControlView" : context.Replace("-","."), false, contextData);
	        return PartialView(actionResult);
        }

        /// <summary>
        /// No AuthorizedAction here, so only the class-level Authorize applies.
        /// </summary>
        [Route("CategoriesKeywords/{context}")]
        public virtual ActionResult CategoriesKeywords(string context, CategoriesAndKeywordsModel contextData)
        {
	        // Builds the model locally instead of asking the repository, so only VmPath is set and
	        // the incoming contextData is ignored.
	        var actionResult = new CategoriesAndKeywordsModel
		    {
			    VmPath = string.IsNullOrEmpty(context) ? "CategoriesAndKeywordslView" : context.Replace("-","."),
		    };
	        return PartialView(actionResult);
        }

       /// <summary>
       /// ProductSetup and MeetingSetup share ProductMeetingModel as input and differ only in the
       /// repository method and default path.
       /// </summary>
       [Route("ProductSetup/{context}")]
       public virtual ActionResult ProductSetup(string context, ProductMeetingModel contextData)
       {
	       var actionResult = MeetingRepository.GetProductSetupModel(string.IsNullOrEmpty(context) ? "ProductSetupView" : context.Replace("-", "."), true,
		       contextData);
	       return PartialView(actionResult);
       }

       [Route("MeetingSetup/{context}")]
       public virtual ActionResult MeetingSetup(string context, ProductMeetingModel contextData)
       {
	       var actionResult = MeetingRepository.GetMeetingSetupModel(string.IsNullOrEmpty(context) ? "MeetingSetupView" : context.Replace("-", "."), true,
		       contextData);
	       return PartialView(actionResult);
       }
       
       /// <summary>
       /// Validates and saves a product meeting; the outcome decides whether the caller gets the
       /// setup form again, a question dialog, or identifiers as JSON.
       /// </summary>
       [Route("SaveProductMeeting/{context}")]
       public virtual ActionResult SaveProductMeeting(string context, ProductMeetingModel contextData)
       {
	       // Computed once so that the save and any reload of the setup form use the same path.
	       var vmPath = string.IsNullOrEmpty(context) ? "ProductSetupView" : context.Replace("-", ".");
	       var viewModel = MeetingRepository.SaveProductMeeting(vmPath, true,
		       contextData);
	       // Errors are checked before questions, so when both are present the form is re-rendered
	       // and the questions are never offered.
	       if (viewModel.ErrorIssues.Any())
	       {
		       // Reloads a fresh setup model from the same contextData rather than reusing the
		       // save result, then copies the save's Issues onto it so the form shows them.
		       var returnView = MeetingRepository.GetProductSetupModel(vmPath, true,
			       contextData);
		       returnView.Issues = viewModel.Issues;
		       // Names the view explicitly because the action name here is SaveProductMeeting,
		       // which has no matching view.
		       return PartialView("ProductSetup", returnView);

	       }
	       if (viewModel.QuestionIssues.Any())
	       {
		       var returnView = MeetingRepository.GetProductSetupModel(vmPath, true,
			       contextData);
		       returnView.Issues = viewModel.Issues;
		       var sharedRepository = new SharedRepository();
		       // Uses the VmPath returned by the save, not the local vmPath; for
		       // "ProductSetupView" this gives "ProductSetupView.ResponsesContainer".
		       var responseContainerPath = viewModel.VmPath.Replace("-", ".") + ".ResponsesContainer";
		       // The two extra paths name the container's confirm and cancel targets, for example
		       // "ProductSetupView.ResponsesContainer.SaveCreatedMeeting" and
		       // "ProductSetupView.ResponsesContainer.ReturnToSetup"; here the save result itself
		       // is passed as the container's model.
		       var container = sharedRepository.GetResponsesContainerViewModel(responseContainerPath, responseContainerPath + ".SaveCreatedMeeting", responseContainerPath + ".ReturnToSetup", viewModel);
			   return PartialView("ValidationIssues/ResponsesContainer", container);
		    }

	       // On success, returns the saved keys as JSON, with state set to the literal "Json" so
	       // the client can tell this reply apart from the HTML partials returned above.
	       return Json(new {
		       productId = viewModel.ProductId,
		       orgId = viewModel.ORGID,
		       userId = viewModel.UserID,
		       orgUnitId = viewModel.ORGUNITID, 
		       state = "Json"
	       });
       }


        /// <summary>
        /// Returns an unsaved shell model carrying only the path; the ADD permission is checked
        /// before it is shown.
        /// </summary>
        [Route("CreateMeetingProduct/{context}")]
        [AuthorizedAction("CreateMeetingProduct", PermissionType.ADD)]
        public virtual ActionResult CreateMeetingProduct(string context, BaseSharedViewModel contextData)
        {
	        var actionResult = new BaseSharedViewModel
		    {
			    VmPath = string.IsNullOrEmpty(context) ? "CreateMeetingProduct" : context.Replace("-","."),
		    };
	        return PartialView(actionResult);
        }

        /// <summary>
        /// Edit and ReadOnly share one repository call and one permission key, differing in
        /// permission level and default path.
        /// </summary>
        [Route("OrderDescriptionEdit/{context}")]
        [AuthorizedAction("OrderDescription", PermissionType.EDIT)]
        public virtual ActionResult OrderDescriptionEdit(string context, OrderDescriptionModel contextData)
        {
	        var actionResult = MeetingRepository.GetOrderDescriptionModel(string.IsNullOrEmpty(context) ? "OrderDescriptionEditView" : context.Replace("-","."), true, contextData);
	        return PartialView(actionResult);
        }     
        [Route("OrderDescriptionReadOnly/{context}")]
        [AuthorizedAction("OrderDescription", PermissionType.VIEW)]
        public virtual ActionResult OrderDescriptionReadOnly(string context, OrderDescriptionModel contextData)
        {
	        var actionResult = MeetingRepository.GetOrderDescriptionModel(string.IsNullOrEmpty(context) ? "OrderDescriptionReadOnlyView" : context.Replace("-","."), true, contextData);
	        return PartialView(actionResult);
        }

        /// <summary>
        /// Follows the same three-way outcome as SaveProductMeeting, but a clean save returns an
        /// empty response instead of JSON.
        /// </summary>
        [Route("SaveOrderDescription/{context}")]
        public virtual ActionResult SaveOrderDescription(string context, OrderDescriptionModel contextData)
        {
	        var vmPath = string.IsNullOrEmpty(context) ? "OrderDescriptionEditView" : context.Replace("-",".");
	        var viewModel = MeetingRepository.SaveOrderDescriptionModel(
	                                           vmPath
                                               , true,
		        contextData);
	        // The edit view is named explicitly so errors reappear in OrderDescriptionEdit, not a
	        // view named after this action.
	        if (viewModel.ErrorIssues.Any())
	        {
		        var returnView = MeetingRepository.GetOrderDescriptionModel(vmPath, true, contextData);
		        returnView.Issues = viewModel.Issues;
		        return PartialView("OrderDescriptionEdit", returnView);
	        }
	        if (viewModel.QuestionIssues.Any())
	        {
		        var returnView = MeetingRepository.GetOrderDescriptionModel(vmPath, true, contextData);
		        returnView.Issues = viewModel.Issues;
		        var sharedRepository = new SharedRepository();
		        var responseContainerPath = viewModel.VmPath.Replace("-", ".") + ".ResponsesContainer";
		        // Here the reloaded form model, not the save result, becomes the container's
		        // model, alongside SaveOrderDescription and CancelSaveOrderDescription targets.
		        var container = sharedRepository.GetResponsesContainerViewModel(responseContainerPath,
			        responseContainerPath + ".SaveOrderDescription", responseContainerPath + ".CancelSaveOrderDescription",
			        returnView);
		        return PartialView("ValidationIssues/ResponsesContainer", container);
	        }

	        // An empty body signals success; the client has to treat a missing partial as "saved".
	        return new EmptyResult();

        }

        /// <summary>
        /// The default path used when context is empty is "ProductMobileControlReadOnlyView", and
        /// ReadOnly below defaults to the Edit path.
        /// </summary>
        [Route("ProductMobileControlEdit/{context}")]
        [AuthorizedAction("ProductMobileControl", PermissionType.EDIT)]
        public virtual ActionResult ProductMobileControlEdit(string context, ProductMobileControlModel contextData)
        {
	        var actionResult = MeetingRepository.GetProductMobileControlModel(string.IsNullOrEmpty(context) ? "ProductMobileControlReadOnlyView" : context.Replace("-","."), true, contextData);
	        return PartialView(actionResult);
        }     
        [Route("ProductMobileControlReadOnly/{context}")]
        [AuthorizedAction("ProductMobileControl", PermissionType.VIEW)]
        public virtual ActionResult ProductMobileControlReadOnly(string context, ProductMobileControlModel contextData)
        {
	        var actionResult = MeetingRepository.GetProductMobileControlModel(string.IsNullOrEmpty(context) ? "ProductMobileControlEditView" : context.Replace("-","."), true, contextData);
	        return PartialView(actionResult);
        }

        [Route("SaveProductMobileControl/{context}")]
        public virtual ActionResult SaveProductMobileControl(string context, ProductMobileControlModel contextData)
        {
	        // The save call below recomputes this same expression instead of passing vmPath, so
	        // both always hold equal values.
	        string vmPath = string.IsNullOrEmpty(context) ? "ProductMobileControlEditView" : context.Replace("-", ".");
	        var viewModel = MeetingRepository
            .SaveProductMobileControlModel(string.IsNullOrEmpty(context) ? "ProductMobileControlEditView" : context.Replace("-", "."), true,
		        contextData);
	        // In this action the save result, not returnView, is what gets passed to the edit
	        // view.
	        if (viewModel.ErrorIssues.Any())
	        {
		        var returnView = MeetingRepository.GetProductMobileControlModel(vmPath, true, contextData);
		        returnView.Issues = viewModel.Issues;
		        return PartialView("ProductMobileControlEdit", viewModel);
	        }
	        if (viewModel.QuestionIssues.Any())
	        {
		        var returnView = MeetingRepository.GetProductMobileControlModel(vmPath, true, contextData);
		        returnView.Issues = viewModel.Issues;
		        var sharedRepository = new SharedRepository();
		        var responseContainerPath = viewModel.VmPath.Replace("-", ".") + ".ResponsesContainer";
		        // As in SaveProductMeeting, the save result serves as the container model, with
		        // Save and Cancel ProductMobileControl targets.
		        var container = sharedRepository.GetResponsesContainerViewModel(responseContainerPath,
			        responseContainerPath + ".SaveProductMobileControl",
			        responseContainerPath + ".CancelSaveProductMobileControl", viewModel);
		        return PartialView("ValidationIssues/ResponsesContainer", container);
	        }

	        return new EmptyResult();

        }


        /// <summary>
        /// Category editing works on single items, with a separate list action and add, save and
        /// delete actions all defaulting to "ProductCategoryEditView".
        /// </summary>
        [Route("ProductCategoryEdit/{context}")]
        [AuthorizedAction("ProductCategory", PermissionType.EDIT)]
        public virtual ActionResult ProductCategoryEdit(string context, ProductCategoryModel contextData)
        {
	        var actionResult = MeetingRepository.GetProductCategoryModel(string.IsNullOrEmpty(context) ? "ProductCategoryEditView" : context.Replace("-","."), true, contextData);
	        return PartialView(actionResult);
        }

        [Route("ProductCategoryList/{context}")]
        [AuthorizedAction("ProductCategory", PermissionType.VIEW)]
        public virtual ActionResult ProductCategoryList(string context, ProductCategoryListModel contextData)
        {
	        // The list uses its own model type and default path but shares the "ProductCategory"
	        // permission key with the item actions.
	        var actionResult = MeetingRepository.GetProductCategoryListModel(string.IsNullOrEmpty(context) ? "ProductCategoryListView" : context.Replace("-","."), true, contextData);
	        return PartialView(actionResult);
        }

        [Route("AddProductCategory/{context}")]
        [AuthorizedAction("ProductCategory", PermissionType.ADD)]
        public virtual ActionResult AddProductCategory(string context, ProductCategoryModel contextData)
        {
	        // Adding returns the same edit view as editing, so new and existing categories share
	        // one form.
	        var actionResult = MeetingRepository.AddProductCategoryModel(string.IsNullOrEmpty(context) ? "ProductCategoryEditView" : context.Replace("-","."), true, contextData);
	        return PartialView("ProductCategoryEdit", actionResult);
        }

        /// <summary>
        /// No AuthorizedAction is declared, while Add and Delete each require their own permission
        /// level.
        /// </summary>
        [Route("SaveProductCategory/{context}")]
        public virtual ActionResult SaveProductCategory(string context, ProductCategoryModel contextData)
        {
	        string vmPath = string.IsNullOrEmpty(context) ? "ProductCategoryEditView" : context.Replace("-",".");
	        var viewModel = MeetingRepository
            .SaveProductCategoryModel(string.IsNullOrEmpty(context) ? "ProductCategoryEditView" : context.Replace("-","."), true,
		        contextData);
	        if (viewModel.ErrorIssues.Any())
	        {
		        var returnView = MeetingRepository.GetProductCategoryModel(vmPath, true, contextData);
		        returnView.Issues = viewModel.Issues;
		        return PartialView("ProductCategoryEdit", returnView);
	        }
	        if (viewModel.QuestionIssues.Any())
	        {
		        var returnView = MeetingRepository.GetProductCategoryModel(vmPath, true, contextData);
		        returnView.Issues = viewModel.Issues;
		        var sharedRepository = new SharedRepository();
		        var responseContainerPath = viewModel.VmPath.Replace("-", ".") + ".ResponsesContainer";
		        var container = sharedRepository.GetResponsesContainerViewModel(responseContainerPath,
			        responseContainerPath + ".SaveProductCategory", responseContainerPath + ".CancelSaveProductCategory",
			        returnView);
		        return PartialView("ValidationIssues/ResponsesContainer", container);
	        }

	        return new EmptyResult();

        }


		/// <summary>
		/// Follows the save pattern, but the repository call deletes, and errors or questions
		/// return to the category edit form.
		/// </summary>
		[Route("DeleteProductCategory/{context}")]
        [AuthorizedAction("ProductCategory", PermissionType.DELETE)]
        public virtual ActionResult DeleteProductCategory(string context, ProductCategoryModel contextData)
        {
	        string vmPath = string.IsNullOrEmpty(context) ? "ProductCategoryEditView" : context.Replace("-",".");
	        var viewModel = MeetingRepository
            .DeleteProductCategoryModel(string.IsNullOrEmpty(context) ? "ProductCategoryEditView" : context.Replace("-","."), true,
		        contextData);
	        if (viewModel.ErrorIssues.Any())
	        {
		        var returnView = MeetingRepository.GetProductCategoryModel(vmPath, true, contextData);
		        returnView.Issues = viewModel.Issues;
		        return PartialView("ProductCategoryEdit", returnView);
	        }
	        if (viewModel.QuestionIssues.Any())
	        {
		        var returnView = MeetingRepository.GetProductCategoryModel(vmPath, true, contextData);
		        returnView.Issues = viewModel.Issues;
		        var sharedRepository = new SharedRepository();
		        var responseContainerPath = viewModel.VmPath.Replace("-", ".") + ".ResponsesContainer";
		        // The confirm target is DeleteProductCategory, while cancel reuses
		        // CancelSaveProductCategory, so one cancel path is shared with saving.
		        var container = sharedRepository.GetResponsesContainerViewModel(responseContainerPath,
			        responseContainerPath + ".DeleteProductCategory", responseContainerPath + ".CancelSaveProductCategory",
			        returnView);
		        return PartialView("ValidationIssues/ResponsesContainer", container);
	        }

	        return new EmptyResult();

        }

        /// <summary>
        /// Like AddProductCategory, this renders the shared edit view with the repository's newly
        /// added model.
        /// </summary>
        [Route("AddProductMobileControl/{context}")]
        [AuthorizedAction("ProductMobileControl", PermissionType.ADD)]
        public virtual ActionResult AddProductMobileControl(string context, ProductMobileControlModel contextData)
        {
	        var viewModel = MeetingRepository.AddProductMobileControlModel(string.IsNullOrEmpty(context) ? "ProductMobileControlEditView" : context.Replace("-","."), true, contextData);
	        return PartialView("ProductMobileControlEdit", viewModel);
        }
        /// <summary>
        /// Read-only and edit image views share GetProductOnlineImageModel and the
        /// "ProductOnlineImages" permission key.
        /// </summary>
        [Route("ProductOnlineImagesReadOnly/{context}")]
        [AuthorizedAction("ProductOnlineImages", PermissionType.VIEW)]
        public virtual ActionResult ProductOnlineImagesReadOnly(string context, ProductImageModel contextData)
        {
	        var actionResult = MeetingRepository.GetProductOnlineImageModel(string.IsNullOrEmpty(context) ? "ProductOnlineImagesReadOnlyView" : context.Replace("-","."), true, contextData);
	        return PartialView(actionResult);
        }
        [Route("ProductOnlineImagesEdit/{context}")]
        [AuthorizedAction("ProductOnlineImages", PermissionType.EDIT)]
        public virtual ActionResult ProductOnlineImagesEdit(string context, ProductImageModel contextData)
        {
	        var actionResult = MeetingRepository.GetProductOnlineImageModel(string.IsNullOrEmpty(context) ? "ProductOnlineImagesEditView" : context.Replace("-","."), true, contextData);
	        return PartialView(actionResult);
        }

        /// <summary>
        /// POST only and without a {context} segment; the repository result is serialized straight
        /// back as JSON, and a null result comes back as a JSON null.
        /// </summary>
        [Route("GetResizedProductImageDataFromUploadedImage")]
        [HttpPost]
        public ActionResult GetResizedProductImageDataFromUploadedImage(ProductImageFileDetailViewModel contextData)
        {
            ProductImageFileDetailViewModel resultObject = null;
            resultObject = MeetingRepository.GetResizedProductImageDataFromUploadedImage(contextData);
            
            return Json(resultObject);
        }
        
        /// <summary>
        /// Defaults to "ProductOnlineImagesView", which neither the ReadOnly nor the Edit action
        /// uses as its default.
        /// </summary>
        [Route("SaveProductOnlineImages/{context}")]
        public virtual ActionResult SaveProductOnlineImages(string context, ProductImageModel contextData)
        {
	        string vmPath = string.IsNullOrEmpty(context) ? "ProductOnlineImagesView" : context.Replace("-",".");
	        var viewModel = MeetingRepository.SaveProductOnlineImages(
		        string.IsNullOrEmpty(context) ? "ProductOnlineImagesView" : context.Replace("-","."), true,
		        contextData);
	        // On errors the view named "ProductOnlineImages" is requested, which differs from both
	        // image action names above.
	        if (viewModel.ErrorIssues.Any())
	        {
		        var returnView = MeetingRepository.GetProductOnlineImageModel(vmPath, true, contextData);
		        returnView.Issues = viewModel.Issues;
		        return PartialView("ProductOnlineImages", returnView);
	        }
	        if (viewModel.QuestionIssues.Any())
	        {
		        var returnView = MeetingRepository.GetProductOnlineImageModel(vmPath, true, contextData);
		        returnView.Issues = viewModel.Issues;
		        var sharedRepository = new SharedRepository();
		        var responseContainerPath = viewModel.VmPath.Replace("-", ".") + ".ResponsesContainer";
		        // Confirm and cancel targets are SaveProductOnlineImages and
		        // CancelSaveProductOnlineImages, with the reloaded image model as the container's
		        // model.
		        var container = sharedRepository.GetResponsesContainerViewModel(responseContainerPath,
			        responseContainerPath + ".SaveProductOnlineImages", responseContainerPath + ".CancelSaveProductOnlineImages",
			        returnView);
		        return PartialView("ValidationIssues/ResponsesContainer", container);
	        }

	        return new EmptyResult();

        }

		/// <summary>
		/// Like CategoriesKeywords, this builds a bare model holding only the path and ignores
		/// contextData.
		/// </summary>
		[Route("AccountSetup/{context}")]
        public virtual ActionResult AccountSetup(string context, AccountSetupModel contextData)
        {
	        var actionResult = new AccountSetupModel
		    {
			    VmPath = string.IsNullOrEmpty(context) ? "AccountSetupView" : context.Replace("-","."),
		    };
	        return PartialView(actionResult);
        }

		[Route("MeetingEducation/{context}")]
        public virtual ActionResult MeetingEducation(string context, MeetingEducationModel contextData)
        {
	        // The action and model are named "MeetingEducation", but the data comes from
	        // GetProductEducationModel.
	        var actionResult = MeetingRepository.GetProductEducationModel(string.IsNullOrEmpty(context) ? "MeetingEducationView" : context.Replace("-","."), false, contextData);
	        return PartialView(actionResult);
        }

		
	}
}
