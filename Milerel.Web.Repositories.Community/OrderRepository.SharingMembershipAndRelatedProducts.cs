/*
 * Works with order data kept in web session state for the membership, related-product, group-view
 * and payment views of an order. Several methods share one session entry: the OrderMasters
 * collection stored under SessionKey + "." + shared view-model guid + "_APIObj".
 * SaveAutoPayAndDraftInformation updates that entry, the sharing-membership list reads its
 * associates, and the delete method removes associates from it; when the entry is absent, each of
 * them falls back to the database. The add-to-order methods first merge posted values into an
 * AddProductToOrder session object keyed by the caller guid, then build their view model. The
 * payment methods store the posted view first, point the shared repository's State at this one's,
 * and hand off to it.
 */
using Milerel.API.Core;
using Milerel.API.Generated.CommunityInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated;
using Milerel.Web.Common;
using Milerel.Web.Models.Community.Order;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.Order;
using Milerel.Web.Models.Shared.CustomerCreditCard;
using Milerel.Web.Repositories.Community.Interfaces;
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Text;
using TIMSS.Common;
using Milerel.API.Core.Validation;
using TIMSS.Enumerations;
using Milerel.DataAccess;
using TIMSS.Interfaces;

namespace Milerel.Web.Repositories.Community
{
	public partial class OrderRepository : Milerel.Web.Repositories.Generated.OrderRepository, Milerel.Web.Repositories.Community.Interfaces.IOrderRepository
	{		
        public void SaveAutoPayAndDraftInformation( 
            string OrderNumber 
            ,string AutoPayMethodCode 
            ,long DDCCProfileId 
            ,string ReceiptTypeCode 
            ,DateTime draftDate
            , string sharedViewModelGuid)
        {
        	// Stays true only when the order came from session; it decides below whether changes
        	// are written back to session or saved.
        	bool createdObject = true;
            OrderMasters oOrders = base.State.Session.Get<Milerel.API.Generated.OrderInfo.OrderMasters>(base.SessionKey + "." + sharedViewModelGuid + "_APIObj");
            if (oOrders == null)
			{
	            createdObject = false;
				// On a session miss, builds a collection for the logged-in user's organisation and
				// fills it filtered on OrderNumber. An unknown number leaves Count at zero, and
				// the method then does nothing.
				oOrders = (OrderMasters)Global.GetCollection(new Milerel.API.Core.BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId), NamespaceEnum.OrderInfo, "OrderMasters");            
				oOrders.Filter.Add("OrderNumber", OrderNumber); 
				oOrders.Fill(); 
			}
            if (oOrders != null &&oOrders.Count > 0)
            {
                int lineNo = 1;
                foreach (OrderDetail oDetails in oOrders[0].Details.Expand())
                {
                    if (!oDetails.ProductTypeCode.StringsEqual("P") && oDetails.Product.ProductClassCode.StringsEqual("DUES"))
                    {
                        lineNo = oDetails.OrderLineNumber;
                        break;
                    }
                }
                // Auto-pay data is attached only when a method code is given and the profile id is
                // positive. A blank code or a zero id skips it, but the draft-date handling below
                // still runs.
                if (!System.String.IsNullOrWhiteSpace(AutoPayMethodCode) && DDCCProfileId > 0)
                {
                    oOrders[0].AddDDCCInfo(
                        AutoPayMethodCode
                        , DDCCProfileId
                        , ReceiptTypeCode
                        , new int[]{lineNo});
                }
               
                // Looked up again by number because lineNo may be the default 1 and that line may
                // not exist. A null here skips every line update but still reaches the save step.
                var oOrderLine = oOrders[0].Details.Find(delegate (OrderDetail od) { return od.OrderLineNumber == lineNo; });
                if (oOrderLine != null)
                {
                    // The same issue key is asserted with false here, before any draft-date check.
                    // It is asserted with true plus a message only in the non-monthly branch
                    // below.
                    oOrderLine.ValidationIssues.Assert(false, 
                        new IssueBase("SELL_MEMBERSHIP_VALIDATION_ISSUE",
                            oOrderLine,
                            oOrderLine.OrderLineNumber.ToString(),
                            null
                            )
                    );
                    // Read from the line after the optional AddDDCCInfo call, so the flag follows
                    // whatever auto-pay code the line now holds. DD or CC sets it; anything else,
                    // including empty, clears it.
                    oOrderLine.RenewToCCFlag = oOrderLine.AutoPayMethodCode.StringsEqual("DD")
	                                      || oOrderLine.AutoPayMethodCode.StringsEqual("CC");
                    // DateTime.MinValue means no draft date was chosen; only a real date is
                    // applied.
                    if(draftDate > DateTime.MinValue)
                      {
						// Monthly memberships take the draft date as their cycle end date and mark
						// the order for recalculation. Other rate codes keep their dates and get a
						// message built from the rate code description.
						if(oOrderLine.IsMonthlyMembership())
                              {
				                  oOrderLine.SetCycleEndDate(draftDate);
				                  oOrders[0].OrderCalculationsRequired = true;
                              }
						else
                              {
                                  oOrderLine.ValidationIssues.Assert(true, 
                                    new IssueBase("SELL_MEMBERSHIP_VALIDATION_ISSUE",
                                        oOrderLine,
                                        oOrderLine.OrderLineNumber.ToString(),
                                        (oOrderLine.GetCodeDetail("RateCode").Description + " rate code of the membership product is not defined for Draft Dates Validation. Selected Draft Date will not be set.")
                                    )
                                );
                              }
                      }
                }
                // An order taken from session stays in session for later steps. An order loaded
                // from the database is saved at once, because it was never put in session.
                if(createdObject)
                    base.State.Session.Set<Milerel.API.Generated.OrderInfo.OrderMasters>(base.SessionKey + "." + sharedViewModelGuid + "_APIObj", oOrders);
                else
                    oOrders.Save();
            }
        }

        /// <summary>
        /// Builds the list of people sharing a membership on an order line. When the shared order
        /// is in session, the list comes from the dues line's MembershipAssociates and an
        /// availability message is set. Otherwise it comes from a SQL table function keyed by order
        /// number and line number. A cached list view model is reused only when no shared order is
        /// in session, since that order may have been edited.
        /// </summary>
        public CustomerSharingMembershipListVM GetMakeMeMemberMakeMeMemberCustomerSharingMembershipSection(
            string vmpath
            , CustomerSharingMembershipListVM contextData)
        {
            StringBuilder SQLQuery = new StringBuilder();
            DataSet ds = null;
            DataRow[] rows = null;

            //Get Session 
            CustomerSharingMembershipListVM oCustomerSharingMembershipListVM = null;
            var sessionKey = base.SessionKey + "." + contextData.ViewModelGuid;
            oCustomerSharingMembershipListVM = base.State.Session.Get<CustomerSharingMembershipListVM>(sessionKey);

            // An empty path gets the default view name; otherwise dashes become dots, e.g.
            // "Order-Sharing" becomes "Order.Sharing".
            vmpath = string.IsNullOrEmpty(vmpath) ? "MakeMeMemberCustomerSharingMembershipSectionView" : vmpath.Replace("-", ".");
            contextData.VmPath = vmpath;

            // Only the shared order entry is checked here. When present, the list comes from
            // in-memory associates, which include removals not yet saved.
            var orderData = base.State.Session.Get<Milerel.API.Generated.OrderInfo.OrderMasters>(base.SessionKey + "." + contextData.SharedViewModelGuid + "_APIObj");

            // Rebuilds when nothing is cached or when an in-session order exists. The else branch
            // reuses cached items only for orders that are read from the database.
            if (oCustomerSharingMembershipListVM == null || orderData != null)
            {
                contextData.CustomerSharingMembershipListItems = new List<CustomerSharingMembershipVM>();

                if (orderData != null)
                {
                    var oOrderMaster = orderData[0];
                    var oOrderDetail = GetDuesMBROrderLine(oOrderMaster);
                    // Each associate maps to one list item. The order date comes from the master,
                    // so every item shows the same date.
                    contextData.CustomerSharingMembershipListItems = oOrderDetail.MembershipAssociates.Cast<OrderMembershipAssociate>().Select(oRow => new
                            {
                                oRow
                                , oCustomerSharingMembership = oRow
                            }).Select(a => new CustomerSharingMembershipVM
                            {
                                MasterCustomerId = a.oCustomerSharingMembership.MasterCustomerId
                                ,
                                SubCustomerId = a.oCustomerSharingMembership.SubCustomerId
                                ,
                                CustomerName = a.oCustomerSharingMembership.AssociateName
                                ,
                                Relationship = a.oCustomerSharingMembership.Relationship
                                ,
                                Age = a.oCustomerSharingMembership.Age
                                ,
                                FacilityAccessId = a.oCustomerSharingMembership.FacilityCardNo
                                ,
                                OrderDateString = oOrderMaster.OrderDate.ToShortDateString()
                            }).ToList();
                    // Remaining slots are the product's membership number minus the associates
                    // minus one more. Example: a number of 4 with 2 associates gives "1 out of 4
                    // remaining".
                    contextData.MembershipAvailableMsg = string.Format("{0} out of {1} remaining",
                        oOrderDetail.Product.MembershipProduct.DrataTixMembershipNumber -
                        (contextData.CustomerSharingMembershipListItems.Count + 1),
                        oOrderDetail.Product.MembershipProduct.DrataTixMembershipNumber);
                }else{
					SQLQuery.Append("SELECT * FROM DBO.[USR_UDF_GET_CUSTOMER_SHARING_MEMBERSHIP] ('");
					SQLQuery.Append((contextData.OrderNumber ?? string.Empty).Replace("'", "''"));
		            SQLQuery.Append("',");
					SQLQuery.Append(contextData.OrderLineNumber);
					SQLQuery.Append(") --COUNT");
	
					RequestSet rs = new RequestSet();
					SimpleRequest sr = new SimpleRequest("CSM", SQLQuery.ToString());
					rs.Add(sr);
					var oBusinessContext = new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId);
					// A null DataSet or one with no tables leaves the list empty.
					ds = Global.GetDataSet(oBusinessContext, rs as IRequestSet);
	
					if (ds != null && ds.Tables.Count > 0)
					{
						rows = ds.Tables[0].Select();
	                    if (rows != null &&rows.Count() > 0)
	                    {
	                        // DBNull columns become empty strings through ToString, and a DBNull
	                        // SubCustomerId becomes 0.
	                        contextData.CustomerSharingMembershipListItems = ds.Tables[0].Rows.Cast<System.Data.DataRow>().Select(oRow => new
	                        {
	                            oRow
	                            ,
	                            oCustomerSharingMembership = oRow
	                        }).Select(a => new CustomerSharingMembershipVM
	                        {
	                            MasterCustomerId = a.oCustomerSharingMembership["MasterCustomerId"]?.ToString()
	                            ,
	                            SubCustomerId = a.oCustomerSharingMembership["SubCustomerId"] == System.DBNull.Value ? 0 : System.Convert.ToInt16(a.oCustomerSharingMembership["SubCustomerId"])
	                            ,
	                            CustomerName = a.oCustomerSharingMembership["CustomerName"]?.ToString()
	                            ,
	                            Relationship = a.oCustomerSharingMembership["Relationship"]?.ToString()
	                            ,
	                            Age = a.oCustomerSharingMembership["Age"]?.ToString()
	                            ,
	                            FacilityAccessId = a.oCustomerSharingMembership["FacilityAccessId"]?.ToString()
	                            ,
	                            OrderDateString = System.Convert.ToDateTime(a.oCustomerSharingMembership["OrderDate"]).ToShortDateString()
	                        }).ToList();
	                    }
					}
				}
				// Caches the built view model under its own guid, so a later call with no session
				// order can reuse its items.
				base.State.Session.Set<CustomerSharingMembershipListVM>(sessionKey, contextData);
            }
            else
            {
                contextData.CustomerSharingMembershipListItems = oCustomerSharingMembershipListVM.CustomerSharingMembershipListItems;
            }
            return contextData;
        }

        /// <summary>
        /// Removes one sharing associate, identified by SingleMasterCustomerIdToEdit and
        /// SingleSubCustomerIdToEdit. With the shared order in session, the associate is dropped
        /// from the in-memory line and the order is put back; the database is untouched until that
        /// order is saved. The cached list needs no clearing in that case, because the list builder
        /// rebuilds whenever the order is in session. Otherwise the associate is deleted from the
        /// database directly.
        /// </summary>
        public CustomerSharingMembershipListVM MakeMeMemberCustomerSharedMembershipDelete(string vmpath, 
            CustomerSharingMembershipListVM contextData)
        {
            //Get Session 
            var CustomerSharingMembershipListVMSessionKey = base.SessionKey + "." + contextData.ViewModelGuid;
            var oOrderMasters = State.Session.Get<OrderMasters>(base.SessionKey + "." + contextData.SharedViewModelGuid + "_APIObj");

            if(oOrderMasters != null)
            {
                OrderMaster oOrderMaster = oOrderMasters[0];
                // The line is chosen by contextData.OrderLineNumber, not by the dues-line search
                // used elsewhere.
                OrderDetail oOrderLine = oOrderMaster.Details.Cast<OrderDetail>().Where(od => od.OrderLineNumber == contextData.OrderLineNumber)
                                                                    .FirstOrDefault();
                OrderMembershipAssociate oMembershipAssociate = oOrderLine.MembershipAssociates.Find(oAssociate => oAssociate.MasterCustomerId == contextData.SingleMasterCustomerIdToEdit
                                                                                                                    && oAssociate.SubCustomerId == contextData.SingleSubCustomerIdToEdit);
                // When no associate matches, the line is unchanged, but the order is still written
                // back to session.
                if (oMembershipAssociate != null)
                {
                    oOrderLine.MembershipAssociates.Remove(oMembershipAssociate);
                }
                State.Session.Set<OrderMasters>(SessionKey + "." + contextData.SharedViewModelGuid + "_APIObj", oOrderMasters);
            }else
            {
                // Read-only collection created for the context's user and organisation, which
                // works on stored rows rather than the cached order.
                var oOrderMembershipAssociates = (OrderMembershipAssociates)Global.GetCollectionReadOnly(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), NamespaceEnum.OrderInfo, "OrderMembershipAssociates");
                if (oOrderMembershipAssociates != null)
                {
                    oOrderMembershipAssociates.Fill(contextData.OrderNumber, contextData.OrderLineNumber, contextData.SingleMasterCustomerIdToEdit, contextData.SingleSubCustomerIdToEdit);

                    // The fill is keyed on order, line and both customer ids. Deletion runs only
                    // when exactly one row matches, so zero or several matches change nothing.
                    if (oOrderMembershipAssociates.Count == 1)
                    {
                        oOrderMembershipAssociates.RemoveAll();

                        // The cached list view model is dropped only after a successful save,
                        // which sends the next list request back to the database.
                        if (oOrderMembershipAssociates.Save())
                        {
                            State.Session.Remove(CustomerSharingMembershipListVMSessionKey);
                        }
                    }
                }
                
            }
            return contextData;
        }

        /// <summary>
        /// Merges posted add-to-order values into the caller's AddProductToOrder session object,
        /// creating one with QuickAddQty 1 when absent. It then returns the products related to
        /// contextData.ProductId. The cart fields are echoed into the result, so
        /// UpdateRelatedProductInAddtoOrder can write them back to the same session object.
        /// </summary>
        public RelatedProductsVM SaveAddtoProductAndGetRelatedProducts(string vmPath
           , AddProductToOrder contextData)
        {
            string sessionKey = SessionKey + "." + contextData.CallerViewModelGuid;
            AddProductToOrder oAddProductToOrder = null;

            oAddProductToOrder = State.Session.Get<AddProductToOrder>(sessionKey);
            if (oAddProductToOrder == null)
            {
                oAddProductToOrder = new AddProductToOrder();
                oAddProductToOrder.QuickAddQty = 1;
            }
            // Posted values are copied onto the session object before it is stored, so later calls
            // for the same caller see them.
            Milerel.Web.Models.Core.Utility.CopyValues<AddProductToOrder>(contextData, oAddProductToOrder, false);
            State.Session.Set<AddProductToOrder>(sessionKey, oAddProductToOrder);

            RelatedProductsVM oViewModel = new RelatedProductsVM();
            oViewModel.RelatedProducts = new List<RelatedProductInfoVM>();
            oViewModel.CallerViewModelGuid = contextData.CallerViewModelGuid;
            oViewModel.ProductName = contextData.RelatedProductName;
            oViewModel.CommaSepParentProductIdsInCart = contextData.CommaSepParentProductIdsInCart;
            oViewModel.CommaSepProductIdsInCart = contextData.CommaSepProductIdsInCart;
            oViewModel.CommaSepProductQtysInCart = contextData.CommaSepProductQtysInCart;
            oViewModel.AddedProductsInCartCount = contextData.AddedProductsInCartCount;

            // Read-only collection filtered by ProductId. Each relation row becomes one
            // related-product entry, in fill order; no rows gives an empty list.
            var oDRATATIXProductRelations = (DRATATIXProductRelations)Global.GetCollectionReadOnly(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), NamespaceEnum.CommunityInfo, "DRATATIXProductRelations");
            oDRATATIXProductRelations.Filter.Add("ProductId", contextData.ProductId.ToString());
            oDRATATIXProductRelations.Fill();
            foreach (DRATATIXProductRelation oDRATATIXProductRelation in oDRATATIXProductRelations)
            {
                oViewModel.RelatedProducts.Add(new RelatedProductInfoVM
                {
                    ProductCode = oDRATATIXProductRelation.ProductCode,
                    ProductDescription = oDRATATIXProductRelation.ShortName,
                    Branch = oDRATATIXProductRelation.DRATATIXBranch,
                    ProductText = oDRATATIXProductRelation.Text,
                    RelatedProductId = oDRATATIXProductRelation.RelatedProductId
                });
            }
            return oViewModel;
        }

        /// <summary>
        /// Writes the four cart fields from the related-products view back onto the caller's
        /// session object. That object must already exist under the caller guid, as stored by
        /// SaveAddtoProductAndGetRelatedProducts or GetViewGroupModel.
        /// </summary>
        public void UpdateRelatedProductInAddtoOrder(string vmPath, RelatedProductsVM contextData)
        {
            string sessionKey = SessionKey + "." + contextData.CallerViewModelGuid;
            AddProductToOrder oAddProductToOrder = State.Session.Get<AddProductToOrder>(sessionKey);
            oAddProductToOrder.CommaSepParentProductIdsInCart = contextData.CommaSepParentProductIdsInCart;
            oAddProductToOrder.CommaSepProductIdsInCart = contextData.CommaSepProductIdsInCart;
            oAddProductToOrder.CommaSepProductQtysInCart = contextData.CommaSepProductQtysInCart;
            oAddProductToOrder.AddedProductsInCartCount = contextData.AddedProductsInCartCount;
            State.Session.Set<AddProductToOrder>(sessionKey, oAddProductToOrder);
        }

        /// <summary>
        /// Stores the posted split-bill co-payor view first, then builds the EFT add or edit view
        /// for the co-payor. With persistState, a cached view model and its API collection are
        /// reused; otherwise, or when nothing is cached, the EFT record is loaded by
        /// CustomerEftInfoId. Record values are applied before the posted values, so posted fields
        /// win, and the customer ids are always the co-payor's.
        /// </summary>
        public Milerel.Web.Models.Shared.CustomerEft.CustomerEftVM SplitBillAddEditCoPayorAndLoadViewEditEft(string vmPath
             , bool persistState
             , SplitBillCoPayorVM contextData)
        {
            SaveSplitBillInSession(contextData);
            // The view suffix is appended before the dash-to-dot conversion below, e.g.
            // "Order-SplitBill" ends as "Order.SplitBill.CustomerEFTAddOrEditView".
            vmPath += "-CustomerEFTAddOrEditView";
            Milerel.Web.Models.Shared.CustomerEft.CustomerEftVM oViewModel = null;
            CustomerEftInfoList oDataModel = null;
            CustomerEftInfo oDataItem = null;
            string sessionKey = SessionKey + "." + contextData.CustomerEftVM.ViewModelGuid;
            if (persistState)
            {
                // With persistState, both the view model and its record collection are read from
                // session under the view's key; a cached view model skips the database.
                oViewModel = State.Session.Get<Milerel.Web.Models.Shared.CustomerEft.CustomerEftVM>(sessionKey);
                oDataModel = State.Session.Get<CustomerEftInfoList>(sessionKey + "_APIObj");

                if(oDataModel != null && oDataModel.Count > 0)
                {
                    oDataItem = oDataModel[0];
                }
            }
            if (oViewModel == null)
            {
                oViewModel = new Milerel.Web.Models.Shared.CustomerEft.CustomerEftVM();
                oViewModel.ViewModelGuid = contextData.CustomerEftVM.ViewModelGuid;

                oDataModel = (CustomerEftInfoList)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), NamespaceEnum.CustomerInfo, "CustomerEftInfoList");
                oDataModel.Filter.Add("CustomerEftInfoId", contextData.CustomerEftVM.CustomerEftInfoId.ToString());
                oDataModel.Fill();
                if (oDataModel != null && oDataModel.Count > 0)
                {
                    oDataItem = oDataModel[0];
                }
            }
            Milerel.Web.UI.Action.CommonHelper.UpdateViewModel(oDataItem, oViewModel, true);
            
            Milerel.Web.Models.Core.Utility.CopyValues<Milerel.Web.Models.Shared.CustomerEft.CustomerEftVM>(contextData.CustomerEftVM, oViewModel, false);
            oViewModel.CallerViewModelGuid = contextData.ViewModelGuid;
            oViewModel.MasterCustomerId = contextData.CoPayorMCID;
            oViewModel.SubCustomerId = contextData.CoPayorSCID;
        
                       
            Dictionary<string, object> contextValues = new Dictionary<string, object>();
            // Organisation context passed to each code-list lookup below.
            contextValues.Add("OrganizationId", contextData.ORGID);
            contextValues.Add("OrganizationUnitId", contextData.ORGUNITID);
            
            // A view model read back from session already holds the code lists filled below.
            oViewModel.AcctTypeList.Clear();
            oViewModel.PrenoteStatusList.Clear();
            oViewModel.BankAcctStatusList.Clear();
            // Each list is refilled item by item from its code list. A null or empty result leaves
            // that list empty after the clears above.
            List<LookUpTypeViewModel> oCommonLookupList = base.GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID,  "CustomerInfo.CustomerEftInfoList.AccountTypeCode", contextValues).Collection;
            if (oCommonLookupList != null)
            {
                if(oCommonLookupList.Count > 0)
                {
                    foreach (LookUpTypeViewModel oItem in oCommonLookupList)
                    {
                        oViewModel.AcctTypeList.Add(new LookUpTypeViewModel { Code = oItem.Code, Desc = oItem.Desc });
                    }
                }
            }
            oCommonLookupList = base.GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.CustomerEftInfoList.PrenoteStatusCode", contextValues).Collection;
            if (oCommonLookupList != null)
            {
                if(oCommonLookupList.Count > 0)
                {
                    foreach (LookUpTypeViewModel oItem in oCommonLookupList)
                    {
                        oViewModel.PrenoteStatusList.Add(new LookUpTypeViewModel { Code = oItem.Code, Desc = oItem.Desc });
                    }
                }
            }
            oCommonLookupList = base.GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.CustomerEftInfoList.BankAccountStatusCode", contextValues).Collection;
            if (oCommonLookupList != null)
            {
                if(oCommonLookupList.Count > 0)
                {
                    foreach (LookUpTypeViewModel oItem in oCommonLookupList)
                    {
                        oViewModel.BankAcctStatusList.Add(new LookUpTypeViewModel { Code = oItem.Code, Desc = oItem.Desc });
                    }
                }
            }

            oViewModel.VmPath = string.IsNullOrEmpty(vmPath) ? "CustomerEFTAddOrEditView" : vmPath.Replace("-", ".");
            // Only with persistState are the view model and the collection cached, both under the
            // same key, with the _APIObj suffix added for the collection.
            if (persistState)
            {
                State.Session.Set<Milerel.Web.Models.Shared.CustomerEft.CustomerEftVM>(sessionKey, oViewModel);
                State.Session.Set<CustomerEftInfoList>(sessionKey + "_APIObj", oDataModel);
            }
            return oViewModel;
        }
        
        /// <summary>
        /// Like SaveAddtoProductAndGetRelatedProducts, first merges posted values into the caller's
        /// AddProductToOrder session object. It then returns the product's code, parent and short
        /// name, plus one registrant entry per CmtViewYCampStudents row for that ProductId. The
        /// caller guid is carried through for the view.
        /// </summary>
        public ViewGroupVM GetViewGroupModel(string vmPath, AddProductToOrder contextData)
        {
            string sessionKey = SessionKey + "." + contextData.CallerViewModelGuid;
            AddProductToOrder oAddProductToOrder = null;

            oAddProductToOrder = State.Session.Get<AddProductToOrder>(sessionKey);
            if (oAddProductToOrder == null)
            {
                oAddProductToOrder = new AddProductToOrder();
                oAddProductToOrder.QuickAddQty = 1;
            }
            Milerel.Web.Models.Core.Utility.CopyValues<AddProductToOrder>(contextData, oAddProductToOrder, false);
            State.Session.Set<AddProductToOrder>(sessionKey, oAddProductToOrder);

            ViewGroupVM oViewModel = new ViewGroupVM();
            oViewModel.GroupRegistrants= new List<ViewGroupRegistrantListViewModel>();

            // The product lookup is filtered on ProductId, and the product fields are taken from
            // the first row only.
            var oProducts = (Products)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), NamespaceEnum.ProductInfo, "Products");
            oProducts.Filter.Add("ProductId", contextData.ProductId.ToString());
            oProducts.Fill();
            if (oProducts != null)
            {
                oViewModel.ProductCode = oProducts[0].ProductCode;
                oViewModel.ParentProduct = oProducts[0].ParentProduct;
                oViewModel.Description = oProducts[0].ShortName;
            }

            // Registrants are the CmtViewYCampStudents rows filtered by the same ProductId, one
            // entry each; no rows gives an empty list.
            var oCmtViewYCampStudents = (CmtViewYCampStudents)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), NamespaceEnum.CommunityInfo, "CmtViewYCampStudents");
            oCmtViewYCampStudents.Filter.Add("ProductId", contextData.ProductId.ToString());
            oCmtViewYCampStudents.Fill();
            if (oCmtViewYCampStudents != null)
            {
                foreach (CmtViewYCampStudent oStudent in oCmtViewYCampStudents)
                {
                    // Age is cast to decimal for the registrant view; the other fields are copied
                    // as they are.
                    oViewModel.GroupRegistrants.Add(new ViewGroupRegistrantListViewModel 
                                                    { 
                                                        Age = (decimal)oStudent.Age,
                                                        Gender = oStudent.Gender,
                                                        GroupName = oStudent.CmtGroupName,
                                                        RegistrantMasterCustomerId = oStudent.CmtMasterCustomerId,
                                                        RegistrantSubCustomerId = oStudent.CmtSubCustomerId,
                                                        RegistrantName = oStudent.Name,
                                                        BuddyRequest = oStudent.CmtBuddyRequest,
                                                        Coach = oStudent.CmtCoach,
                                                        Grade = oStudent.CmtGrade,
                                                        LineStatusCode = oStudent.LineStatusCode
                                                    });
                }
            }
            oViewModel.CallerViewModelGuid = contextData.CallerViewModelGuid;

            return oViewModel;
        }

        /// <summary>
        /// Obtains the payment schedule view through the base GetOrderLinePayementSchedule, then
        /// opens the add credit card view for the schedule's customer. The schedule's guid is
        /// passed as the caller.
        /// </summary>
        public CustomerCreditCardVM SaveOrderLinePayementScheduleAndLoadAddCreditCard(string vmPath, bool persistState, OrderLinePayementScheduleVM contextData)
        {
			var oOrderLinePayementSchedule = GetOrderLinePayementSchedule(vmPath, persistState, contextData);
            (sharedRepository as Milerel.Web.Repositories.Shared.SharedRepository).State = this.State;
            // The customer ids come from the schedule view, not from the posted card view.
            contextData.CustomerCreditCardVM.MasterCustomerId = oOrderLinePayementSchedule.MasterCustomerId;
            contextData.CustomerCreditCardVM.SubCustomerId = oOrderLinePayementSchedule.SubCustomerId;          
            contextData.CustomerCreditCardVM.CallerViewModelGuid = oOrderLinePayementSchedule.ViewModelGuid;

            return sharedRepository.GetAddOrEditCustomerCreditCardVM(vmPath + "-AddCustomerCreditCardView", persistState, contextData.CustomerCreditCardVM);
        }

        #region "Private Helper Methods"

        /// <summary>
        /// Merges posted co-payor values into the session copy under the view's own guid and stores
        /// it back. UpdateSplitBillCoPayor later reads these values, including those entered before
        /// a card or EFT view was opened.
        /// </summary>
        private void SaveSplitBillInSession(SplitBillCoPayorVM contextData)
        {
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            SplitBillCoPayorVM oViewModel = State.Session.Get<SplitBillCoPayorVM>(sessionKey);
            Milerel.Web.Models.Core.Utility.CopyValues<SplitBillCoPayorVM>(contextData, oViewModel, false);
            State.Session.Set<SplitBillCoPayorVM>(sessionKey, oViewModel);
        }
        #endregion
    }
}
