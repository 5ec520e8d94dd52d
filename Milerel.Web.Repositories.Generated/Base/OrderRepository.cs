namespace Milerel.Web.Repositories.Generated.Base
{
	using System;
	using System.Collections.Generic;
	using System.Linq;
	using System.Web;
	using System.Data;
	using Milerel.Logging;
	using Milerel.API.Base;
	using Milerel.API.Base.OrderInfo;
	using Milerel.API.Core;
	using Milerel.Web.Common;
	using Milerel.Web.Controllers.Core;
	using Milerel.Web.Models.Core;
	using Milerel.Web.Models.Shared;
	using Milerel.Web.Models.Shared.ValidationIssues;
	using Milerel.Web.Models.Shared.Search;
	using Milerel.Web.Common.Models;
	using Milerel.Web.Models.Generated.Order;
	using Milerel.Web.Models.Generated.Order.Contexts;
	using Milerel.Web.Repositories.Generated.Interfaces;
	using Milerel.Web.Repositories.Shared.Interfaces;
	using Milerel.Web.Repositories.Shared;
	using Milerel.Web.Controllers;
	using Milerel.API.Generated.OrderInfo;
	using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
	using Milerel.BusinessHelper;
	using ModuleContext = Milerel.Web.Models.Generated.Order.Contexts.ModuleContext;
	using Utils = Milerel.Web.Common.Utils;
	using OrderMaster = Milerel.API.Base.OrderInfo.OrderMaster;
	using OrderMasters = Milerel.API.Base.OrderInfo.OrderMasters;

	/// <summary>
	/// The Base Repository for OrderRepository
	/// Do *not* make changes here as this file will get overwritten at the next code-gen. Any changes should
	/// be made in the corresponding class inheriting from this base class OrderRepository
	/// </summary>
	public partial class OrderRepository : BaseControllerRepository, IOrderRepository
	{
		#region Fields

		private const string ProductFavoriteTypeCode = "PRODUCT";
		private const string PackageFavoriteTypeCode = "PACKAGE";

		#endregion

		#region Repository Methods

		/// <summary>
		/// This method returns a fully initialized model.
		/// </summary>
		/// <param name="vmPath">
		/// The path requesting that a model be retrieved.  This is used to understand whether child 
		/// objects should be initialized.
		/// </param>
		/// <param name="persistState">If true, restore the model from Session (if it has been saved previously) or initialize a new one</param>
		/// <param name="contextData">
		/// The context data passed to this repository.  This provides key information about the module
		/// being rendered, including the information on which database objects should be retrieved, and the context
		/// in which to retrieve them.
		/// </param>
		/// <returns>
		/// A model representing this part of the View Model tree populated with information from the database
		/// </returns>
		public HomeViewModel GetHomeViewModel(
			string vmPath
			, bool persistState
			, HomeViewModel contextData
			, string loadMore = null)
		{
			//Get the ViewModel stored in session via persistState, or create a new one
			//if it doesn't exist
			string sessionKey = this.SessionKey + "." + contextData.ViewModelGuid;
			// When persistState is false the model is always rebuilt, and contextData only
			// supplies its GUID and user context.
			var viewModel = persistState ? State.Session.Get<HomeViewModel>(sessionKey) : null;
			if (viewModel == null)
			{
				viewModel = new HomeViewModel();
				viewModel.ViewModelGuid = contextData.ViewModelGuid;
			}

			//for recent orders
			int numberOfOrders = 10;
			List<GetRecentItemHistoryOutput> recentOrders = RecentItemHistory.GetRecentItemsForUser(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "Order");

			// The newest entries are taken first and the list stops at numberOfOrders; entries
			// already in a model restored from session are replaced by the current history.
			viewModel.RecentOrders.Clear();
			foreach (GetRecentItemHistoryOutput recentOrder in recentOrders.OrderByDescending(ih => ih.LastAccessTimestamp))
			{
				if (viewModel.RecentOrders.Count >= numberOfOrders)
					break;
				RecentOrder ro = new RecentOrder();
				ro.OrderNumber = recentOrder.UniqueKey;
                // A description holding a semicolon is read as "name;date", the format SaveOrder
                // writes; anything after a second semicolon is ignored, and a description without
                // one is taken whole as the name.
                if (recentOrder.Description.Contains(";"))
                {
                    var strArray = recentOrder.Description.Split(';');
                    if (strArray.Length > 1)
                    {
                        ro.BillToLastFirstName = strArray[0];
                        ro.OrderDate = strArray[1];
                    }
                    else if(strArray.Length == 1)
                        ro.BillToLastFirstName = strArray[0];
                }
                else
                    ro.BillToLastFirstName = recentOrder.Description;
				viewModel.RecentOrders.Add(ro);
			}

			//for home offer
			viewModel.POSMessage = sharedRepository.GetPOSMessage(contextData.UserID, contextData.ORGID, contextData.ORGUNITID);

			//for favorite products
			List<GetFavoriteItemsOutput> favoriteItems = FavoriteItemsHelper.GetFavoriteItemsForUser(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), contextData.UserID, contextData.ORGID, contextData.ORGUNITID, null);

			viewModel.PackageProducts = GetPackageProducts(favoriteItems);

			viewModel.FavoriteProducts = GetFavoriteProducts(favoriteItems);

			if (!string.IsNullOrEmpty(vmPath))
				viewModel.VmPath = vmPath.Replace("-", ".");

			//Persist this entire model to session
			if (persistState)
				State.Session.Set<HomeViewModel>(sessionKey, viewModel);

			return viewModel;
		}

		private List<FavoriteProduct> GetFavoriteProducts(List<GetFavoriteItemsOutput> favoriteItems)
		{
			List<FavoriteProduct> favoriteProducts = new List<FavoriteProduct>();

			// A null or empty favourites list yields an empty list, never null.
			if (favoriteItems != null && favoriteItems.Any(f => f.FavoriteTypeCode.Equals(ProductFavoriteTypeCode)))
			{
				int count = 0;
				// Products are shown in descending SortOrder and Index numbers them from 0 in that
				// shown order; packages below keep the order they came in.
				foreach (var favoriteItem in favoriteItems.Where(f => f.FavoriteTypeCode.Equals(ProductFavoriteTypeCode)).OrderByDescending(f => f.SortOrder))
				{
					FavoriteProduct favoriteProduct = new FavoriteProduct()
					{
						ProductId = favoriteItem.ProductId,
						ProductCode = favoriteItem.ProductCode,
						ProductName = favoriteItem.ShortName,
						ProductDesc = favoriteItem.LongName,
						ProductListPriceDisplay = favoriteItem.CurrencySymbol + favoriteItem.Price,
						SubSystem = favoriteItem.SubsystemDescription,
						SubSystemImageUrl = Utils.GetProductImageUrl(favoriteItem.Subsystem, favoriteItem.DRATATIXCccFlag),
						ProductShortImageUrl = Utils.GetAppConfigValue<string>("ImageServiceURL", "http://images.example/WebFiles/ProductImages/") + "/" + String.Format("{0}.Def.S.png",favoriteItem.ProductId),
						DefaultRatePrice = favoriteItem.DefaultRateStructureDescription,
						MemberOnly = favoriteItem.MembersOnlyFlag,
						Index = count++
					}; 
					// An image URL that fails validation is replaced by the placeholder under the
					// configured profile image path.
					if (!String.IsNullOrEmpty(favoriteProduct.ProductShortImageUrl))
					{
						if (!Utils.IsValidImageURL(favoriteProduct.ProductShortImageUrl))
							favoriteProduct.ProductShortImageUrl = Utils.GetAppConfigValue<string>("ProfileImagePath", "/Content/images") + "/not_available.gif" ;
					}
					
					favoriteProducts.Add(favoriteProduct);
				}

			}
			return favoriteProducts;			
		}

		private List<PackageProduct> GetPackageProducts(List<GetFavoriteItemsOutput> favoriteItems)
		{
			List<PackageProduct> packageProducts = new List<PackageProduct>();

			if (favoriteItems != null && favoriteItems.Any(f => f.FavoriteTypeCode.Equals(PackageFavoriteTypeCode)))
			{
				int count = 0;
				foreach (var favoriteItem in favoriteItems.Where(f => f.FavoriteTypeCode.Equals(PackageFavoriteTypeCode)))
				{
					packageProducts.Add(new PackageProduct
					{
						ProductId = favoriteItem.ProductId,
						ProductCode = favoriteItem.ProductCode,
						ProductName = favoriteItem.ShortName,
						ProductDesc = favoriteItem.LongName,
						ProductListPriceDisplay = favoriteItem.CurrencySymbol + favoriteItem.Price,
						DefaultRatePrice = favoriteItem.DefaultRateStructureDescription,
						MemberOnly = favoriteItem.MembersOnlyFlag,
						Index = count++
					});
				}

			}
			return packageProducts;
		}

		public BaseSearchVM GetSearchBoxViewModel(string vmPath, bool persistState)
		{
			return searchRepository.GetSearchBoxViewModel(vmPath, persistState);
		}

		/// <summary>
		/// This method returns a fully initialized model.
		/// </summary>
		/// <param name="vmPath">
		/// The path requesting that a model be retrieved.  This is used to understand whether child 
		/// objects should be initialized.
		/// </param>
		/// <param name="persistState">If true, restore the model from Session (if it has been saved previously) or initialize a new one</param>
		/// <param name="contextData">
		/// The context data passed to this repository.  This provides key information about the module
		/// being rendered, including the information on which database objects should be retrieved, and the context
		/// in which to retrieve them.
		/// </param>
		/// <returns>
		/// A model representing this part of the View Model tree populated with information from the database
		/// </returns>
		public virtual DetailViewModel GetDetailViewModel(
			string vmPath
			, bool persistState
			, ModuleContext contextData)
		{
			string sessionKey = this.SessionKey + "." + contextData.ViewModelGuid;
			return new DetailViewModel();
		}

		public void UpdateQties(OrderEntryModel context)
		{
			if (context.LineItems == null) return;

			string sessionKey = SessionKey + "." + context.ViewModelGuid;

			var viewModel = State.Session.Get<OrderEntryModel>(sessionKey);
			// The API order is kept under its own key beside the view model; every method here
			// reads it, changes it and writes it back, and returns early when it is missing.
			var order = State.Session.Get<OrderMasters>(sessionKey + "_APIObj");

			if (order == null) return;
			// Only the first master in the collection is ever edited.
			OrderMaster orderMaster = (OrderMaster)order[0];

			foreach (LineItem lineItem in context.LineItems)
			{

				// Only a detail whose stored quantity differs from the posted one is picked, so
				// unchanged lines are skipped before any of the checks below.
				var selectedOrderDetail = orderMaster.Details.Cast<Milerel.API.Generated.OrderInfo.OrderDetail>()
					.Select((orderDetail, i) => new { orderDetail, i })
					.Where(a => a.orderDetail.OrderLineNumber == lineItem.LineNumber && a.orderDetail.OrderQuantity != lineItem.Qty)
					.Select(a => a.orderDetail).FirstOrDefault();

				if (selectedOrderDetail != null)
				{
					// A posted line missing from the session view model is treated as excluded;
					// its quantity is applied directly and payment is blocked until the order is
					// repriced.
					if (viewModel != null && viewModel.LineItems != null && viewModel.LineItems.Any(l => l.LineNumber == lineItem.LineNumber)) //Line is not Excluded
					{
						LineItem exisitingLine = viewModel.LineItems.Where(l => l.LineNumber == lineItem.LineNumber).First();
						if (exisitingLine != null)
						{
							// The quantity is written only when the posted value differs from both
							// the last shown value and the stored order detail, so a resubmitted
							// form does not touch the order.
							if (exisitingLine.Qty != lineItem.Qty) //Qty changed from old value
							{
								if (lineItem.Qty != selectedOrderDetail.OrderQuantity) //Is the qty changed from what's in Persist DB
								{
									selectedOrderDetail.SetOrderQuantity(lineItem.Qty);
								}
							}
						}
					}
					else //Line is Excluded, changed in dropdown, so will have to re-validate and steer to Order Details page.
					{
						selectedOrderDetail.SetOrderQuantity(lineItem.Qty);
						// UpdatePricing is the only method shown that sets this back to true.
						context.CanContinueToPayment = false;
					}
				}
			}
			State.Session.Set<OrderMasters>(sessionKey + "_APIObj", order);
		}

		public void UpdatePricing(OrderEntryModel context)
		{
			if (context.LineItems == null) return;

			string sessionKey = SessionKey + "." + context.ViewModelGuid;

			var order = State.Session.Get<OrderMasters>(sessionKey + "_APIObj");

			if (order == null) return;
			OrderMaster orderMaster = (OrderMaster)order[0];

			// The flag is set before validating so the price calculation runs even when nothing
			// else has marked the order as changed.
			orderMaster.OrderCalculationsRequired = true;
			orderMaster.ValidateOrderAndCalculatePrice();
			context.CanContinueToPayment = true;

			State.Session.Set<OrderMasters>(sessionKey + "_APIObj", order);
		}

		public void UpdateOrderStatus(OrderEntryModel context)
		{
			string sessionKey = SessionKey + "." + context.ViewModelGuid;


			var order = State.Session.Get<OrderMasters>(sessionKey + "_APIObj");
			var viewModel = State.Session.Get<OrderEntryModel>(sessionKey);
			if (order == null) return;
			OrderMaster orderMaster = (OrderMaster)order[0];

			// Only "P" and "A" are swapped; any other status code is left as it is, but the order
			// is still saved back to session.
			if (orderMaster.OrderStatusCode.Equals("P"))
			{
				orderMaster.SetOrderStatusCode("A");
			}
			else if (orderMaster.OrderStatusCode.Equals("A"))
			{
				orderMaster.SetOrderStatusCode("P");
			}
			State.Session.Set<OrderMasters>(sessionKey + "_APIObj", order);
		}

		public void TransferToPrintOrDigital(OrderEntryModel contextData)
		{
			string sessionKey = SessionKey + "." + contextData.ViewModelGuid;

			var order = State.Session.Get<OrderMasters>(sessionKey + "_APIObj");

			if (order == null) return;
			OrderMaster orderMaster = (OrderMaster)order[0];

			var transferSuccessful = orderMaster.TransferSubscriptionToAlternateEdition(contextData.SelectedOrderLineNum);
			State.Session.Set<OrderMasters>(sessionKey + "_APIObj", order);
		}

		public bool SaveOrder(OrderEntryModel context)
		{
			string sessionKey = this.SessionKey + "." + context.ViewModelGuid;
			var order = State.Session.Get<OrderMasters>(sessionKey + "_APIObj");
			// Issue keys the user has already answered are kept across failed saves so they are
			// passed again on the next attempt.
			var respondedIssueKeys = State.Session.Get<List<string>>(sessionKey + "_respondedIssueKeys") ?? new List<string>();
			if (sharedRepository.SaveBusinessObjectCollection(context, order, respondedIssueKeys))
			{
                // The description is written as "name;MM/dd/yyyy" so GetHomeViewModel can split it
                // back at the first semicolon; a semicolon inside the name would shift the date
                // into the wrong field.
                RecentItemHistory.SaveRecentItemsForUser(new BusinessContext(context.UserID, context.ORGID, context.ORGUNITID), "Order", context.BillToCustomerLastFirstName+";"+context.OrderDate.ToString("MM/dd/yyyy"), context.OrderNumber);
				//Cleanup session
				State.Session.Remove(sessionKey + "_APIObj");
				State.Session.Remove(sessionKey);
				State.Session.Remove(sessionKey + "_respondedIssueKeys");
				return true;
			}
			else
			{
				//So our ViewModel gets persisted
				State.Session.Set<OrderEntryModel>(sessionKey, context);
				State.Session.Set<OrderMasters>(sessionKey + "_APIObj", order);

				//if they had some issues responded to, remember that
				if (context.Issues.Any())
				{
					State.Session.Set(sessionKey + "_respondedIssueKeys", respondedIssueKeys);
				}
				else
				{
					State.Session.Remove(sessionKey + "_respondedIssueKeys");
				}
				return false;
			}
		}

		#endregion
	}
}
