/*
 * Drives order entry and the screens that follow it: line items per product subsystem, badges,
 * cancellation, refund, per-line shipping and pricing, payment schedules, renewal, transfer, and
 * capture of card or EFT details. Each action takes the IOrderRepository from the base controller
 * and passes it a view-model path plus the posted model. The path is dashed in the URL and dotted
 * for the repository. The result is rendered as a partial view. "SaveXAndLoadY" actions first
 * rebuild the parent model from the post, then render a child screen such as a lookup chooser or
 * an address list. Models are linked across requests by ViewModelGuid and CallerViewModelGuid,
 * which child screens hand back to reload their parent. Error issues re-render the current screen,
 * question issues open the shared responses dialog, and completed saves mostly land on the order
 * summary.
 */
namespace Milerel.Web.Controllers.Generated.Base
{
    using Milerel.Owin.Security.MixedAuth;
    using Milerel.Owin.Security.MixedAuth.FilterAttributes;
    using Milerel.Web.Models.Generated.Order;
    using Milerel.Web.Models.Generated.Order.Contexts;
    using Milerel.Web.Models.Core;
    using Milerel.Web.Models.Shared;
    using Milerel.Web.Models.Shared.CustomerCreditCard;
    using Milerel.Web.Models.Shared.CustomerEft;
    using Milerel.Web.Models.Shared.ValidationIssues;
    using Milerel.Web.Repositories.Generated.Interfaces;
    using System.Web.Mvc;
    using System.Web.Routing;
    using System.Linq;
    using ModuleContext = Milerel.Web.Models.Generated.Order.Contexts.ModuleContext;
    using Utility = Milerel.Web.Models.Core.Utility;

    /// <summary>
    /// Routes are prefixed with "Order", and [Authorize] requires an authenticated user for every
    /// action. Actions that carry no AuthorizedAction attribute rely on that check alone.
    /// </summary>
    [RoutePrefix("Order")]
    [Route("{action=index}")]
    [Authorize]
    public class OrderController : BaseGenController
    {
        /// <summary>
        /// This is the entry page and the only full View in this controller. It is built with just
        /// the search box child model.
        /// </summary>
        [AuthorizedAction("Module", PermissionType.Select)]
		[Route("Index")]
        public virtual ActionResult Index(string vmPath, ModuleContext context)
        {
			// This is an as-cast. If the base controller's Repository is not an IOrderRepository,
			// repo is null and the next call throws. Every action below repeats this pattern.
			IOrderRepository repo = Repository as IOrderRepository;
            MainViewModel viewModel = new MainViewModel();
            viewModel.SearchBoxView = repo.GetSearchBoxViewModel("SearchBoxView", false);
            return View(viewModel);
        }
        
		[AuthorizedAction("Entry", PermissionType.Update)]
		[Route("OrderEntry/{vmPath}")]
		public virtual ActionResult OrderEntry(string vmPath, OrderEntryModel context)
        {
			IOrderRepository repo = Repository as IOrderRepository;
			// An empty path defaults to "OrderEntryView"; otherwise dashes become dots, e.g.
			// "Order-OrderEntryView" becomes "Order.OrderEntryView".
			OrderEntryModel viewModel = repo.GetOrderEntryModel(string.IsNullOrEmpty(vmPath) ? "OrderEntryView" : vmPath.Replace("-","."), context);
			return PartialView(viewModel);
        }
        
		[AuthorizedAction("Home", PermissionType.Select)]
		[Route("Home/{vmPath}")]
		public virtual ActionResult Home(string vmPath, HomeViewModel context)
        {
			IOrderRepository repo = Repository as IOrderRepository;
			// vmPath is passed as received, with no default and no dash conversion, and the home
			// model starts from a fresh HomeViewModel.
			HomeViewModel viewModel = repo.GetHomeViewModel(vmPath, true, new HomeViewModel(), null);
			return PartialView(viewModel);
        }
        
		[Route("SaveOrderEntryAndLoadChooser/{vmPath}")]
		public virtual ActionResult SaveOrderEntryAndLoadChooser(string vmPath, OrderEntryModel contextData)
        {
			IOrderRepository repo = Repository as IOrderRepository;
			// The chooser renders the GenericLookUpViewModel carried by the order entry, which the
			// repository rebuilds from the posted data.
			var parentViewModel = repo.GetOrderEntryModel(vmPath, contextData);
			ActionResult result = null;
			result = PartialView("Chooser/GenericLookUpControl", parentViewModel.GenericLookUpViewModel);
			return result;
        }

		[Route("SaveOrderEntryAndLoadAddressSelect/{vmPath}/{addressType}")]
		public virtual ActionResult SaveOrderEntryAndLoadAddressSelect(string vmPath, OrderEntryModel contextData, string addressType)
        {
			IOrderRepository repo = Repository as IOrderRepository;
			// The address list is built from the rebuilt order entry and the addressType taken
			// from the last route segment, and both are passed to GetAllAddressListing.
			OrderEntryModel parentViewModel = repo.GetOrderEntryModel(vmPath, contextData);
			OrderAddessesListViewModel viewModel = repo.GetAllAddressListing(parentViewModel, addressType);
			ActionResult result = null;
			result = PartialView("AddressListing", viewModel);
			return result;
		}

		[Route("SaveOrderEntryAndAddProduct/{vmPath}")]
		public virtual ActionResult SaveOrderEntryAndAddProduct(string vmPath, OrderEntryModel contextData)
        {
			IOrderRepository repo = Repository as IOrderRepository;
			// The add result is stored on the posted model before the order entry is rebuilt. That
			// way it is already on the model handed to GetOrderEntryModel; swapping these two
			// lines would rebuild without it.
			contextData.AddProductResult = repo.AddProduct(contextData);
			OrderEntryModel parentViewModel = repo.GetOrderEntryModel(vmPath, contextData);
			ActionResult result = null;
			result = PartialView("OrderEntry", parentViewModel);
			return result;
        }
        
		[Route("SaveOrderEntryAndUpdatePricing/{vmPath}")]
		public virtual ActionResult SaveOrderEntryAndUpdatePricing(string vmPath, OrderEntryModel contextData)
        {
			IOrderRepository repo = Repository as IOrderRepository;
			// Quantities are updated before pricing runs, and both calls work on the posted model.
			// Only after both steps is the order entry rebuilt and re-rendered.
			repo.UpdateQties(contextData);
			repo.UpdatePricing(contextData);
			OrderEntryModel parentViewModel = repo.GetOrderEntryModel(vmPath, contextData);
			ActionResult result = null;
			result = PartialView("OrderEntry", parentViewModel);
			return result;
		}

		[Route("TransferToPrintOrDigital/{vmPath}")]
		public virtual ActionResult TransferToPrintOrDigital(string vmPath, OrderEntryModel contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Calls TransferToPrintOrDigital on the posted model, then rebuilds the order entry
			// from that same model and re-renders it.
			repo.TransferToPrintOrDigital(contextData);
			OrderEntryModel parentViewModel = repo.GetOrderEntryModel(vmPath, contextData);
			return PartialView("OrderEntry", parentViewModel);
		}

		[Route("SaveOrderEntryAndLoadAddProductToOrder/{vmPath}")]
		public virtual ActionResult SaveOrderEntryAndLoadAddProductToOrder(string vmPath, OrderEntryModel contextData)
        {
			IOrderRepository repo = Repository as IOrderRepository;

			// Renders the add-product screen that the repository builds from the posted order
			// entry, using the raw vmPath.
			var viewModelData = repo.SaveOrderEntryAndLoadAddProductToOrder(vmPath, true, contextData);
			ActionResult result = PartialView("AddProductToOrder", viewModelData);
			
			return result;
        }
		
		[AuthorizedAction("Entry", PermissionType.Update)]
		[Route("AddProductToOrder/{vmPath}")]
		public virtual ActionResult AddProductToOrder(string vmPath, AddProductToOrder contextData)
        {
			IOrderRepository repo = Repository as IOrderRepository;
            // The default path is "AddProductToOrderView", and the result is rendered back into
            // the same AddProductToOrder view.
            AddProductToOrder viewModel = repo.GetAddProductToOrder(string.IsNullOrEmpty(vmPath) ? "AddProductToOrderView" : vmPath.Replace("-","."), true, contextData);
            return PartialView("AddProductToOrder", viewModel);
        }

		[AuthorizedAction("BadgeMaintenace", PermissionType.Select)]
		[Route("LoadBadgeMaintenance/{vmPath}")]
		public virtual ActionResult LoadBadgeMaintenance(string vmPath, BadgeMaintenance contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;

			// The raw vmPath is passed, and the result fills the BadgeMaintenance view.
			BadgeMaintenance viewModel = repo.LoadBadgeMaintenance(vmPath, true, contextData);

			return PartialView("BadgeMaintenance", viewModel);
		}

		[AuthorizedAction("BadgeMaintenace", PermissionType.Insert)]
		[Route("AddBadgeToOrder/{vmPath}")]
		public virtual ActionResult AddBadgeToOrder(string vmPath, BadgeInfo contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Add and update share AddUpdateBadgeToOrder. The final argument is false here and
			// true in UpdateBadge, and both render AddBadgeToOrder.
			BadgeInfo viewModel = repo.AddUpdateBadgeToOrder(string.IsNullOrEmpty(vmPath) ? "AddBadgeToOrderView" : vmPath.Replace("-", "."), true, contextData,false);
			return PartialView("AddBadgeToOrder", viewModel);
		}

		[Route("SaveBadge/{vmPath}")]
		public virtual ActionResult SaveBadge(string vmPath, BadgeInfo contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// vmPath is converted to dotted form unconditionally here, with no empty-path default.
			BadgeInfo BI = repo.SaveBadge(vmPath.Replace("-", "."), true,contextData);
			// Error issues keep the user on the badge form, with its VmPath converted to dotted
			// form.
			if (BI.ErrorIssues.Any())
			{
				BI.VmPath = BI.VmPath.Replace("-", ".");
				return PartialView("AddBadgeToOrder", BI);
			}
			else
			{
				// Otherwise the badge list is reloaded for the saved badge's order. It uses the
				// clicked summary line as OrderLineNumber and the badge's CallerViewModelGuid as
				// the list's own guid.
				BadgeMaintenance viewModel = repo.LoadBadgeMaintenance(vmPath, true, new BadgeMaintenance() { OrderNumber = BI.OrderNumber, OrderLineNumber = contextData.ClickedOrderNumberOnOrderSummary, ViewModelGuid = BI.CallerViewModelGuid });
				return PartialView("BadgeMaintenance", viewModel);
			}
		}

		[AuthorizedAction("BadgeMaintenace", PermissionType.Delete)]
		[Route("DeleteBadge/{vmPath}")]
		public virtual ActionResult DeleteBadge(string vmPath, BadgeInfo contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// The delete runs first and the reload after it, so the reloaded list comes after the
			// deletion. Both guids from the posted badge are carried into the new list model.
			var deleteSuccess = repo.DeleteBadge(contextData);
			BadgeMaintenance viewModel = repo.LoadBadgeMaintenance(vmPath, true, new BadgeMaintenance() { OrderNumber = contextData.OrderNumber, OrderLineNumber = contextData.ClickedOrderNumberOnOrderSummary, ViewModelGuid = contextData.ViewModelGuid, CallerViewModelGuid = contextData.CallerViewModelGuid });
			return PartialView("BadgeMaintenance", viewModel);
		}

		[AuthorizedAction("BadgeMaintenace", PermissionType.Update)]
		[Route("UpdateBadge/{vmPath}")]
		public virtual ActionResult UpdateBadge(string vmPath, BadgeInfo contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			BadgeInfo viewModel = repo.AddUpdateBadgeToOrder(string.IsNullOrEmpty(vmPath) ? "AddBadgeToOrderView" : vmPath.Replace("-", "."), true, contextData, true);
			return PartialView("AddBadgeToOrder", viewModel);
		}

		[Route("RefreshBadgeMaintenance/{vmPath}")]
		public virtual ActionResult RefreshBadgeMaintenance(string vmPath, BadgeMaintenance contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Re-renders the badge list from RefreshBadgeMaintenance on the posted model, using
			// the raw vmPath.
			BadgeMaintenance viewModel = repo.RefreshBadgeMaintenance(vmPath, true, contextData);
			return PartialView("BadgeMaintenance", viewModel);
		}

		[AuthorizedAction("LineItemDetails", PermissionType.Delete)]
		[Route("SaveOrderEntryAndDeleteOrderLine/{vmPath}")]
		public virtual ActionResult SaveOrderEntryAndDeleteOrderLine(string vmPath, OrderEntryModel contextData)
        {
			IOrderRepository repo = Repository as IOrderRepository;
			
			// Deletes the line through the posted model, then rebuilds the order entry so the
			// re-rendered view comes after the deletion.
			repo.DeleteOrderLine(contextData);
			OrderEntryModel parentViewModel = repo.GetOrderEntryModel(vmPath, contextData);
			ActionResult result = null;
			result = PartialView("OrderEntry", parentViewModel);
			return result;
        }

		[AuthorizedAction("LineItemDetails", PermissionType.Update)]
		[Route("SaveOrderEntryAndLoadLineItemDetails/{vmPath}")]
		public virtual ActionResult SaveOrderEntryAndLoadLineItemDetails(string vmPath, OrderEntryModel contextData)
        {
			IOrderRepository repo = Repository as IOrderRepository;
			
			var viewModelData = repo.SaveOrderEntryAndLoadLineItemDetails(vmPath, true, contextData);
			
			ActionResult result = null;
			// The view is chosen by ProductSubsystem: INV, SUB, MTG, MISC and MBR each map to
			// their own line-item view and type. Any other value falls back to the MISC view. Each
			// branch uses an as-cast, so a model whose runtime type does not match its subsystem
			// reaches the view as null.
			switch (viewModelData.ProductSubsystem)
			{
                case "INV":
                    result = PartialView("INVOrderEntryLineItem", (viewModelData as INVOrderEntryLineItem));
					break;
                case "SUB":
                    result = PartialView("SubOrderEntryLineItem", (viewModelData as SUBOrderEntryLineItem));
					break;
                case "MTG":
                    result = PartialView("MTGOrderEntryLineItem", (viewModelData as MTGOrderEntryLineItem));
					break;
                case "MISC":
                    result = PartialView("MISCOrderEntryLineItem", (viewModelData as MISCOrderEntryLineItem));
					break;
				case "MBR":
                    result = PartialView("MBROrderEntryLineItem", (viewModelData as MBROrderEntryLineItem));
					break;
				default:
                    result = PartialView("MISCOrderEntryLineItem", (viewModelData as MISCOrderEntryLineItem));
					break;
			}
			
			return result;
        }
		
		[AuthorizedAction("Payment", PermissionType.Update)]
		[Route("SaveOrder/{vmPath}")]
		public virtual ActionResult SaveOrder(string vmPath, OrderEntryModel contextData)
        {
			IOrderRepository repo = Repository as IOrderRepository;

			var ovm = repo.GetOrderEntryModel(vmPath, contextData);
			// SaveOrder returns a success flag; when it is false, the model's issues decide which
			// screen comes next.
			if (!repo.SaveOrder(ovm))
			{
				// Any error, or a failure with no questions, re-renders the order entry after
				// rebuilding it from the failed model. Only a failure with questions and no errors
				// opens the dialog, e.g. one error plus two questions still goes back to
				// OrderEntry.
				if (ovm.ErrorIssues.Any() || !ovm.QuestionIssues.Any())
				{
					ovm = repo.GetOrderEntryModel(vmPath, ovm);
					return PartialView("OrderEntry", ovm);
				}
				else
				{
					// Here VmPath itself ends in ".ResponsesContainer": vmPath
					// "Order-OrderEntryView" gives "Order.OrderEntryView.ResponsesContainer" and a
					// save event of "Order.OrderEntryView.ResponsesContainer.SaveOrder". The guid
					// is taken from the posted model, not the rebuilt one.
					var model = new ResponsesContainerViewModel { VmPath = vmPath.Replace("-", ".") + ".ResponsesContainer" };
					model.Issues = ovm.Issues;
					model.SaveEventName = model.VmPath + ".SaveOrder";
					model.CancelEventName = model.VmPath + ".OrderEntry";
					model.BusinessViewModelGuid = contextData.ViewModelGuid;
					model.Issues = ovm.Issues;
					return PartialView("ValidationIssues/ResponsesContainer", model);
				}
			}
			// A successful save returns an empty result, so the client receives no markup.
			return new EmptyResult();
		}

		[Route("UpdateOrderStatus/{vmPath}")]
		public virtual ActionResult UpdateOrderStatus(string vmPath, OrderEntryModel contextData)
        {
			IOrderRepository repo = Repository as IOrderRepository;
			
			// Updates the status on the posted model, then rebuilds and re-renders the order
			// entry.
			repo.UpdateOrderStatus(contextData);
			OrderEntryModel parentViewModel = repo.GetOrderEntryModel(vmPath, contextData);
			ActionResult result = null;
			result = PartialView("OrderEntry", parentViewModel);
			return result;
        }
   
		[Route("SaveOrderAndPayLater/{vmPath}")]
		public virtual ActionResult SaveOrderAndPayLater(string vmPath, OrderEntryModel contextData)
        {
			IOrderRepository repo = Repository as IOrderRepository;

			var ovm = repo.GetOrderEntryModel(vmPath, contextData);
			// Follows the same decision as SaveOrder, with two differences. Answering the
			// questions posts back to SaveOrderAndPayLater, and a successful save shows the order
			// summary instead of an empty response.
			if (!repo.SaveOrder(ovm))
			{
				if (ovm.ErrorIssues.Any() || !ovm.QuestionIssues.Any())
				{
					ovm = repo.GetOrderEntryModel(vmPath, ovm);
					return PartialView("OrderEntry", ovm);
				}
				else
				{
					var model = new ResponsesContainerViewModel { VmPath = vmPath.Replace("-", ".") + ".ResponsesContainer" };
					model.Issues = ovm.Issues;
					model.SaveEventName = model.VmPath + ".SaveOrderAndPayLater";
					model.CancelEventName = model.VmPath + ".OrderEntry";
					model.BusinessViewModelGuid = contextData.ViewModelGuid;
					model.Issues = ovm.Issues;
					return PartialView("ValidationIssues/ResponsesContainer", model);
				}
			}
			else
			{
				// The summary is looked up only by the order number of the model that was just
				// saved.
				OrderSummaryModel viewModelData = repo.GetOrderSummaryModel(string.IsNullOrEmpty(vmPath) ? "OrderSummaryView" : vmPath.Replace("-", "."), false, new OrderSummaryModel { OrderNumber = ovm.OrderNumber});
				return PartialView("OrderSummary", viewModelData);
			}
		}

		[AuthorizedAction("Summary", PermissionType.Select)]
		[Route("OrderSummary/{vmPath}")]
		public virtual ActionResult OrderSummary(string vmPath, OrderSummaryModel context)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// The default path is "OrderSummaryView", and the posted summary model is used as the
			// context.
			OrderSummaryModel viewModel = repo.GetOrderSummaryModel(string.IsNullOrEmpty(vmPath) ? "OrderSummaryView" : vmPath.Replace("-", "."), false, context);
			return PartialView("OrderSummary", viewModel);
		}

		[Route("SaveINVLineItemAndLoadChooser/{vmPath}")]
		public virtual ActionResult SaveINVLineItemAndLoadChooser(string vmPath, INVOrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			var viewModel = repo.GetOrderLineItemModel(vmPath, true, contextData);
			ActionResult result = null;
			// Only INV line items open the lookup chooser. The chooser model is read from the line
			// item after casting it to INVOrderEntryLineItem.
			switch (viewModel.ProductSubsystem)
			{
                case "INV":
                    result = PartialView("Chooser/GenericLookUpControl", (viewModel as INVOrderEntryLineItem).GenericLookUpViewModel);
					break;
			}

			return result;
		}

		[Route("INVLineItem/{vmPath}")]
		public virtual ActionResult INVLineItem(string vmPath, INVOrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Each subsystem (INV, SUB, MISC, MTG, MBR) has a load action and a save action that
			// share a default path and a view. Load goes through GetOrderLineItemModel and save
			// through SaveOrderLineItemModel, and both return the base LineItem type.
			LineItem viewModel = repo.GetOrderLineItemModel(string.IsNullOrEmpty(vmPath) ? "INVLineItemView" : vmPath.Replace("-", "."), true, contextData);
			return PartialView("INVOrderEntryLineItem", viewModel);
		}

		[Route("SaveINVLineItem/{vmPath}")]
		public virtual ActionResult SaveINVLineItem(string vmPath, INVOrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Saving re-renders the same INV line-item view with whatever model the save call
			// returns.
			LineItem viewModel =repo.SaveOrderLineItemModel(string.IsNullOrEmpty(vmPath) ? "INVLineItemView" : vmPath.Replace("-", "."), true, contextData);
			return PartialView("INVOrderEntryLineItem", viewModel);
		}

		[Route("SUBLineItem/{vmPath}")]
		public virtual ActionResult SUBLineItem(string vmPath, SUBOrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			LineItem viewModel = repo.GetOrderLineItemModel(string.IsNullOrEmpty(vmPath) ? "SUBLineItemView" : vmPath.Replace("-", "."), true, contextData);
			return PartialView("SUBOrderEntryLineItem", viewModel);
		}

		[Route("SaveSUBLineItem/{vmPath}")]
		public virtual ActionResult SaveSUBLineItem(string vmPath, SUBOrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			LineItem viewModel = repo.SaveOrderLineItemModel(string.IsNullOrEmpty(vmPath) ? "SUBLineItemView" : vmPath.Replace("-", "."), true, contextData);
			return PartialView("SUBOrderEntryLineItem", viewModel);
		}

		[Route("MISCLineItem/{vmPath}")]
		public virtual ActionResult MISCLineItem(string vmPath, MISCOrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// The MISC pair's view is also the fallback used by
			// SaveOrderEntryAndLoadLineItemDetails for unknown subsystems.
			LineItem viewModel = repo.GetOrderLineItemModel(string.IsNullOrEmpty(vmPath) ? "MISCLineItemView" : vmPath.Replace("-", "."), true, contextData);
			return PartialView("MISCOrderEntryLineItem", viewModel);
		}

		[Route("SaveMISCLineItem/{vmPath}")]
		public virtual ActionResult SaveMISCLineItem(string vmPath, MISCOrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			LineItem viewModel = repo.SaveOrderLineItemModel(string.IsNullOrEmpty(vmPath) ? "MISCLineItemView" : vmPath.Replace("-", "."), true, contextData);
			return PartialView("MISCOrderEntryLineItem", viewModel);
		}

		[Route("MTGLineItem/{vmPath}")]
		public virtual ActionResult MTGLineItem(string vmPath, MTGOrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			LineItem viewModel = repo.GetOrderLineItemModel(string.IsNullOrEmpty(vmPath) ? "MTGLineItemView" : vmPath.Replace("-", "."), true, contextData);
			return PartialView("MTGOrderEntryLineItem", viewModel);
		}

		[Route("SaveMTGLineItem/{vmPath}")]
		public virtual ActionResult SaveMTGLineItem(string vmPath, MTGOrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			LineItem viewModel = repo.SaveOrderLineItemModel(string.IsNullOrEmpty(vmPath) ? "MTGLineItemView" : vmPath.Replace("-", "."), true, contextData);
			return PartialView("MTGOrderEntryLineItem", viewModel);
		}

		[Route("MBRLineItem/{vmPath}")]
		public virtual ActionResult MBRLineItem(string vmPath, MBROrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			LineItem viewModel = repo.GetOrderLineItemModel(string.IsNullOrEmpty(vmPath) ? "MBRLineItemView" : vmPath.Replace("-", "."), true, contextData);
			return PartialView("MBROrderEntryLineItem", viewModel);
		}

		[Route("SaveMBRLineItem/{vmPath}")]
		public virtual ActionResult SaveMBRLineItem(string vmPath, MBROrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			LineItem viewModel = repo.SaveOrderLineItemModel(string.IsNullOrEmpty(vmPath) ? "MBRLineItemView" : vmPath.Replace("-", "."), true, contextData);
			return PartialView("MBROrderEntryLineItem", viewModel);
		}
		[Route("SubscriptionIssuesList/{vmPath}")]
		public virtual ActionResult SubscriptionIssuesList(string vmPath, SubscriptionIssuesList contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// The default path is "SubscriptionIssuesView", and the posted list model is passed
			// through as the context.
			SubscriptionIssuesList viewModel = repo.GetSubscriptionIssues(string.IsNullOrEmpty(vmPath) ? "SubscriptionIssuesView" : vmPath.Replace("-", "."), false, contextData);
			return PartialView("SubscriptionIssuesList", viewModel);
		}
		[AuthorizedAction("Cancel", PermissionType.Update)]
		[Route("CancellationOrder/{vmPath}")]
		public virtual ActionResult CancellationOrder(string vmPath, CancellationOrderVM contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Loads the cancellation screen. UpdateBalanceOfCancellationOrder makes the same call
			// after setting UpdateSelectedLineItems.
			CancellationOrderVM cancellationOrderVM = repo.GetCancellationOrderVM(string.IsNullOrEmpty(vmPath) ? "CancellationOrderView" : vmPath.Replace("-", "."), true, contextData);
			return PartialView("CancellationOrder", cancellationOrderVM);
		}

		[Route("UpdateBalanceOfCancellationOrder/{vmPath}")]
		public virtual ActionResult UpdateBalanceOfCancellationOrder(string vmPath, CancellationOrderVM contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Setting this flag before the call is the only difference from CancellationOrder; the
			// flag reaches the repository on the posted model.
			contextData.UpdateSelectedLineItems = true;
			CancellationOrderVM cancellationOrderVM = repo.GetCancellationOrderVM(string.IsNullOrEmpty(vmPath) ? "CancellationOrderView" : vmPath.Replace("-", "."), true, contextData);
			// Errors re-render the cancellation screen with a dotted VmPath, and questions open
			// the dialog. With neither, the updated cancellation screen is shown.
			if (cancellationOrderVM.ErrorIssues.Any())
			{
				cancellationOrderVM.VmPath = cancellationOrderVM.VmPath.Replace("-", ".");
				return PartialView("CancellationOrder", cancellationOrderVM);
			}
			if (cancellationOrderVM.QuestionIssues.Any())
			{
				string respContainerVmPath = vmPath.Replace("-", ".") + ".ResponsesContainer";
				// Unlike SaveOrder, VmPath here stays the base path and only the event names
				// include ".ResponsesContainer". For example, "Order-CancellationOrderView" gives
				// a save event of
				// "Order.CancellationOrderView.ResponsesContainer.UpdateBalanceOfCancellationOrder".
				// Both the business guid and the caller guid come from the repository's model.
				var model = new ResponsesContainerViewModel { Issues = cancellationOrderVM.Issues, SaveEventName = respContainerVmPath + ".UpdateBalanceOfCancellationOrder", CancelEventName = respContainerVmPath + ".CancellationOrder", BusinessViewModelGuid = cancellationOrderVM.ViewModelGuid, CallerViewModelGuid = cancellationOrderVM.CallerViewModelGuid, VmPath = vmPath.Replace("-", ".") };
				return PartialView("ValidationIssues/ResponsesContainer", model);
			}
			return PartialView("CancellationOrder", cancellationOrderVM);
		}

		[Route("SaveOrderCancellationDetailsAndLoadLineItemDetails/{vmPath}")]
		public virtual ActionResult SaveOrderCancellationDetailsAndLoadLineItemDetails(string vmPath, CancellationOrderVM contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;

			var viewModelData = repo.SaveOrderCancellationDetailsAndLoadLineItemDetails(vmPath, true, contextData);

			ActionResult result = null;
			// The row editor depends on CancellationMode: "RETURN" uses the INV edit row and
			// "MBR_SUB" the subscription-and-membership row. Any other value uses the generic edit
			// row with the untyped model.
			switch (viewModelData.CancellationMode)
			{
				case "RETURN":
					result = PartialView("CancellationOrderINVEditRow", viewModelData as CancellationLineDetail);
					break;
				case "MBR_SUB":
					result = PartialView("CancellationOrderSUBAndMBREditRow", viewModelData as CancellationLineDetail);
					break;
				default:
					result = PartialView("CancellationOrderEditRow", viewModelData);
					break;
			}

			return result;
		}

		[Route("SaveCancellationLineDetail/{vmPath}")]
		public virtual ActionResult SaveCancellationLineDetail(string vmPath, CancellationLineDetail contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Uses the same mode-to-row mapping as above, after GetCancellationLineDetail has
			// handled the posted row.
			CancellationLineDetail viewModel = repo.GetCancellationLineDetail(string.IsNullOrEmpty(vmPath) ? "CancellationLineDetailView" : vmPath.Replace("-", "."), true, contextData) as CancellationLineDetail;
			ActionResult result = null;
			switch (viewModel.CancellationMode)
			{
				case "RETURN":
					result = PartialView("CancellationOrderINVEditRow", viewModel as CancellationLineDetail);
					break;
				case "MBR_SUB":
					result = PartialView("CancellationOrderSUBAndMBREditRow", viewModel as CancellationLineDetail);
					break;
				default:
					result = PartialView("CancellationOrderEditRow", viewModel);
					break;
			}
			return result;
		}

		[Route("CancellationLineDetail/{vmPath}")]
		public virtual ActionResult CancellationLineDetail(string vmPath, CancellationLineDetail contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Loading a row uses the same repository call and the same mapping as saving one; only
			// the route differs.
			CancellationLineDetail viewModel = repo.GetCancellationLineDetail(string.IsNullOrEmpty(vmPath) ? "CancellationLineDetailView" : vmPath.Replace("-", "."), true,contextData) as CancellationLineDetail;
			ActionResult result = null;
			switch (viewModel.CancellationMode)
			{
				case "RETURN":
					result = PartialView("CancellationOrderINVEditRow", viewModel as CancellationLineDetail);
					break;
				case "MBR_SUB":
					result = PartialView("CancellationOrderSUBAndMBREditRow", viewModel as CancellationLineDetail);
					break;
				default:
					result = PartialView("CancellationOrderEditRow", viewModel);
					break;
			}
			return result;
		}

		[Route("SaveCancellationLineItemAndLoadChooser/{vmPath}")]
		public virtual ActionResult SaveCancellationLineItemAndLoadChooser(string vmPath, CancellationLineDetail contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Uses the raw vmPath, and only a row in RETURN mode opens the lookup chooser.
			var viewModel = repo.GetCancellationLineDetail(vmPath, true, contextData);
			ActionResult result = null;
			switch (viewModel.CancellationMode)
			{
				case "RETURN":
					result = PartialView("Chooser/GenericLookUpControl", viewModel.GenericLookUpViewModel);
					break;
			}
			return result;
		}

		[AuthorizedAction("Cancel", PermissionType.Update)]
		[Route("ProcessCancellation/{vmPath}")]
		public virtual ActionResult ProcessCancellation(string vmPath, CancellationOrderVM contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Outcomes are checked in order: errors, then questions (answering re-posts
			// ProcessCancellation), then the success flag, which switches to the order summary. A
			// run with no issues and no success re-renders the cancellation screen.
			CancellationOrderVM cancellationOrderVM = repo.ProcessCancellation(vmPath, true, contextData);
			if (cancellationOrderVM.ErrorIssues.Any())
			{
				cancellationOrderVM.VmPath = cancellationOrderVM.VmPath.Replace("-", ".");
				return PartialView("CancellationOrder", cancellationOrderVM);
			}
			if (cancellationOrderVM.QuestionIssues.Any())
			{
				string respContainerVmPath = vmPath.Replace("-", ".") + ".ResponsesContainer";
				var model = new ResponsesContainerViewModel { Issues = cancellationOrderVM.Issues, SaveEventName = respContainerVmPath + ".ProcessCancellation", CancelEventName = respContainerVmPath + ".CancellationOrder", BusinessViewModelGuid = cancellationOrderVM.ViewModelGuid, CallerViewModelGuid = cancellationOrderVM.CallerViewModelGuid, VmPath = vmPath.Replace("-", ".") };
				return PartialView("ValidationIssues/ResponsesContainer", model);
			}
			else
			{
				if (cancellationOrderVM.IsOrderCancelledSucessfully)
				{
					var osmOrderSummary = repo.GetOrderSummaryModel("OrderSummaryView", false, new OrderSummaryModel { OrderNumber = cancellationOrderVM.OrderNumber });
					return PartialView("OrderSummary", osmOrderSummary);
				}
			}
			return PartialView("CancellationOrder", cancellationOrderVM);
		}
		

		
		[AuthorizedAction("ShippingLineItems", PermissionType.Select)]
        [Route("SaveOrderEntryAndLoadShippingLineItems/{vmPath}")]
        public virtual ActionResult SaveOrderEntryAndLoadShippingLineItems(string vmPath, OrderEntryModel contextData)
        {
            IOrderRepository repo = Repository as IOrderRepository;

            // The order entry is rebuilt from the post first. The shipping screen then starts from
            // a new model whose only link to it is the order entry's guid set as
            // CallerViewModelGuid.
            var parentViewModel = repo.GetOrderEntryModel(vmPath, contextData);
            
            ShippingLineItems viewModel = repo.GetShippingLineItems(string.IsNullOrEmpty(vmPath) ? "GetShippingLineItemView" : vmPath.Replace("-", "."), new ShippingLineItems { CallerViewModelGuid = contextData.ViewModelGuid });

            ActionResult result = null;
            result = PartialView("ShippingLineItem", viewModel);
            return result;
        }

        [Route("SaveShippingLineItemsAndLoadChooser/{vmPath}")]
        public virtual ActionResult SaveShippingLineItemsAndLoadChooser(string vmPath, ShippingLineItems contextData)
        {
            IOrderRepository repo = Repository as IOrderRepository;
            // Uses the raw vmPath, and the chooser shows the lookup model carried by the rebuilt
            // shipping model.
            ShippingLineItems parentViewModel = repo.GetShippingLineItems(vmPath, contextData);
            ActionResult result = null;
            result = PartialView("Chooser/GenericLookUpControl", parentViewModel.GenericLookUpViewModel);
            return result;
        }

        [Route("SaveShippingLineItemsAndLoadSingleShippingLineItem/{vmPath}")]
        public virtual ActionResult SaveShippingLineItemsAndLoadSingleShippingLineItem(string vmPath, ShippingLineItems contextData)
        {
            IOrderRepository repo = Repository as IOrderRepository;
            // The path is converted to dotted form with no default, and the single-line shipping
            // view is rendered from the whole shipping model.
            ShippingLineItems parentViewModel = repo.GetShippingLineItems(vmPath.Replace("-", "."), contextData);
            ActionResult result = null;
            result = PartialView("SingleShippingLineItem", parentViewModel);
            return result;
        }

        [Route("ShippingLineItem/{vmPath}")]
        public virtual ActionResult ShippingLineItem(string vmPath, ShippingLineItems contextData)
        {
            IOrderRepository repo = Repository as IOrderRepository;
            // Loads the multi-line shipping view; ShippingSingleLineItem below makes the same call
            // for the single-line view.
            ShippingLineItems viewModel = repo.GetShippingLineItems(string.IsNullOrEmpty(vmPath) ? "GetShippingLineItemView" : vmPath.Replace("-", "."), contextData);
            ActionResult result = null;
            result = PartialView("ShippingLineItem", viewModel);
            return result;
        }

        [Route("ShippingSingleLineItem/{vmPath}")]
        public virtual ActionResult ShippingSingleLineItem(string vmPath, ShippingLineItems contextData)
        {
            IOrderRepository repo = Repository as IOrderRepository;
            ShippingLineItems viewModel = repo.GetShippingLineItems(string.IsNullOrEmpty(vmPath) ? "GetShippingLineItemView" : vmPath.Replace("-", "."), contextData);
            ActionResult result = null;
            result = PartialView("SingleShippingLineItem", viewModel);
            return result;
        }

        [Route("SaveShippingLineItemsAndLoadAddressSelect/{vmPath}")]
        public virtual ActionResult SaveShippingLineItemsAndLoadAddressSelect(string vmPath, ShippingLineItems contextData)
        {
            IOrderRepository repo = Repository as IOrderRepository;
            // The default path is "AddressListing". The address list is for the shipping model's
            // ShipToMCID and ShipToSCID, and it keeps the shipping model's VmPath and the posted
            // guid.
            ShippingLineItems parentViewModel = repo.GetShippingLineItems(string.IsNullOrEmpty(vmPath) ? "AddressListing" : vmPath.Replace("-", "."), contextData);
            OrderAddessesListViewModel viewModel = repo.GetAddressListing(parentViewModel.ShipToMCID, parentViewModel.ShipToSCID, new OrderAddessesListViewModel { BackButtonText = "Return to Line Item Shipping", ViewModelGuid = contextData.ViewModelGuid, VmPath = parentViewModel.VmPath});
            // The current selection is copied in only after the list is built, so it cannot be
            // overwritten by the list construction.
            viewModel.SelectedAddressId = parentViewModel.SelectedAddressId;
            ActionResult result = null;
            result = PartialView("AddressListing", viewModel);
            return result;
        }

		[Route("SaveShippingLineItemsAndApply/{vmPath}")]
		public virtual ActionResult SaveShippingLineItemsAndApply(string vmPath, ShippingLineItems contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;

			// The posted changes are applied before the reload, so the re-rendered list comes
			// after them.
			repo.ApplyShippingLineItems(contextData);

			ShippingLineItems viewModel = repo.GetShippingLineItems(string.IsNullOrEmpty(vmPath) ? "GetShippingLineItemView" : vmPath.Replace("-", "."), contextData);
			ActionResult result = null;
			result = PartialView("ShippingLineItem", viewModel);
			return result;
		}

		[AuthorizedAction("ShippingLineItems", PermissionType.Update)]
		[Route("SaveSingleShippingLineItemsAndApply/{vmPath}")]
		public virtual ActionResult SaveSingleShippingLineItemsAndApply(string vmPath, ShippingLineItems contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			
			// Applies the single-line changes, then reloads and renders the full shipping list
			// rather than the single-line view.
			repo.ApplySingleShippingLineItems(contextData);

			ShippingLineItems viewModel = repo.GetShippingLineItems(string.IsNullOrEmpty(vmPath) ? "GetShippingLineItemView" : vmPath.Replace("-", "."), contextData);
			ActionResult result = null;
			result = PartialView("ShippingLineItem", viewModel);
			return result;
		}

        [Route("SavePricingLineItemsAndApply/{vmPath}")]
        public virtual ActionResult SavePricingLineItemsAndApply(string vmPath, PricingLineItems contextData)
        {
            IOrderRepository repo = Repository as IOrderRepository;

            // This is the pricing counterpart of SaveShippingLineItemsAndApply: it applies the
            // changes, then reloads the pricing list.
            repo.ApplyPricingLineItems(contextData);

            PricingLineItems viewModel = repo.GetPricingLineItems(string.IsNullOrEmpty(vmPath) ? "GetPricingLineItemsView" : vmPath.Replace("-", "."), contextData);
            ActionResult result = null;
            result = PartialView("PricingLineItems", viewModel);
            return result;
        }

		[AuthorizedAction("PricingLineItems", PermissionType.Update)]
		[Route("SaveSinglePricingLineItemAndApply/{vmPath}")]
		public virtual ActionResult SaveSinglePricingLineItemAndApply(string vmPath, PricingLineItems contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;

			repo.ApplyPricingOnSingleLineItem(contextData);

			// Unlike the multi-line apply, vmPath first goes through Utility.GetParentVMPath with
			// 0, and only then do dashes become dots.
			PricingLineItems viewModel = repo.GetPricingLineItems(string.IsNullOrEmpty(vmPath) ? "GetPricingLineItemsView" : Utility.GetParentVMPath(vmPath,0).Replace("-", "."), contextData);
			ActionResult result = null;
			result = PartialView("PricingLineItems", viewModel);
			return result;
		}
		
		[AuthorizedAction("ShippingLineItems", PermissionType.Update)]
		[Route("SaveShippingLineItems/{vmPath}")]
		public virtual ActionResult SaveShippingLineItems(string vmPath, ShippingLineItems contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;

			// After saving, control returns to the order entry through a new model that carries
			// only the caller's guid and CanContinueToPayment = true. It is used with the fixed
			// path "OrderEntryView", so the parent is identified by guid rather than by posted
			// fields.
			repo.SaveShippingLineItems(contextData);

			OrderEntryModel viewModel = repo.GetOrderEntryModel("OrderEntryView", new OrderEntryModel() { ViewModelGuid = contextData.CallerViewModelGuid ,CanContinueToPayment = true});
			ActionResult result = null;
			result = PartialView("OrderEntry", viewModel);
			return result;
		}
		
		[AuthorizedAction("PricingLineItems", PermissionType.Update)]
		[Route("SavePricingLineItems/{vmPath}")]
		public virtual ActionResult SavePricingLineItems(string vmPath, PricingLineItems contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;

			// Returns to the order entry the same way as SaveShippingLineItems, after saving the
			// pricing.
			repo.SavePricingLineItems(contextData);
			OrderEntryModel viewModel = repo.GetOrderEntryModel("OrderEntryView", new OrderEntryModel() { ViewModelGuid = contextData.CallerViewModelGuid ,CanContinueToPayment=true});
			ActionResult result = null;
			result = PartialView("OrderEntry", viewModel);
			return result;
		}
		
		[AuthorizedAction("PricingLineItems", PermissionType.Select)]
        [Route("SaveOrderEntryAndLoadPricingLineItems/{vmPath}")]
        public virtual ActionResult SaveOrderEntryAndLoadPricingLineItems(string vmPath, OrderEntryModel contextData)
        {
            IOrderRepository repo = Repository as IOrderRepository;

            var parentViewModel = repo.GetOrderEntryModel(vmPath, contextData);

            // The pricing screen is seeded from the rebuilt order entry: its guid as the caller,
            // its BillToMCID as MasterCustomerId, and its MarketCode and CouponCode.
            PricingLineItems viewModel = repo.GetPricingLineItems(string.IsNullOrEmpty(vmPath) ? "GetPricingLineItemsView" : vmPath.Replace("-", "."), new PricingLineItems { CallerViewModelGuid = contextData.ViewModelGuid ,MasterCustomerId = parentViewModel.BillToMCID, MarketCode = parentViewModel.MarketCode, CouponCode = parentViewModel.CouponCode});

            ActionResult result = null;
            result = PartialView("PricingLineItems", viewModel);
            return result;
        }

        [Route("SavePricingLineItemsAndLoadChooser/{vmPath}")]
        public virtual ActionResult SavePricingLineItemsAndLoadChooser(string vmPath, PricingLineItems contextData)
        {
            IOrderRepository repo = Repository as IOrderRepository;
            // Uses the raw vmPath, and the chooser comes from the rebuilt pricing model.
            PricingLineItems parentViewModel = repo.GetPricingLineItems(vmPath, contextData);
            ActionResult result = null;
            result = PartialView("Chooser/GenericLookUpControl", parentViewModel.GenericLookUpViewModel);
            return result;
        }

		[Route("SavePricingLineItemsAndLoadSingleLineItemDeductions/{vmPath}")]
		public virtual ActionResult SavePricingLineItemsAndLoadSingleLineItemDeductions(string vmPath, PricingLineItems contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Uses the raw vmPath and renders the deductions view for one line from the rebuilt
			// pricing model.
			PricingLineItems parentViewModel = repo.GetPricingLineItems(vmPath, contextData);
			ActionResult result = null;
			result = PartialView("SingleLineItemDeductions", parentViewModel);
			return result;
		}


		[AuthorizedAction("PricingLineItems", PermissionType.Select)]
		[Route("PricingLineItems/{vmPath}")]
		public virtual ActionResult PricingLineItems(string vmPath, PricingLineItems contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Renders the full pricing list; PricingSingleLineItem makes the same call for the
			// deductions view.
			PricingLineItems viewModel = repo.GetPricingLineItems(string.IsNullOrEmpty(vmPath) ? "GetShippingLineItemView" : vmPath.Replace("-", "."), contextData);
			ActionResult result = null;
			result = PartialView("PricingLineItems", viewModel);
			return result;
		}

		[Route("PricingSingleLineItem/{vmPath}")]
		public virtual ActionResult PricingSingleLineItem(string vmPath, PricingLineItems contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			PricingLineItems viewModel = repo.GetPricingLineItems(string.IsNullOrEmpty(vmPath) ? "GetShippingLineItemView" : vmPath.Replace("-", "."), contextData);
			ActionResult result = null;
			result = PartialView("SingleLineItemDeductions", viewModel);
			return result;
		}

		[AuthorizedAction("Refund", PermissionType.Update)]
		[Route("RefundOrder/{vmPath}")]
		public virtual ActionResult RefundOrder(string vmPath, RefundOrderVM contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Loads the refund screen, with "RefundOrderView" as the default path.
			RefundOrderVM cancellationOrderVM = repo.GetRefundOrderVM(string.IsNullOrEmpty(vmPath) ? "RefundOrderView" : vmPath.Replace("-", "."), true, contextData);
			return PartialView("RefundOrder", cancellationOrderVM);
		}

		[Route("SaveRefundOrderDetailsAndLoadReceiptDetails/{vmPath}")]
		public virtual ActionResult SaveRefundOrderDetailsAndLoadReceiptDetails(string vmPath, RefundOrderVM contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;

			var viewModelData = repo.SaveRefundOrderDetailsAndLoadReceiptDetails(vmPath, true, contextData);

			ActionResult result = null;
			// IsCCReceipt is nullable and null counts as false, so a receipt with no value gets
			// the check row. Only a true value gets the credit-card row.
			if (viewModelData.IsCCReceipt ?? false)
			{
				result = PartialView("RefundOrderCreditCardEditRow", viewModelData as RefundCreditCardReceiptOrderLineDetail);
			}
			else
			{
				result = PartialView("RefundOrderCheckEditRow", viewModelData as RefundCheckReceiptOrderLineDetail);
			}
			return result;
		}

		[Route("RefreshRefundCheckReceiptOrderLineDetail/{vmPath}")]
		public virtual ActionResult RefreshRefundCheckReceiptOrderLineDetail(string vmPath, RefundCheckReceiptOrderLineDetail contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Check and credit-card receipt rows share GetRefundReceiptOrderLineDetail. Each
			// action casts the result to its own row type and renders the matching row view.
			RefundBaseReceiptOrderLineDetail viewModel = repo.GetRefundReceiptOrderLineDetail(string.IsNullOrEmpty(vmPath) ? "RefundReceiptOrderLineDetailView" : vmPath.Replace("-", "."), true, contextData) as RefundCheckReceiptOrderLineDetail;
			return PartialView("RefundOrderCheckEditRow", viewModel as RefundCheckReceiptOrderLineDetail);
		}

		[Route("SaveOrderCreditCardReceiptDetail/{vmPath}")]
		public virtual ActionResult SaveOrderCreditCardReceiptDetail(string vmPath, RefundCreditCardReceiptOrderLineDetail contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			RefundBaseReceiptOrderLineDetail viewModel = repo.GetRefundReceiptOrderLineDetail(string.IsNullOrEmpty(vmPath) ? "RefundReceiptOrderLineDetailView" : vmPath.Replace("-", "."), true, contextData) as RefundCreditCardReceiptOrderLineDetail;
			return PartialView("RefundOrderCreditCardEditRow", viewModel as RefundCreditCardReceiptOrderLineDetail);
		}

		[Route("SaveOrderCheckReceiptDetail/{vmPath}")]
		public virtual ActionResult SaveOrderCheckReceiptDetail(string vmPath, RefundCheckReceiptOrderLineDetail contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			RefundBaseReceiptOrderLineDetail viewModel = repo.GetRefundReceiptOrderLineDetail(string.IsNullOrEmpty(vmPath) ? "RefundReceiptOrderLineDetailView" : vmPath.Replace("-", "."), true, contextData) as RefundCheckReceiptOrderLineDetail;
			return PartialView("RefundOrderCheckEditRow", viewModel as RefundCheckReceiptOrderLineDetail);
		}

		[AuthorizedAction("Refund", PermissionType.Update)]
		[Route("ProcessRefund/{vmPath}")]
		public virtual ActionResult ProcessRefund(string vmPath, RefundOrderVM contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Mirrors ProcessCancellation: errors first, then questions, where answering re-posts
			// ProcessRefund and cancelling reloads RefundOrder.
			RefundOrderVM refundOrderVM = repo.ProcessRefund(vmPath, true, contextData);
			if (refundOrderVM.ErrorIssues.Any())
			{
				refundOrderVM.VmPath = refundOrderVM.VmPath.Replace("-", ".");
				return PartialView("RefundOrder", refundOrderVM);
			}
			if (refundOrderVM.QuestionIssues.Any())
			{
				string respContainerVmPath = vmPath.Replace("-", ".") + ".ResponsesContainer";
				var model = new ResponsesContainerViewModel { Issues = refundOrderVM.Issues, SaveEventName = respContainerVmPath + ".ProcessRefund", CancelEventName = respContainerVmPath + ".RefundOrder", BusinessViewModelGuid = refundOrderVM.ViewModelGuid, CallerViewModelGuid = refundOrderVM.CallerViewModelGuid, VmPath = vmPath.Replace("-", ".") };
				return PartialView("ValidationIssues/ResponsesContainer", model);
			}
			else
			{
				// A null success flag counts as not successful, which keeps the user on the refund
				// screen.
				if (refundOrderVM.IsRefundSucessfully ?? false)
				{
					var osmOrderSummary = repo.GetOrderSummaryModel("OrderSummaryView", false, new OrderSummaryModel { OrderNumber = refundOrderVM.OrderNumber });
					return PartialView("OrderSummary", osmOrderSummary);
				}

			}
			return PartialView("RefundOrder", refundOrderVM);
		}

		[Route("RefreshReceipts/{vmPath}")]
		public virtual ActionResult RefreshReceipts(string vmPath, RefundOrderVM contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Reloads the refund screen through RefreshReceipts, using the raw vmPath.
			RefundOrderVM IsCCReceiptReceiptOrderLineDetail = repo.RefreshReceipts(vmPath, true, contextData);
			return PartialView("RefundOrder", IsCCReceiptReceiptOrderLineDetail);
		}

		[Route("SaveOrderCheckReceiptDetailAndLoadAddressSelect/{vmPath}")]
		public virtual ActionResult SaveOrderCheckReceiptDetailAndLoadAddressSelect(string vmPath, RefundCheckReceiptOrderLineDetail contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			RefundBaseReceiptOrderLineDetail parentViewModel = repo.GetRefundReceiptOrderLineDetail(vmPath, true, contextData);
			// The address list is for the receipt's MasterCustomerId and SubCustomerId, returns to
			// the receipt, and carries both posted guids. It uses the default path
			// "AddessesListing" when vmPath is empty, and the posted AddressId is then marked as
			// selected.
			OrderAddessesListViewModel viewModel = repo.GetAddressListing(parentViewModel.MasterCustomerId, parentViewModel.SubCustomerId, new OrderAddessesListViewModel { BackButtonText = "Return to Receipt", ViewModelGuid = contextData.ViewModelGuid, CallerViewModelGuid = contextData.CallerViewModelGuid, VmPath = string.IsNullOrEmpty(vmPath) ? "AddessesListing" : vmPath.Replace("-", ".") });
			viewModel.SelectedAddressId = contextData.AddressId;
			ActionResult result = null;
			result = PartialView("AddressListing", viewModel);
			return result;
		}

		[AuthorizedAction("Cancel", PermissionType.Update)]
		[Route("ProcessCancellationAndRefundOrder/{vmPath}")]
		public virtual ActionResult ProcessCancellationAndRefundOrder(string vmPath, CancellationOrderVM contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Runs the cancellation the same way as ProcessCancellation. On success it goes
			// straight to the refund screen instead of the summary.
			CancellationOrderVM cancellationOrderVM = repo.ProcessCancellation(vmPath, true, contextData);
			ActionResult retResult;
			if (cancellationOrderVM.ErrorIssues.Any())
			{
				cancellationOrderVM.VmPath = cancellationOrderVM.VmPath.Replace("-", ".");
				retResult = PartialView("CancellationOrder", cancellationOrderVM);
			}
			else if (cancellationOrderVM.QuestionIssues.Any())
			{
				string respContainerVmPath = vmPath.Replace("-", ".") + ".ResponsesContainer";
				var model = new ResponsesContainerViewModel { Issues = cancellationOrderVM.Issues, SaveEventName = respContainerVmPath + ".ProcessCancellation", CancelEventName = respContainerVmPath + ".CancellationOrder", BusinessViewModelGuid = cancellationOrderVM.ViewModelGuid, CallerViewModelGuid = cancellationOrderVM.CallerViewModelGuid, VmPath = vmPath.Replace("-", ".") };
				retResult = PartialView("ValidationIssues/ResponsesContainer", model);
			}
			else
			{
				if (cancellationOrderVM.IsOrderCancelledSucessfully)
				{
					// The refund model is flagged as coming from cancellation, with receipts
					// refreshed.
					RefundOrderVM refundOrderVM = new RefundOrderVM() { OrderNumber = cancellationOrderVM.OrderNumber, IsCommingFromCancellationScreen = true , RefreshReceipts = true };
					// Adds one selected refund line for each cancellation line whose IsSelected is
					// true; false and null are skipped. For example, three lines marked true,
					// false and null yield one refund line.
					foreach (var line in cancellationOrderVM.CancellationLineDetailList.Where(l => l.IsSelected ?? false))
					{
						refundOrderVM.RefundOrderLineDetailList.Add(new RefundOrderLineDetail() { OrderNumber = line.OrderNumber, OrderLineNumber = line.OrderLineNumber, IsSelected = true });
					}
					// The fixed path "Order.RefundOrderView" is used here rather than one derived
					// from vmPath.
					var refundOrderMV = repo.GetRefundOrderVM("Order.RefundOrderView", true, refundOrderVM);
					retResult = PartialView("RefundOrder", refundOrderMV);
				}
					else
					retResult = PartialView("CancellationOrder", cancellationOrderVM);
			}

			
			return retResult;
		}

		[Route("RefreshOrderCreditCardReceiptDetail/{vmPath}")]
		public virtual ActionResult RefreshOrderCreditCardReceiptDetail(string vmPath, RefundCreditCardReceiptOrderLineDetail contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;

			// Uses the raw vmPath to refresh one credit-card receipt row.
			RefundBaseReceiptOrderLineDetail viewModel = repo.GetRefundReceiptOrderLineDetail(vmPath, true, contextData) as RefundCreditCardReceiptOrderLineDetail;
			return PartialView("RefundOrderCreditCardEditRow", viewModel as RefundCreditCardReceiptOrderLineDetail);
		}

        [AuthorizedAction("PaymentSchedule", PermissionType.Select)]
        [Route("OrderLinePayementSchedule/{vmPath}")]
        public virtual ActionResult OrderLinePayementSchedule(string vmPath, OrderLinePayementScheduleVM contextData)
        {
            IOrderRepository repo = Repository as IOrderRepository;
            // Only question issues are checked here; they open a dialog whose cancel event is
            // OrderLinePayementScheduleCancel. Otherwise the schedule view is rendered with the
            // model as returned.
            OrderLinePayementScheduleVM viewModel = repo.GetOrderLinePayementSchedule(vmPath,true, contextData);
            if (viewModel.QuestionIssues.Any())
            {
                var model = new ResponsesContainerViewModel { VmPath = vmPath.Replace("-", ".") + ".ResponsesContainer" };
                model.Issues = viewModel.Issues;
                model.SaveEventName = model.VmPath + ".OrderLinePayementSchedule";
                model.CancelEventName = model.VmPath + ".OrderLinePayementScheduleCancel";
                model.BusinessViewModelGuid = contextData.ViewModelGuid;
                model.Issues = viewModel.Issues;
                return PartialView("ValidationIssues/ResponsesContainer", model);
            }
            else
                return PartialView("OrderLinePayementSchedule", viewModel);
        }

        [Route("SaveOrderLinePayementScheduleAndLoadPaymentScheduleDetail/{vmPath}")]
        public virtual ActionResult SaveOrderLinePayementScheduleAndLoadPaymentScheduleDetail(string vmPath, OrderLinePayementScheduleVM contextData)
        {
            IOrderRepository repo = Repository as IOrderRepository;
            // Rebuilds the schedule from the post and opens the add-or-edit form for one schedule
            // detail.
            PaymentScheduleDetail viewModel = repo.SaveOrderLinePayementScheduleAndLoadPaymentScheduleDetail(vmPath, true, contextData);
            return PartialView("AddOrEditOrderLinePayementScheduleDetail", viewModel);
        } 

        [Route("SavePaymentScheduleDetail/{vmPath}")]
        public virtual ActionResult SavePaymentScheduleDetail(string vmPath, PaymentScheduleDetail contextData)
        {
            IOrderRepository repo = Repository as IOrderRepository;
            // The detail is saved first. The schedule is then reloaded through the detail's
            // CallerViewModelGuid with the same vmPath, so the reload comes after the save.
            PaymentScheduleDetail viewModel = repo.SavePaymentScheduleDetail(vmPath, true, contextData);
            var viewModelData = repo.GetOrderLinePayementSchedule(vmPath, true, new OrderLinePayementScheduleVM { ViewModelGuid = contextData.CallerViewModelGuid });
            return PartialView("OrderLinePayementSchedule", viewModelData);
        }

        [Route("AddPaymentScheduleDetail/{vmPath}")]
        public virtual ActionResult AddPaymentScheduleDetail(string vmPath, PaymentScheduleDetail contextData)
        {
            IOrderRepository repo = Repository as IOrderRepository;
            // Starts a new schedule detail in the same add-or-edit form.
            PaymentScheduleDetail viewModel = repo.AddPaymentScheduleDetail(vmPath, true, contextData);
            return PartialView("AddOrEditOrderLinePayementScheduleDetail", viewModel);
        }

        [AuthorizedAction("PaymentSchedule", PermissionType.Update)]
        [Route("SaveOrderLinePayementSchedule/{vmPath}")]
        public virtual ActionResult SaveOrderLinePayementSchedule(string vmPath, OrderLinePayementScheduleVM contextData)
        {
            IOrderRepository repo = Repository as IOrderRepository;

            var pspVM = repo.GetOrderLinePayementSchedule(vmPath, true, contextData);

            // The schedule is rebuilt from the post, then saved with both the rebuilt and the
            // posted models. A failure follows the SaveOrder rule: errors or no questions
            // re-render the schedule, and questions alone open the dialog.
            if (!repo.SaveOrderLinePayementSchedule(pspVM, contextData))
            {
                if (pspVM.ErrorIssues.Any() || !pspVM.QuestionIssues.Any())
                {
                    return PartialView("OrderLinePayementSchedule", pspVM);
                }
                else
                {
                    var model = new ResponsesContainerViewModel { VmPath = vmPath.Replace("-", ".") + ".ResponsesContainer" };
                    model.Issues = pspVM.Issues;
                    model.SaveEventName = model.VmPath + ".SaveOrderLinePayementSchedule";
                    model.CancelEventName = model.VmPath + ".OrderLinePayementSchedule";
                    model.BusinessViewModelGuid = contextData.ViewModelGuid;
                    model.Issues = pspVM.Issues;
                    return PartialView("ValidationIssues/ResponsesContainer", model);
                }
            }
            else
            {
                // A successful save shows the summary for the schedule's order.
                OrderSummaryModel viewModel = repo.GetOrderSummaryModel("OrderSummaryView", false, new OrderSummaryModel { OrderNumber = pspVM.OrderNumber});
                return PartialView("OrderSummary", viewModel);
            }
        }

        [AuthorizedAction("Renew", PermissionType.Update)]
        [Route("RenewOrder/{vmPath}")]
        public virtual ActionResult RenewOrder(string vmPath, OrderSummaryModel contextData)
        {
            IOrderRepository repo = Repository as IOrderRepository;
            // Renewal reports its issues on the summary model itself. Errors re-render it with a
            // dotted VmPath, and questions open a dialog that re-posts RenewOrder.
            var osmOrderSummary = repo.RenewOrder(vmPath, contextData);
            if (osmOrderSummary.ErrorIssues.Any())
            {
                osmOrderSummary.VmPath = osmOrderSummary.VmPath.Replace("-", ".");
                return PartialView("OrderSummary", osmOrderSummary);
            }
            else if (osmOrderSummary.QuestionIssues.Any())
            {
                var model = new ResponsesContainerViewModel { VmPath = vmPath.Replace("-", ".") + ".ResponsesContainer" };
                model.Issues = osmOrderSummary.Issues;
                model.SaveEventName = model.VmPath + ".RenewOrder";
                model.CancelEventName = model.VmPath + ".OrderSummary";
                model.BusinessViewModelGuid = contextData.ViewModelGuid;
                model.Issues = osmOrderSummary.Issues;
                return PartialView("ValidationIssues/ResponsesContainer", model);
            }
			// With no issues, the summary is reloaded for the order number that the renewal
			// returned.
			var myshmSummary = repo.GetOrderSummaryModel("OrderSummaryView", false, new OrderSummaryModel { OrderNumber = osmOrderSummary.OrderNumber });
			return PartialView("OrderSummary", myshmSummary);
		}

		/// <summary>
		/// The transfer actions are POST-only, unlike most actions in this controller.
		/// </summary>
		[Route("OrderTransfer/{vmPath}")]
		[HttpPost]
		public virtual ActionResult OrderTransfer(string vmPath, OrderTransferModel contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Shows the transfer form; OrderTransferReview makes the same call with the last
			// argument true.
			OrderTransferModel viewModel = repo.OrderTransfer(vmPath, true, contextData, false);		
			return PartialView("OrderTransfer", viewModel);
		}

		[Route("OrderTransferReview/{vmPath}")]
		[HttpPost]
		public virtual ActionResult OrderTransferReview(string vmPath, OrderTransferModel contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			OrderTransferModel parentViewModel = repo.OrderTransfer(vmPath, true, contextData, true);
			// The review is built before the transfer model's errors are checked. If there are
			// errors, the transfer form is shown and the review is not used.
			OrderTransferReviewModel viewModel = repo.OrderTransferReview(vmPath, true, parentViewModel);
			if (parentViewModel.ErrorIssues.Any())
			{
				return PartialView("OrderTransfer", parentViewModel);
			}
			return PartialView("OrderTransferReview", viewModel);
		}

		[Route("RefreshOrderTransferReview/{vmPath}")]
		[HttpPost]
		public virtual ActionResult RefreshOrderTransferReview(string vmPath, OrderTransferReviewModel contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Rebuilds the review from the posted review model.
			OrderTransferReviewModel viewModel = repo.RefreshOrderTransferReview(vmPath, true, contextData);
			return PartialView("OrderTransferReview", viewModel);
		}

		[Route("SaveOrderTransfer/{vmPath}")]
		[HttpPost]
		public virtual ActionResult SaveOrderTransfer(string vmPath, OrderTransferReviewModel contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Errors keep the user on the review, and questions open a dialog whose cancel
			// refreshes the review.
			OrderTransferReviewModel viewModel = repo.SaveOrderTransfer(vmPath, true, contextData);
			if (viewModel.ErrorIssues.Any())
			{
				return PartialView("OrderTransferReview", viewModel);
			}
			if (viewModel.QuestionIssues.Any())
			{
				var model = new ResponsesContainerViewModel { VmPath = vmPath.Replace("-", ".") + ".ResponsesContainer" };
				model.Issues = viewModel.Issues;
				model.SaveEventName = model.VmPath + ".SaveOrderTransfer";
				model.CancelEventName = model.VmPath + ".RefreshOrderTransferReview";
				model.BusinessViewModelGuid = viewModel.ViewModelGuid;
				return PartialView("ValidationIssues/ResponsesContainer", model);
			}
			if (viewModel.IsTransferSucessfully)
			{
				// A successful transfer shows the summary for TransferedOrderNumber rather than
				// the posted order.
				var shmSummary = repo.GetOrderSummaryModel(string.IsNullOrEmpty(vmPath) ? "OrderSummaryView" : vmPath.Replace("-", "."), false, new OrderSummaryModel { OrderNumber = viewModel.TransferedOrderNumber });
				return PartialView("OrderSummary", shmSummary);
			}
			return PartialView("OrderTransferReview", viewModel);
		}

		[Route("ReCalculatePricingAfterNewEndDateChanged/{vmPath}")]
		[HttpPost]
		public virtual ActionResult ReCalculatePricingAfterNewEndDateChanged(string vmPath, OrderTransferReviewModel contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			// Re-renders the review from ReCalculatePricingAfterNewEndDateChanged applied to the
			// posted review.
			OrderTransferReviewModel viewModel = repo.ReCalculatePricingAfterNewEndDateChanged(vmPath, true, contextData);
			return PartialView("OrderTransferReview", viewModel);
		}

		[AuthorizedAction("AddCreditCard", PermissionType.Insert)]
        [Route("SaveOrderLinePayementScheduleAndLoadAddOrEditCreditCard/{vmPath}")]
        public virtual ActionResult SaveOrderLinePayementScheduleAndLoadAddOrEditCreditCard(string vmPath, OrderLinePayementScheduleVM contextData)
        {
            IOrderRepository repo = Repository as IOrderRepository;

            // Rebuilds the schedule from the post and opens the credit-card form.
            CustomerCreditCardVM viewModelData = repo.SaveOrderLinePayementScheduleAndLoadAddOrEditCreditCard(vmPath, true, contextData);
            return PartialView("AddCustomerCreditCard", viewModelData);
        }

		[AuthorizedAction("AddCreditCard", PermissionType.Insert)]
		[Route("SaveInvOrderLineItemAndCreditCard/{vmPath}")]
		public virtual ActionResult SaveInvOrderLineItemAndCreditCard(string vmPath, INVOrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;

			// Each subsystem has a line-item-and-card action and a line-item-and-EFT action. All
			// ten require the AddCreditCard Insert permission; card actions render
			// AddCustomerCreditCard and EFT actions render CustomerEFTAddOrEdit.
			CustomerCreditCardVM viewModelData = repo.SaveInvOrderLineItemAndCreditCard(vmPath, true, contextData);
			return PartialView("AddCustomerCreditCard", viewModelData);
		}

		[AuthorizedAction("AddCreditCard", PermissionType.Insert)]
		[Route("SaveMbrOrderLineItemAndCreditCard/{vmPath}")]
		public virtual ActionResult SaveMbrOrderLineItemAndCreditCard(string vmPath, MBROrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;

			CustomerCreditCardVM viewModelData = repo.SaveMbrOrderLineItemAndCreditCard(vmPath, true, contextData);
			return PartialView("AddCustomerCreditCard", viewModelData);
		}

		[AuthorizedAction("AddCreditCard", PermissionType.Insert)]
		[Route("SaveMiscOrderLineItemAndCreditCard/{vmPath}")]
		public virtual ActionResult SaveMiscOrderLineItemAndCreditCard(string vmPath, MISCOrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;

			CustomerCreditCardVM viewModelData = repo.SaveMiscOrderLineItemAndCreditCard(vmPath, true, contextData);
			return PartialView("AddCustomerCreditCard", viewModelData);
		}

		[AuthorizedAction("AddCreditCard", PermissionType.Insert)]
		[Route("SaveMtgOrderLineItemAndCreditCard/{vmPath}")]
		public virtual ActionResult SaveMtgOrderLineItemAndCreditCard(string vmPath, MTGOrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;

			CustomerCreditCardVM viewModelData = repo.SaveMtgOrderLineItemAndCreditCard(vmPath, true, contextData);
			return PartialView("AddCustomerCreditCard", viewModelData);
		}

		[AuthorizedAction("AddCreditCard", PermissionType.Insert)]
		[Route("SaveSubOrderLineItemAndCreditCard/{vmPath}")]
		public virtual ActionResult SaveSubOrderLineItemAndCreditCard(string vmPath, SUBOrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;

			CustomerCreditCardVM viewModelData = repo.SaveSubOrderLineItemAndCreditCard(vmPath, true, contextData);
			return PartialView("AddCustomerCreditCard", viewModelData);
		}

		[AuthorizedAction("AddCreditCard", PermissionType.Insert)]
		[Route("SaveInvOrderLineItemAndEft/{vmPath}")]
		public virtual ActionResult SaveInvOrderLineItemAndEft(string vmPath, INVOrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;

			// The EFT variants render the EFT form but use the same permission as the card
			// variants.
			CustomerEftVM viewModelData = repo.SaveInvOrderLineItemAndEft(vmPath, true, contextData);
			return PartialView("CustomerEFTAddOrEdit", viewModelData);
		}

		[AuthorizedAction("AddCreditCard", PermissionType.Insert)]
		[Route("SaveMbrOrderLineItemAndEft/{vmPath}")]
		public virtual ActionResult SaveMbrOrderLineItemAndEft(string vmPath, MBROrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;

			CustomerEftVM viewModelData = repo.SaveMbrOrderLineItemAndEft(vmPath, true, contextData);
			return PartialView("CustomerEFTAddOrEdit", viewModelData);
		}

		[AuthorizedAction("AddCreditCard", PermissionType.Insert)]
		[Route("SaveMiscOrderLineItemAndEft/{vmPath}")]
		public virtual ActionResult SaveMiscOrderLineItemAndEft(string vmPath, MISCOrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;

			CustomerEftVM viewModelData = repo.SaveMiscOrderLineItemAndEft(vmPath, true, contextData);
			return PartialView("CustomerEFTAddOrEdit", viewModelData);
		}

		[AuthorizedAction("AddCreditCard", PermissionType.Insert)]
		[Route("SaveMtgOrderLineItemAndEft/{vmPath}")]
		public virtual ActionResult SaveMtgOrderLineItemAndEft(string vmPath, MTGOrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;

			CustomerEftVM viewModelData = repo.SaveMtgOrderLineItemAndEft(vmPath, true, contextData);
			return PartialView("CustomerEFTAddOrEdit", viewModelData);
		}

		[AuthorizedAction("AddCreditCard", PermissionType.Insert)]
		[Route("SaveSubOrderLineItemAndEft/{vmPath}")]
		public virtual ActionResult SaveSubOrderLineItemAndEft(string vmPath, SUBOrderEntryLineItem contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;

			CustomerEftVM viewModelData = repo.SaveSubOrderLineItemAndEft(vmPath, true, contextData);
			return PartialView("CustomerEFTAddOrEdit", viewModelData);
		}

		#region Order Transfer

		[ Route("SaveOrderTransferAndLoadCustomerChooser/{vmPath}")]
		[HttpPost]
		public virtual ActionResult SaveOrderTransferAndLoadCustomerChooser(string vmPath, OrderTransferModel contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			
			// The customer and product choosers make the identical AddOrderTransferControl call
			// and render its lookup model; the two routes differ only in name.
			OrderTransferModel parentViewModel = repo.AddOrderTransferControl(vmPath, true, contextData);
			ActionResult result = null;
			result = PartialView("Chooser/GenericLookUpControl", parentViewModel.GenericLookUpViewModel);
			return result;
		}

		[Route("SaveOrderTransferAndLoadProductChooser/{vmPath}")]
		[HttpPost]
		public virtual ActionResult SaveOrderTransferAndLoadProductChooser(string vmPath, OrderTransferModel contextData)
		{
			IOrderRepository repo = Repository as IOrderRepository;
			OrderTransferModel parentViewModel = repo.AddOrderTransferControl(vmPath, true, contextData);
			ActionResult result = null;
			result = PartialView("Chooser/GenericLookUpControl", parentViewModel.GenericLookUpViewModel);
			return result;
		}

		#endregion
	}
}
