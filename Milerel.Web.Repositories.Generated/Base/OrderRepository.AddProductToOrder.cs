/*
 * Builds the view models for three order-entry popups and keeps their state in the user session.
 * Keys are formed from the base session key plus a view-model GUID, and the cached order business
 * objects sit under such a key with "_APIObj" appended. GetSubscriptionIssues turns one order
 * line's subscription issue dates into a pickable list. SaveOrderLineItemModel writes a line
 * item's edits back onto the cached order, reprices it and stores the results again.
 * GetAddProductToOrder handles quick-add by product code, fills the lookup lists and runs a paged
 * product search. When the order objects are not in session yet, GetOrderEntryModel is called with
 * the caller's GUID before the session is read again, and every method ends by turning the
 * dash-separated vmPath into a dot-separated one.
 */
namespace Milerel.Web.Repositories.Generated.Base {
	using System;
	using System.Data;
	using System.Linq;
	using System.Linq.Expressions;
	using System.Collections.Generic;
	using System.Collections.ObjectModel;
	using Milerel.API.Core;
	using Milerel.Web.Controllers.Core;
	using Milerel.Web.Common;
	using Milerel.Web.Common.Models;
	using Milerel.Web.Models.Generated.Order;
	using Milerel.Web.Models.Core;
	using Milerel.Web.Repositories.Shared.Interfaces;
	using Milerel.API.Generated.OrderInfo;
	using Milerel.API.Generated.SubscriptionInfo;
	using Milerel.Web.Repositories.Generated.Interfaces;
	using Milerel.API.Base.OrderInfo;
	using Milerel.API.Generated.GlobalDataCacheInfo;
	using Utils = Milerel.Web.Common.Utils;

	
	/// <summary>
	/// Repository methods generated from Controller.Repository for Controller - OrderController
	/// </summary>
	public partial class OrderRepository : BaseControllerRepository, IOrderRepository {

		/// <summary>
		/// Gets the subscription issues.
		/// </summary>
		/// <returns>The subscription issues.</returns>
		/// <param name="vmPath">Vm path.</param>
		/// <param name="persistState">persistState</param>
		/// <param name="contextData">Context data.</param>
		public Milerel.Web.Models.Generated.Order.SubscriptionIssuesList GetSubscriptionIssues(string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.SubscriptionIssuesList contextData)
		{
			#region Local Variable
			// The key is scoped to this popup's own GUID, and the order objects are looked up at
			// this key with "_APIObj" appended.
			string SessionKey = base.SessionKey + "." + contextData.ViewModelGuid;
			Milerel.Web.Models.Generated.Order.OrderEntryModel OrderEntryModel = null;
			Milerel.API.Base.OrderInfo.OrderMasters _OrderMasters = null;
			Milerel.API.Base.OrderInfo.OrderMaster _OrderMaster = null;
			Milerel.Web.Models.Generated.Order.SubscriptionIssuesList _SubscriptionIssuesList = new Milerel.Web.Models.Generated.Order.SubscriptionIssuesList();
			#endregion Local Variable

			#region Read
			_OrderMasters = base.State.Session.Get<Milerel.API.Base.OrderInfo.OrderMasters>(SessionKey + "_APIObj");
			// When nothing is cached, the order entry model is built for the caller's GUID and
			// then the same "_APIObj" key is read a second time.
			if (_OrderMasters == null)
			{
				var viewNameSelected = "OrderEntryView";
				Milerel.Web.Models.Generated.Order.OrderEntryModel _OrderEntryModel = new Milerel.Web.Models.Generated.Order.OrderEntryModel();
				_OrderEntryModel.ViewModelGuid = contextData.CallerViewModelGuid;
				OrderEntryModel = GetOrderEntryModel(viewNameSelected, _OrderEntryModel);
				_OrderMasters = base.State.Session.Get<Milerel.API.Base.OrderInfo.OrderMasters>(SessionKey + "_APIObj");
			}
			#endregion Read

			#region Mapper

			// If the second read also finds nothing, the mapper is skipped and the returned list
			// has only VmPath and IsEndDate set.
			if (_OrderMasters != null)
			{
				// Only the first order in the collection is consulted.
				_OrderMaster = _OrderMasters[0] as Milerel.API.Base.OrderInfo.OrderMaster;
				// The order line is matched on OrderLineNumber against contextData.LineNumber;
				// with no match the list stays empty and none of the GUIDs or target names below
				// are copied.
				Milerel.API.Generated.OrderInfo.OrderDetail _OrderDetail = _OrderMaster.Details.Find(line => line.OrderLineNumber.Equals(contextData.LineNumber));
				if (_OrderDetail != null)
				{
					if (_OrderDetail.Product.SubscriptionProduct != null)
					{
						Milerel.API.Generated.SubscriptionInfo.SubscriptionIssues _Issues = _OrderDetail.Product.SubscriptionProduct.GetIssueStartAndEndDateList(false);
						// A null or empty issue collection leaves StartAndEndIssueList empty,
						// while the flags below are still set.
						if (_Issues != null && _Issues.Count > 0)
						{
							foreach (Milerel.API.Core.BusinessObject _Issue in _Issues)
							{
								Milerel.Web.Models.Generated.Order.SubscriptionIssue _SubscriptionIssue = new Milerel.Web.Models.Generated.Order.SubscriptionIssue();
								// Fills the new row from the issue business object; the two date
								// strings are then formatted from the IssueStartDate and
								// IssueEndDate values it received.
								Milerel.Web.UI.Action.CommonHelper.UpdateViewModel(_Issue, _SubscriptionIssue, true);
								_SubscriptionIssue.IssueStartDateStr = _SubscriptionIssue.IssueStartDate.GetDateAsFormattedString();
								_SubscriptionIssue.IssueEndDateStr = _SubscriptionIssue.IssueEndDate.GetDateAsFormattedString();
								_SubscriptionIssuesList.StartAndEndIssueList.Add(_SubscriptionIssue);
							}
						}
					}
					// True only when the line's product has a subscription product whose
					// FulfillmentTypeCode equals "ISSUE" exactly; a line without a subscription
					// product gives false.
					_SubscriptionIssuesList.IsIssueBased = _OrderDetail.Product.SubscriptionProduct != null && _OrderDetail.Product.SubscriptionProduct.FulfillmentTypeCode.Equals("ISSUE");
					// These caller values are echoed back unchanged so the response carries the
					// same GUIDs, target event and field names it was asked with.
					_SubscriptionIssuesList.IsEndDate = contextData.IsEndDate;
					_SubscriptionIssuesList.ViewModelGuid = contextData.ViewModelGuid;
					_SubscriptionIssuesList.CallerViewModelGuid = contextData.CallerViewModelGuid;
                    _SubscriptionIssuesList.TargetEventName = contextData.TargetEventName;
					_SubscriptionIssuesList.SourceGridColNames = contextData.SourceGridColNames;
					_SubscriptionIssuesList.TargetFieldNames = contextData.TargetFieldNames;
				}
			}
			#endregion Mapper

			#region Process and Return
			//Prepare return data
			_SubscriptionIssuesList.VmPath = vmPath.Replace("-", ".");
			// IsEndDate is assigned again here so it is also present when no order or no matching
			// line was found.
			_SubscriptionIssuesList.IsEndDate = contextData.IsEndDate;
			return _SubscriptionIssuesList;
			#endregion Process and Return
		}

        #region Save and Calculate methods for Line Item (used when this is invoked via BackToOrderEntry action and when the record was not already loaded to session when Order Entry main logic executed.)
        /// <summary>
        /// Reads the stored line item, applies its edits to the matching OrderDetail of the cached
        /// order, sets OrderCalculationsRequired and calls ValidateOrderAndCalculatePrice, then
        /// copies line and chooser details and optionally saves the line item.
        /// </summary>
        public Milerel.Web.Models.Generated.Order.LineItem SaveOrderLineItemModel(string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.LineItem contextData)
        {
            #region Local Variable
            string SessionKey = base.SessionKey + "." + contextData.ViewModelGuid;
            Milerel.Web.Models.Generated.Order.LineItem storeObj = null;
            #endregion Local Variable

            #region Read
            // The session copy is only read when persistState is true; otherwise the line always
            // comes from the order entry model.
            if (persistState)
            {
                storeObj = base.State.Session.Get<Milerel.Web.Models.Generated.Order.LineItem>(SessionKey);
            }
            if (storeObj == null)
            {
                var viewNameSelected = "OrderEntryView";
                Milerel.Web.Models.Generated.Order.OrderEntryModel _OrderEntryModel = new Milerel.Web.Models.Generated.Order.OrderEntryModel();
                _OrderEntryModel.ViewModelGuid = contextData.CallerViewModelGuid;
                // GetOrderEntryModel is called with a model carrying the caller's GUID, so the
                // lines searched belong to the calling order entry view.
                Milerel.Web.Models.Generated.Order.OrderEntryModel OrderEntryModel = GetOrderEntryModel(viewNameSelected, _OrderEntryModel);
                if (OrderEntryModel != null)
                {
                    // Any followed by First picks the first LineItem whose LineNumber equals the
                    // requested one, and gives null when none matches.
                    storeObj = OrderEntryModel.LineItems.Any(line => line.LineNumber.Equals(contextData.LineNumber)) ? OrderEntryModel.LineItems.First(l => l.LineNumber.Equals(contextData.LineNumber)) : null;
                }
                // The line taken from the order entry model is re-tagged with this popup's GUID
                // before being used and stored.
                storeObj.ViewModelGuid = contextData.ViewModelGuid;
            }
            storeObj.VmPath = vmPath.Replace("-", ".");

            // The order objects are read under the line item's CallerViewModelGuid, not under this
            // popup's key.
            string cachedBOKey = base.SessionKey + "." + storeObj.CallerViewModelGuid + "_APIObj";
            Milerel.API.Base.OrderInfo.OrderMasters _OrderMasters = base.State.Session.Get<Milerel.API.Base.OrderInfo.OrderMasters>(cachedBOKey);

            #endregion Read

            #region Mapper
            if (_OrderMasters != null)
            {
                Milerel.API.Base.OrderInfo.OrderMaster _OrderMaster = _OrderMasters[0] as Milerel.API.Base.OrderInfo.OrderMaster;
                // Finds the business-object line with the same number as the stored line item.
                Milerel.API.Generated.OrderInfo.OrderDetail _OrderDetail = _OrderMaster.Details.Find(line => line.OrderLineNumber.Equals(storeObj.LineNumber));
                // Takes the detail to update, the incoming edits and the stored line, in that
                // order.
                UpdateOrderDetailBO(_OrderDetail, contextData, storeObj); // copy data from LineItem to BO
                // The flag is set before ValidateOrderAndCalculatePrice is called, so the order is
                // recalculated after the line has been updated.
                _OrderMaster.OrderCalculationsRequired = true;
                _OrderMaster.ValidateOrderAndCalculatePrice();
                // The repriced orders are written under this popup's key plus "_APIObj", which is
                // a different key from cachedBOKey whenever the two GUIDs differ.
                base.State.Session.Set<Milerel.API.Base.OrderInfo.OrderMasters>(SessionKey + "_APIObj", _OrderMasters);
            }
            // These two steps run whether or not the order objects were found, and both take their
            // arguments by ref, so either call can replace contextData or storeObj.
            CopyLineDetailsFromContext(ref contextData, ref storeObj, vmPath);
            PopulateChooserDetails(ref contextData, ref storeObj, vmPath); // Need to populate child LineItem Chooser details.
            //Save to session
            if (persistState)
            {
                // The stored line item lands under this popup's GUID key and is found by the
                // session read at the top on the next call.
                base.State.Session.Set<Milerel.Web.Models.Generated.Order.LineItem>(SessionKey, storeObj);
            }
            #endregion Mapper

            #region Process and Return
            return storeObj;
            #endregion Process and Return
        }
        #endregion

        /// <summary>
		/// Gets the add product to order.
		/// </summary>
		/// <returns>The add product to order.</returns>
		/// <param name="vmPath">Vm path.</param>
		/// <param name="persistState">persistState</param>
		/// <param name="contextData">Context data.</param>
		public Milerel.Web.Models.Generated.Order.AddProductToOrder GetAddProductToOrder(string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.AddProductToOrder contextData)
		{
			#region Local Variable
			// The incoming GUID is used only to look up an existing model; a new model replaces
			// this key further down.
			string SessionKey = base.SessionKey + "." + contextData.ViewModelGuid;
			Milerel.Web.Models.Generated.Order.AddProductToOrder viewModel = null;

			#endregion Local Variable

			#region Read
			if (persistState)
			{
				// Reuses the popup's earlier state, so paging values such as MaxRecordsReturn
				// carry over between calls.
				viewModel = base.State.Session.Get<Milerel.Web.Models.Generated.Order.AddProductToOrder>(SessionKey);
			}
			if (viewModel == null)
			{
				viewModel = new Milerel.Web.Models.Generated.Order.AddProductToOrder();
				// A fresh model starts with a quick-add quantity of 1.
				viewModel.QuickAddQty = 1;
				// The key is rebuilt from the new model's ViewModelGuid, so the save at the end
				// writes under that GUID rather than the incoming one.
				SessionKey = base.SessionKey + "." + viewModel.ViewModelGuid;
				//Display Or Hide Quick Add Section base on application parameter 
				viewModel.ShowQuickAddSectionFlag = string.Equals(DRATATIXCachedApplicationParameter.GetCachedData(new Milerel.API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), contextData.ORGID, contextData.ORGUNITID, "USR", "NOVUS_APS_SHOW_QUICK_ADD_SECTION")?.ParameterValue, "Y", StringComparison.InvariantCultureIgnoreCase);
                // Each parameter counts as on only when its value is "Y" in any case; a missing
                // parameter yields null through ?. and compares as false.
                if (string.Equals(DRATATIXCachedApplicationParameter.GetCachedData(new Milerel.API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), contextData.ORGID, contextData.ORGUNITID, "USR", "USR_Y_DEFAULT_BRANCH_FROM_USER")?.ParameterValue, "Y", StringComparison.InvariantCultureIgnoreCase))
                    viewModel.Branch = Common.Utils.CurrentBranchId;
            }

			#endregion Read

			#region Mapper
			// Copies the posted values onto the model; everything after this reads either the
			// copied model or contextData directly.
			Milerel.Web.Models.Core.Utility.CopyValues<Milerel.Web.Models.Generated.Order.AddProductToOrder>(contextData, viewModel, false);
			viewModel.POSMessage = sharedRepository.GetPOSMessage(contextData.UserID, contextData.ORGID, contextData.ORGUNITID);
			Milerel.API.Generated.ProductInfo.Products _ProductData;
			bool IsSubproduct;
			// Quick-add runs only for a non-empty code when IsFromQuickAddButton is true; a null
			// flag counts as false.
			if (!string.IsNullOrEmpty(contextData.QuickAddProductCode) && contextData.IsFromQuickAddButton.GetValueOrDefault())
			{
				_ProductData = GetProductDetails(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, contextData.QuickAddProductCode, true, out IsSubproduct);
				if (_ProductData != null)
				{
					// The checks are ordered: a sub product wins, then no match, then several
					// matches, and only exactly one product is added to the cart.
					if (IsSubproduct)
						viewModel.IsSubProduct = IsSubproduct;
					else if (_ProductData.Count == 0)
						viewModel.IsNoProductsFound = true;
					else if (_ProductData.Count > 1)
						viewModel.IsMoreThanOneProductFound = true;
					else
					{
						// The cart is kept as parallel comma-separated strings: ids "11,12" and
						// quantities "1,3", plus product 15 with quantity 2, become "11,12,15" and
						// "1,3,2", and a count of 2 becomes 3.
						viewModel.AddedProductsInCartCount = contextData.AddedProductsInCartCount + 1;
						viewModel.QuickAddProductID = _ProductData[0].ProductId;
						viewModel.QuickAddQty = contextData.QuickAddQty;
						if (!string.IsNullOrEmpty(viewModel.CommaSepProductIdsInCart))
						{
							viewModel.CommaSepProductIdsInCart = viewModel.CommaSepProductIdsInCart + "," + viewModel.QuickAddProductID;
							viewModel.CommaSepProductQtysInCart = viewModel.CommaSepProductQtysInCart + "," + viewModel.QuickAddQty;
						}
						else
						{
							viewModel.CommaSepProductIdsInCart = viewModel.QuickAddProductID.ToString();
							viewModel.CommaSepProductQtysInCart = viewModel.QuickAddQty.ToString();
						}
					}

				}
				// Search results are cleared after any quick-add attempt, whether or not a product
				// was added.
				viewModel.ProductSearchResults.Clear();

			}

			Milerel.Web.Models.Core.LookUpTypeViewModelColl _Subsystem = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "ProductInfo.Products.Subsystem");
			if (_Subsystem != null && _Subsystem.Collection != null)
				viewModel.SubsystemList = _Subsystem.Collection;


			viewModel.SubsystemList = GetCodeList(new Dictionary<string, object> { { "Subsystem", "USR" }, { "Type", "USR_SUBSYSTEM" }, { "ACTIVE_FLAG", "Y" } });
			// Product classes load only once a subsystem is chosen, and subclasses only once a
			// class is chosen as well, giving a cascading filter.
			if (!string.IsNullOrEmpty(contextData.Subsystem))
			{
				Dictionary<string, object> AddProductToOrderDictionary = new Dictionary<string, object>();
				AddProductToOrderDictionary.Add("Subsystem", contextData.Subsystem);
				viewModel.ProductClassList = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "ProductInfo.Products.ProductClassCode", AddProductToOrderDictionary).Collection;
				if (!string.IsNullOrEmpty(contextData.ProductClass))
				{
					Dictionary<string, object> producSubclassParameters = new Dictionary<string, object>() { { "Subsystem", contextData.Subsystem }, { "Type", "PRODUCT_CLASS" }, { "Code", contextData.ProductClass } };
					// Subclasses come from the "AppSubcodeLookup" code list filtered by subsystem,
					// the PRODUCT_CLASS type and the chosen class, with Description mapped to
					// Desc.
					viewModel.ProductSubclassList = Milerel.API.Base.Lookups.LookupManager.GetCodeList(new Milerel.API.Core.BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId), Milerel.API.Core.LookupEnums.LookupType.CodeList, "AppSubcodeLookup", producSubclassParameters).CodeList.Select(items => new LookUpTypeViewModel() { Code = items.Code, Desc = items.Description }).ToList();
				}
			}
			// These lookup lists are rebuilt on every call rather than taken from the session
			// copy.
			viewModel.BranchList = GetDRATATIXCodeList(new Dictionary<string, object> { { "OrganizationId", Utils.CurrentOrgId }, { "OrganizationUnitId", Utils.CurrentOrgUnitId }, { "Subsystem", "USR" }, { "Type", "USR_BRANCH" } });
			viewModel.GenderList = GetCodeList(new Dictionary<string, object> { { "Subsystem", "CUS" }, { "Type", "GENDER" } });
			viewModel.SchoolGradeList = GetCodeList(new Dictionary<string, object> { { "Subsystem", "MTG" }, { "Type", "USR_SCHOOLGRADE" } });
			int _MaxRecordsReturn;
			DateTime now;
			BusinessContext bc;
			bool _isSubProduct;
			List<Milerel.API.Generated.DatabaseInfo.Functions.TableValued.DRATATIXSearchProductInfoOutput> _SearchResults;
			// The search runs only when results are requested, the call does not come from a
			// related product, and quick-add did not flag zero or several matches.
			if (!contextData.CalledFromRelatedProductFlag && contextData.LoadResults.GetValueOrDefault() && !viewModel.IsMoreThanOneProductFound && !viewModel.IsNoProductsFound)
			{
				viewModel.ProductSearchResults.Clear();
				// Paging grows the window by 20 per Load More; a model that has never searched
				// starts at 20.
				if (viewModel.LoadMore.GetValueOrDefault())
				{
					viewModel.MaxRecordsReturn = viewModel.MaxRecordsReturn + 20;
				}
				if (viewModel.MaxRecordsReturn == 0)
				{
					viewModel.MaxRecordsReturn = 20;
				}
				// One extra row is requested to detect whether more exist: a window of 20 asks for
				// 21, and after one Load More the window is 40 and 41 are asked for.
				_MaxRecordsReturn = viewModel.MaxRecordsReturn + 1;
				// The date starts as the server date and becomes the financial batch date when a
				// batch exists for this user, organization and unit; only the sub product and
				// package searches take it.
				now = Global.App.ServerDateTime.Date;
				bc = new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId);
				if (Global.FinancialBatches.Exists(new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId)))
				{
					now = Global.FinancialBatches[new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId)].BatchDate;
				}

				_isSubProduct = false;
				_SearchResults = null;
				// Three search modes exist: the standard search when neither flag is set, then the
				// sub product search, which is checked before the package search; both of those
				// mark the results as sub products.
				if (!viewModel.IsSearchForSubProduct.GetValueOrDefault() && !viewModel.IsSearchForPackageProduct.GetValueOrDefault())
				{
					// Standard Product Search
					int mostPopularCount = 0;
					string isReturningCurrentBranchOnTop = "N";
					string ispopularactiveproductsonhold = "N";
					int returnOnHoldProducts = 1;
					string sourceCode = null;
					// Unticked filter flags are passed as null rather than "N", and missing
					// program dates as default(DateTime); only this search is limited to
					// _MaxRecordsReturn.
					_SearchResults = Milerel.API.Community.OrderInfo.CommunityOrderCommon.HelperObject.SearchProductInfo(bc
																					   , Utils.CurrentOrgId
																					   , Utils.CurrentOrgUnitId
																					   , mostPopularCount
                                                                                       , viewModel.ParentProductCode
                                                                                       , viewModel.ProductCode
                                                                                       , viewModel.Subsystem
																					   , sourceCode
                                                                                       , viewModel.ProductClass
                                                                                       , viewModel.ProductType
                                                                                       , viewModel.OrderDate
                                                                                       , isReturningCurrentBranchOnTop
                                                                                       , ispopularactiveproductsonhold
																					   , _MaxRecordsReturn
																					   , returnOnHoldProducts
                                                                                       , viewModel.Branch
                                                                                       , viewModel.ProductName
                                                                                       , viewModel.ProductSubclass
																					   , viewModel.ChildCareFlag.GetValueOrDefault() ? "Y" : null
																					   , viewModel.MondayFlag.GetValueOrDefault() ? "Y" : null
																					   , viewModel.TuesdayFlag.GetValueOrDefault() ? "Y" : null
																					   , viewModel.WednesdayFlag.GetValueOrDefault() ? "Y" : null
																					   , viewModel.ThursdayFlag.GetValueOrDefault() ? "Y" : null
																					   , viewModel.FridayFlag.GetValueOrDefault() ? "Y" : null
																					   , viewModel.SaturdayFlag.GetValueOrDefault() ? "Y" : null
																					   , viewModel.SundayFlag.GetValueOrDefault() ? "Y" : null
																					   , viewModel.Gender
																					   , viewModel.SchoolGrade
																					   , viewModel.AgeYears
																					   , viewModel.AgeMonth
                                                                                       , viewModel.ProgramStartDate.GetValueOrDefault()
                                                                                       , viewModel.ProgramEndDate.GetValueOrDefault()
                                                                                       , viewModel.ShowAllOtherSessionFeesFlag.GetValueOrDefault() ? "Y" : null
                                                                                       , viewModel.ShowOnlyWithSpaceAvailableFlag.GetValueOrDefault() ? "Y" : null);
				}
				else if (viewModel.IsSearchForSubProduct.GetValueOrDefault())
				{
                    // Sub Product Search
                    _isSubProduct = true;
					// Searches the children of ParentProductCode, with a null ProductType sent as
					// an empty string.
					_SearchResults = Milerel.API.Community.OrderInfo.CommunityOrderCommon.HelperObject.SearchSubProductInfo(bc
																													  , Utils.CurrentOrgId
																													  , Utils.CurrentOrgUnitId
                                                                                                                      , viewModel.ParentProductCode
                                                                                                                      , viewModel.Subsystem
                                                                                                                      , now
                                                                                                                      , !string.IsNullOrEmpty(viewModel.ProductType) ? viewModel.ProductType : string.Empty
                                                                                                                      , viewModel.ProductCode
																													  , viewModel.ProductName
                                                                                                                      , viewModel.ProductClass);

                   
				}
				else if (viewModel.IsSearchForPackageProduct.GetValueOrDefault())
				{
                    _isSubProduct = true;
					// The package search is keyed by the selected ProductId instead of a parent
					// code.
					_SearchResults = Milerel.API.Community.OrderInfo.CommunityOrderCommon.HelperObject.SearchPackageProductInfo(bc
																													  , Utils.CurrentOrgId
																													  , Utils.CurrentOrgUnitId
                                                                                                                      , viewModel.ProductId
                                                                                                                      , now
                                                                                                                      , viewModel.ProductCode
                                                                                                                      , viewModel.ProductName);
				}

				if (_SearchResults != null && _SearchResults.Count > 0)
				{
					int i = 0;
					// OrderBy is stable, so rows sharing a ParentProductId keep their returned
					// order and repeated loads list results in the same sequence; i passes each
					// row's position.
					List<Milerel.API.Generated.DatabaseInfo.Functions.TableValued.DRATATIXSearchProductInfoOutput> sortedSearchResults = _SearchResults.OrderBy(sort => sort.ParentProductId).ToList();
					// sort results based on parent product Id. So that we will get same result set after ordering the same.
					foreach (var _SearchResult in sortedSearchResults)
					{
						{
							viewModel.ProductSearchResults.Add(FillProductSearchResultsBasedOnSubSystem(_SearchResult, i, _isSubProduct));
							i++;
						}
					}
				}

				// guaranting that the 20 records will display
				viewModel.HasMoreRecords = (_SearchResults.Count >= viewModel.MaxRecordsReturn + 1);
				// When the extra row came back (for example 21 rows for a window of 20),
				// HasMoreRecords is true and one row is removed, so at most the window size is
				// shown.
				if (viewModel.HasMoreRecords.GetValueOrDefault())
					viewModel.ProductSearchResults.RemoveAt(_SearchResults.Count - 1);
			}


			#endregion Mapper

			#region Process and Return
			//Prepare return data
			viewModel.VmPath = vmPath.Replace("-", ".");
			//Save to session
			if (persistState)
			{
				// For a newly created model this is the key rebuilt from its own GUID, which the
				// session read at the top of the next call will look up.
				base.State.Session.Set<Milerel.Web.Models.Generated.Order.AddProductToOrder>(SessionKey, viewModel);
			}
			return viewModel;
			#endregion Process and Return
		}
    }
}
