/*
 * Builds the view models for EFT and credit-card add or edit screens opened from an order line
 * payment schedule or from the Make Me Member workflow, plus the customer-info and auto-pay
 * sections of Make Me Member. Before handing off, the calling view model is stored in session
 * under SessionKey plus "." plus a guid, and the section getters read it back from there to
 * restore earlier selections. The two EFT edit builders look for a cached CustomerEftVM and its
 * API list under paired session keys. When the view model is not cached, they query
 * CustomerEftInfoList by id, merge in the posted values, reload the code lists and, when
 * persistState is true, write both back. Before delegating to sharedRepository, its State is set
 * to this.State so both repositories work against the same session.
 */
using System;
using System.Collections.Generic;
using System.Linq;


using Milerel.Web.Repositories.Generated;

using System.Web;

using Milerel.Common;



using Milerel.Web.Models.Generated.Order;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Common;
using Milerel.Web.Models.Core;
using Milerel.Web.Controllers.Core;
using Milerel.Web.UI.Action;
using Milerel.Web.Common.Models;
using System.Web.Mvc;
using Milerel.Web.Repositories.Generated.Base;
using Milerel.API.Base;
using Milerel.API.Core;
using Milerel.Web.Repositories.Community.Interfaces;
using Milerel.Web.Models.Community.Order;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.API.Base.OrderInfo;
using Milerel.Web.Models.Shared.CustomerCreditCard;
using Milerel.Web.Models.Shared.CustomerEft;
using Milerel.Web.Repositories.Shared;
using Milerel.API.Generated.CustomerInfo;
using Utils = Milerel.Web.Common.Utils;
namespace Milerel.Web.Repositories.Community
{
    public partial class OrderRepository : Milerel.Web.Repositories.Generated.OrderRepository, Milerel.Web.Repositories.Community.Interfaces.IOrderRepository
    {
        #region CustomerEft
        /// <summary>
        /// Method To Save OrderLinePayementSchedule From PaymentSplitView
        /// </summary>
        /// <param name="vmPath">Path of ViewModel</param>
        /// <param name="persistState">It is Set Into Session</param>
        /// <param name="contextData">ContextData</param>
        public CustomerEftVM SaveOrderLinePayementScheduleAndLoadViewEditEft(string vmPath, bool persistState, OrderLinePayementScheduleVM contextData)
        {
            //First Save Current OrderLinePayement Schedule
            OrderLinePayementScheduleVM _orderLinePayementSchedule = this.GetOrderLinePayementSchedule(vmPath, persistState, contextData);
            // The suffix is appended before the empty check at 129, so a null vmPath becomes
            // "-CustomerEFTAddOrEditView", which turns into ".CustomerEFTAddOrEditView" at 129;
            // "Order.X" becomes "Order.X.CustomerEFTAddOrEditView".
            vmPath += "-CustomerEFTAddOrEditView";

            #region Check In Session
            //Added to check in session first
            CustomerEftVM viewModel = null;
            CustomerEftInfoList apiObj = null;
            CustomerEftInfo businessObject = null;
            // The key uses the EFT view model's own guid, not the caller's; the "_APIObj" variant
            // holds the matching API list, and the two are read and written as a pair.
            string sessionKey = SessionKey + "." + contextData.ViewEditCustomerEftVM.ViewModelGuid;
            if (persistState)
            {
                // Session is consulted only when persistState is true; otherwise the view model is
                // always rebuilt from the database.
                viewModel = State.Session.Get<CustomerEftVM>(sessionKey);
                apiObj = State.Session.Get<CustomerEftInfoList>(sessionKey + "_APIObj");
                // An empty cached list leaves businessObject null, so only the posted values reach
                // the view model.
                if (apiObj != null && apiObj.Count > 0)
                {
                    businessObject = apiObj[0];
                }
            }

            #endregion
            // A cached view model skips the database read and keeps whatever apiObj was found in
            // session.
            if (viewModel == null)
            {
                #region ViewModel
                //Create View Model
                viewModel = new CustomerEftVM();
                // Reusing the posted guid makes the Set calls at 132 and 133 write back under the
                // same key that was just checked.
                viewModel.ViewModelGuid = contextData.ViewEditCustomerEftVM.ViewModelGuid;

                //Do not PopulateProperties as it contains navigational Property which need to build and pass in APIObj
                #endregion ViewModel

                #region API Object
                //Build APIObject                
                apiObj = (CustomerEftInfoList)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "CustomerEftInfoList");
                // Only the first row of the filtered result is used as the business object.
                apiObj.Filter.Add("CustomerEftInfoId", contextData.ViewEditCustomerEftVM.CustomerEftInfoId.ToString());
                apiObj.Fill();
                if (apiObj != null && apiObj.Count > 0)
                {
                    businessObject = apiObj[0];
                }
                #endregion API Object
            }
            //Update View Model With Current Entity
            CommonHelper.UpdateViewModel(businessObject, viewModel);

            // Runs after UpdateViewModel, so values posted in ViewEditCustomerEftVM are applied on
            // top of those taken from the stored record.
            Utility.CopyValues(contextData.ViewEditCustomerEftVM, viewModel);

            // Links the EFT view back to the payment schedule view that opened it; the customer
            // ids come from the schedule saved at the start of the method.
            viewModel.CallerViewModelGuid = contextData.ViewModelGuid;
            viewModel.MasterCustomerId = _orderLinePayementSchedule.MasterCustomerId;
            viewModel.SubCustomerId = _orderLinePayementSchedule.SubCustomerId;

            // Organization and unit filter passed to each of the three code-list lookups below.
            Dictionary<string, object> dict = new Dictionary<string, object>() { { "OrganizationId", contextData.ORGID }, { "OrganizationUnitId", contextData.ORGUNITID } };
            // A view model read back from session already holds the code lists filled below.
            viewModel.AcctTypeList.Clear();
            viewModel.PrenoteStatusList.Clear();
            viewModel.BankAcctStatusList.Clear();

            // Each lookup fills one dropdown; a null or empty collection leaves that list empty
            // instead of failing.
            var acctNameList = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.CustomerEftInfoList.AccountTypeCode", dict).Collection;
            if (acctNameList != null && acctNameList.Count > 0)
            {
                foreach (var item in acctNameList)
                {
                    viewModel.AcctTypeList.Add(new LookUpTypeViewModel { Code = item.Code, Desc = item.Desc });
                }
            }
            // Fills the prenote status dropdown from the PrenoteStatusCode code list.
            var bankAcctTypeList = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.CustomerEftInfoList.PrenoteStatusCode", dict).Collection;
            if (bankAcctTypeList != null && bankAcctTypeList.Count > 0)
            {
                foreach (var item in bankAcctTypeList)
                {
                    viewModel.PrenoteStatusList.Add(new LookUpTypeViewModel { Code = item.Code, Desc = item.Desc });
                }
            }
            var bankAcctStstusList = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.CustomerEftInfoList.BankAccountStatusCode", dict).Collection;
            if (bankAcctStstusList != null && bankAcctStstusList.Count > 0)
            {
                foreach (var item in bankAcctStstusList)
                {
                    viewModel.BankAcctStatusList.Add(new LookUpTypeViewModel { Code = item.Code, Desc = item.Desc });
                }
            }
            // Dashes mark path segments, so "Order.X-CustomerEFTAddOrEditView" becomes
            // "Order.X.CustomerEFTAddOrEditView".
            viewModel.VmPath = string.IsNullOrEmpty(vmPath) ? "CustomerEFTAddOrEditView" : vmPath.Replace("-", ".");
            // Storing both objects lets a later call with the same guid resume from session
            // instead of querying again.
            if (persistState)
            {
                State.Session.Set<CustomerEftVM>(sessionKey, viewModel);
                State.Session.Set<CustomerEftInfoList>(sessionKey + "_APIObj", apiObj);
            }
            return viewModel;
        }
        /// <summary>
        /// Method To Save OrderLineSchedule From View Fee Tab 
        /// </summary>
        public CustomerEftVM SaveOrderLinePayementScheduleAndLoadAddEft(string vmPath, bool persistState, OrderLinePayementScheduleVM contextData)
        {
            //Save OrderLinePayementSchedule
            OrderLinePayementScheduleVM _orderLinePayementSchedule = this.GetOrderLinePayementSchedule(vmPath, persistState, contextData);
            // Default caller path when none is given, used as the prefix for the shared add view.
            if (string.IsNullOrEmpty(vmPath))
                vmPath = "Order.OrderOrderLinePayementScheduleView";

            ((sharedRepository as Milerel.Web.Repositories.Shared.SharedRepository)).State = this.State;
            // Caller guid and customer ids come from the saved schedule; the shared repository's
            // State was set just before this so it uses this repository's session.
            contextData.AddCustomerEftVM.CallerViewModelGuid = contextData.ViewModelGuid;
            contextData.AddCustomerEftVM.MasterCustomerId = _orderLinePayementSchedule.MasterCustomerId;
            contextData.AddCustomerEftVM.SubCustomerId = _orderLinePayementSchedule.SubCustomerId;
            // Produces a path such as
            // "Order.OrderOrderLinePayementScheduleView-AddCustomerEftView" for the shared
            // repository to build the add view.
            return sharedRepository.GetAddCustomerEftVM(vmPath + "-AddCustomerEftView", persistState, contextData.AddCustomerEftVM);
        }
        #endregion CustomerEft

        #region Make Me Member
        /// <summary>
        /// Builds the customer section of Make Me Member: the branch and subsystem dropdowns, the
        /// customer's name and image, and any selections saved earlier.
        /// </summary>
        public MakeMeMemberCustomerInfoSectionViewModel GetMakeMeMemberCustomerInfoSectionViewModel(string vmPath,MakeMeMemberVM contextData)
        {
            MakeMeMemberCustomerInfoSectionViewModel CustomerInfo = new MakeMeMemberCustomerInfoSectionViewModel();
            CustomerInfo.VmPath = string.IsNullOrEmpty(vmPath) ? "MakeMeMemberCustomerInfoSection" : vmPath.Replace("-", ".");
            // Branch codes come from the USR subsystem code list of type USR_BRANCH for the
            // current organization and unit, sorted by description.
            CustomerInfo.BranchList = GetDRATATIXCodeList(new Dictionary<string, object> { { "OrganizationId", Utils.CurrentOrgId }, { "OrganizationUnitId", Utils.CurrentOrgUnitId }, { "Subsystem", "USR" }, { "Type", "USR_BRANCH" } }).OrderBy(a => a.Desc).ToList();
            CustomerInfo.SubsytemList = GetSubsytemListForMakeMeMember();
            // A new CRM360Repository is created on each call to look up the individual customer.
            CRM360Repository _CRM360Repository = new CRM360Repository();
            var individualCustomer = _CRM360Repository.getIndividualCustomer(contextData.MasterCustomerId.ToString(), contextData.SubCustomerId, contextData.UserID, contextData.ORGID, contextData.ORGUNITID);
            // When no individual customer is found, the name and image URL stay unset.
            if (individualCustomer != null)
            {
                CustomerInfo.CustomerName = individualCustomer.LabelName;
                CustomerInfo.ImageUrl = Utils.GetImageUrl(individualCustomer.ImageId, individualCustomer.RecordType);
            }
            // The shared MakeMeMemberVM is the one stored by the credit card and EFT load methods
            // below, so returning from those screens restores branch, product and subsystem.
            string sessionkey = SessionKey + "." + contextData.SharedViewModelGuid;
            MakeMeMemberVM shareMakeMemberVM = State.Session.Get<MakeMeMemberVM>(sessionkey);
            if (shareMakeMemberVM != null)
            {
                CustomerInfo.BranchCode = shareMakeMemberVM.CustomerSection.BranchCode;
                CustomerInfo.ProductId = shareMakeMemberVM.CustomerSection.ProductId;
                CustomerInfo.SubsytemCode = shareMakeMemberVM.CustomerSection.SubsytemCode;
            }
            return CustomerInfo;
        }

        /// <summary>
        /// Returns a new list with two fixed options, MBR for Membership and PCK for Package.
        /// </summary>
        public List<LookUpTypeViewModel> GetSubsytemListForMakeMeMember()
        {
            List<LookUpTypeViewModel> SubsytemList = new List<LookUpTypeViewModel>();
            SubsytemList.Add(new LookUpTypeViewModel() { Code = "MBR", Desc = "Membership" });
            SubsytemList.Add(new LookUpTypeViewModel() { Code = "PCK", Desc = "Package" });
            return SubsytemList;
        }


        public MakeMeMemberAutoPaySectionViewModel GetMakeMeMemberAutoPaySectionViewModel(string vmPath,MakeMeMemberVM contextData)
        {
            // A bill-to customer must be assigned first, because the pay method query at 204 and
            // the card and EFT screens use the bill-to ids.
            if (string.IsNullOrWhiteSpace(contextData.BillToMasterCustomerId))
            {
                this.MakeMeMemberAssignBillToCustomer(contextData);
            }

            MakeMeMemberAutoPaySectionViewModel model = new MakeMeMemberAutoPaySectionViewModel();
            model.VmPath = string.IsNullOrEmpty(vmPath) ? "MakeMeMemberAutoPaySection" : vmPath.Replace("-", ".");

            int count = 0;
            List<LookUpTypeViewModel> AutoPayList = new List<LookUpTypeViewModel>();
            // "NONE" is always the first option, ahead of any customer pay methods.
            AutoPayList.Add(new LookUpTypeViewModel() { Code = "NONE", Desc = "None" });

            BusinessContext myBusinessContext = new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId);
            List<GetPayMethodInfoOutput> _payMethodInfoOutput = OrderCommon.HelperObject.GetPayMethodForCustomer(myBusinessContext, contextData.BillToMasterCustomerId, contextData.BillToSubCustomerId, contextData.ORGID, contextData.ORGUNITID);
            foreach (GetPayMethodInfoOutput info in _payMethodInfoOutput)
            {
                // A pay method is offered when its DRATATIXAoReceipt flag is set or its auto-pay
                // code is "DD" in any case. For example, code "DD", type 12 and receipt "EFT" give
                // the option code "DD-12-EFT".
                if (info.DRATATIXAoReceipt || string.Equals(info.Autopaymethodcode, "DD", StringComparison.InvariantCultureIgnoreCase))
                {
                    AutoPayList.Add(new LookUpTypeViewModel() {	
                        Code = string.Format("{0}-{1}-{2}", info.Autopaymethodcode, info.Paymenttypeid, info.Recipttypecode),
                        Desc = info.Ccddinformation,
                        ExtraInfo = new  PayMethodExtraInfo()
                        {
                            Paymenttypeid = info.Paymenttypeid,
                            Recipttypecode = info.Recipttypecode,
                            Routingnumber = info.Routingnumber,
                            Bankname = info.Bankname,
                            Bankaccountnumber= info.Bankaccountnumber
                        } 
                    });
                }
            }
            // The model is new here, so AutoPay starts out as "NONE"; a session value at 260 can
            // replace it.
            if (string.IsNullOrWhiteSpace(model.AutoPay))
            {
                model.AutoPay = "NONE";
            }
            model.AutoPayList = AutoPayList;

            #region Fill MonthlyDraftDateList

            Milerel.API.Generated.CommunityInfo.DrataTixEftBankDraftSchedules collDraftDates = (Milerel.API.Generated.CommunityInfo.DrataTixEftBankDraftSchedules)Global.GetCollectionReadOnly(
                 new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
                 TIMSS.Enumerations.NamespaceEnum.CommunityInfo, "DrataTixEftBankDraftSchedules");

            // Only draft schedules whose cutoff date is today's server date or later are loaded.
            collDraftDates.Filter.Add("CmtCutOffDate", TIMSS.Enumerations.QueryOperatorEnum.GreaterThanOrEqual, TIMSS.Common.Functions.InvariantDateFormat(Global.ServerDateTime.Date));
            collDraftDates.Fill();

            API.Generated.GlobalDataCacheInfo.CachedApplicationOrganizationUnit _oauItem = API.Generated.GlobalDataCacheInfo.CachedApplicationOrganizationUnit.GetCachedData(myBusinessContext, myBusinessContext.OrgId, myBusinessContext.OrgUnitId);
            if (_oauItem != null)
            {
                // The decimal setting is truncated by the cast, so 3.7 gives 3 draft dates.
                count = (int)_oauItem.DRATATIXNumberDraftDates;
            }
            // Take returns the first count schedules in the order Fill produced; with count 2 and
            // five rows, two dates are offered.
            if (count > 0 && _oauItem.DRATATIXNumberDraftDates > decimal.Zero && collDraftDates != null && collDraftDates.Count > 0)
            {
                foreach (var item in collDraftDates.Take(count))
                {
                    var i = (Milerel.API.Generated.CommunityInfo.DrataTixEftBankDraftSchedule)item;
                    model.MonthlyDraftDateList.Add(new LookUpTypeViewModel()
                    {
                        Code = i.CmtDraftDate.ToString("MM/dd/yyyy"),
                        Desc = i.CmtDraftDate.ToString("MM/dd/yyyy")
                    });
                }
            }
            #endregion
            // Saved choices override the "NONE" default set at 225.
            string sessionkey = SessionKey + "." + contextData.SharedViewModelGuid;
            MakeMeMemberVM shareMakeMemberVM = State.Session.Get<MakeMeMemberVM>(sessionkey);
            if (shareMakeMemberVM != null)
            {
                model.AutoPay = shareMakeMemberVM.AutoPaySection.AutoPay;
                model.MonthlyDraftDate = shareMakeMemberVM.AutoPaySection.MonthlyDraftDate;
            }

            // A restored choice that is no longer among the options, such as "DD-12-EFT" after
            // that pay method disappears, is cleared to an empty string; a null restored value is
            // cleared the same way.
            if (!(model.AutoPayList.Where(x => x.Code == model.AutoPay).Any()))            
                model.AutoPay = string.Empty;
            return model;
        }

        /// <summary>
        /// Lists the dues products for a branch and subsystem as dropdown options sorted by short
        /// name, with the product type code carried in ExtraInfo.
        /// </summary>
        public LookUpTypeViewModelColl GetProductsByBranchList(string branchCode, string subsystem)
        {
            LookUpTypeViewModelColl coll = new LookUpTypeViewModelColl();
            // Guards against a wrapper whose Collection starts out null, so the Add calls below
            // have a list.
            if (coll.Collection == null)
                coll.Collection = new List<LookUpTypeViewModel>();

            BusinessContext boBusinessContext = new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId);
            List<DRATATIXGetMbrPckDuesProductsOutput> collMembershipProducts = DRATATIXGetMbrPckDuesProducts.GetData
                (boBusinessContext, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, branchCode, subsystem);


            // Sorting runs only for a non-empty result.
            if (collMembershipProducts != null && collMembershipProducts.Count > 0)
            {
                collMembershipProducts = collMembershipProducts.OrderBy(x => x.ShortName).ToList();
            }
            foreach (DRATATIXGetMbrPckDuesProductsOutput product in collMembershipProducts)
            {
                // The product id becomes the option code as text, and the type code is kept in
                // ExtraInfo for the client.
                coll.Collection.Add(new LookUpTypeViewModel()
                {
                    Code = product.ProductId.ToString(),
                    Desc = product.ShortName,
                    ExtraInfo = product.ProductTypeCode
                });
            }
            // A new wrapper is returned around the same list that was filled above.
            return new LookUpTypeViewModelColl
            {
                Collection = coll.Collection
            };
        }
        #endregion Make Me Member

        #region Make Me Member
        #region Credit Card
        /// <summary>
        /// Opens the add-credit-card screen from Make Me Member after saving the current workflow
        /// state.
        /// </summary>
        public CustomerCreditCardVM MakeMeMemberLoadAddCreditCardView(string vmPath, bool persistState, MakeMeMemberVM contextData)
        {
            // Default caller path, giving "Order.MakeMeMember-AddCustomerCreditCardView" at 318.
            if (string.IsNullOrEmpty(vmPath))
                vmPath = "Order.MakeMeMember";
            //Save current ViewModel data in Session
            string sessionKey = SessionKey + "." + contextData.SharedViewModelGuid;
            if (persistState)
            {
                // The whole MakeMeMemberVM is saved so the section getters can restore the user's
                // choices on return.
                State.Session.Set<MakeMeMemberVM>(sessionKey, contextData); 
            }

            (sharedRepository as Milerel.Web.Repositories.Shared.SharedRepository).State = this.State;
            contextData.CustomerCreditCardVM.CallerViewModelGuid = contextData.ViewModelGuid;
            // The card is attached to the bill-to customer, not the member customer.
            contextData.CustomerCreditCardVM.MasterCustomerId = contextData.BillToMasterCustomerId;
            contextData.CustomerCreditCardVM.SubCustomerId = contextData.BillToSubCustomerId;
            // Of the two credit card methods, only this one sets IsMBRworkflow on the card view
            // model.
            contextData.CustomerCreditCardVM.IsMBRworkflow = true;
            return sharedRepository.GetAddOrEditCustomerCreditCardVM(vmPath + "-AddCustomerCreditCardView", persistState, contextData.CustomerCreditCardVM);
        }

        /// <summary>
        /// Method To Save MakeMeMember Data And Load CreditCardAddOrEditView
        /// </summary>
        public CustomerCreditCardVM SaveMakeMeMemberAndLoadEditCreditCard(string vmPath, bool persistState, MakeMeMemberVM contextData)
        {
            // Unlike the add method, there is no default path here; a null vmPath yields
            // "-AddCustomerCreditCardView".
            vmPath += "-AddCustomerCreditCardView";
            (sharedRepository as Milerel.Web.Repositories.Shared.SharedRepository).State = this.State;

            //Save current order data in Session
            string sessionKey = SessionKey + "." + contextData.SharedViewModelGuid;
            if (persistState)
            {
                State.Session.Set<MakeMeMemberVM>(sessionKey, contextData);
            }
            contextData.CustomerCreditCardVM.MasterCustomerId = contextData.BillToMasterCustomerId;
            contextData.CustomerCreditCardVM.SubCustomerId = contextData.BillToSubCustomerId;
            contextData.CustomerCreditCardVM.CallerViewModelGuid = contextData.ViewModelGuid;
            return sharedRepository.GetAddOrEditCustomerCreditCardVM(vmPath, persistState, contextData.CustomerCreditCardVM);
        }
        #endregion Credit Card

        #region EFT
        /// <summary>
        /// Method To Save MakeMeMember Data And Load AddCustomerEftView
        /// </summary>
        public CustomerEftVM MakeMeMemberLoadAddEft(string vmPath, bool persistState, MakeMeMemberVM contextData)
        {
            // Default caller path, giving "Order.MakeMeMember-AddCustomerEftView" at 361.
            if (string.IsNullOrEmpty(vmPath))
                vmPath = "Order.MakeMeMember";
            //Save current ViewModel data in Session
            string sessionKey = SessionKey + "." + contextData.SharedViewModelGuid;
            if (persistState)
            {
                // Saves the workflow so the auto-pay and customer sections can restore it after
                // the EFT screen.
                State.Session.Set<MakeMeMemberVM>(sessionKey, contextData);
            }

            (sharedRepository as Milerel.Web.Repositories.Shared.SharedRepository).State = this.State;
            contextData.CustomerEftVM.CallerViewModelGuid = contextData.ViewModelGuid;
            // The EFT account is created for the bill-to customer.
            contextData.CustomerEftVM.MasterCustomerId = contextData.BillToMasterCustomerId;
            contextData.CustomerEftVM.SubCustomerId = contextData.BillToSubCustomerId;
            return sharedRepository.GetAddCustomerEftVM(vmPath + "-AddCustomerEftView", persistState, contextData.CustomerEftVM);
        }




        /// <summary>
        /// Method To Save MakeMeMember Data And Load CustomerEFTAddOrEditView
        /// </summary>
        /// <param name="vmPath">Path of ViewModel</param>
        /// <param name="persistState">It is Set Into Session</param>
        /// <param name="contextData">ContextData</param>
        public CustomerEftVM SaveMakeMeMemberAndLoadEditEftView(string vmPath, bool persistState, MakeMeMemberVM contextData)
        {
            // Same suffix handling as the payment schedule variant; a null vmPath yields
            // ".CustomerEFTAddOrEditView" at 461.
            vmPath += "-CustomerEFTAddOrEditView";

            //Save current order data in Session
            string sessionKey = SessionKey + "." + contextData.SharedViewModelGuid;
            if (persistState)
            {
                // The Make Me Member state is stored before the EFT view model is looked up, under
                // a different key.
                State.Session.Set<MakeMeMemberVM>(sessionKey, contextData);
            }

            #region Check In Session
            //Added to check in session first
            CustomerEftVM viewModel = null;
            CustomerEftInfoList apiObj = null;
            CustomerEftInfo businessObject = null;
            // Separate key from sessionKey, built from the EFT view model's guid, so the workflow
            // and the EFT edit state do not overwrite each other.
            string sessionKeySplit = SessionKey + "." + contextData.CustomerEftVM.ViewModelGuid;
            if (persistState)
            {
                viewModel = State.Session.Get<CustomerEftVM>(sessionKeySplit);
                apiObj = State.Session.Get<CustomerEftInfoList>(sessionKeySplit + "_APIObj");
                if (apiObj != null && apiObj.Count > 0)
                {
                    businessObject = apiObj[0];
                }
            }

            #endregion
            // Without a cached view model, a new one is created and the EFT record is loaded by
            // the posted id.
            if (viewModel == null)
            {
                #region ViewModel
                //Create View Model
                viewModel = new CustomerEftVM();
                // The posted guid is kept so the writes at 464 and 465 use the key checked at 392.
                viewModel.ViewModelGuid = contextData.CustomerEftVM.ViewModelGuid;

                //Do not PopulateProperties as it contains navigational Property which need to build and pass in APIObj
                #endregion ViewModel

                #region API Object
                //Build APIObject                
                apiObj = (CustomerEftInfoList)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "CustomerEftInfoList");
                apiObj.Filter.Add("CustomerEftInfoId", contextData.CustomerEftVM.CustomerEftInfoId.ToString());
                apiObj.Fill();
                if (apiObj != null && apiObj.Count > 0)
                {
                    businessObject = apiObj[0];
                }
                #endregion API Object
            }
            //Update View Model With Current Entity
            CommonHelper.UpdateViewModel(businessObject, viewModel);

            // Posted EFT values are applied after the stored record's values.
            Utility.CopyValues(contextData.CustomerEftVM, viewModel);

            viewModel.CallerViewModelGuid = contextData.ViewModelGuid;
            // Customer ids come from the bill-to customer, matching the add path at 359.
            viewModel.MasterCustomerId = contextData.BillToMasterCustomerId;
            viewModel.SubCustomerId = contextData.BillToSubCustomerId;
                        
            Dictionary<string, object> dict = new Dictionary<string, object>() { { "OrganizationId", contextData.ORGID }, { "OrganizationUnitId", contextData.ORGUNITID } };
            // A view model read back from session already holds the code lists filled below.
            viewModel.AcctTypeList.Clear();
            // Cleared so that reloading does not add a second copy of each option to a view model
            // taken from session.
            viewModel.PrenoteStatusList.Clear();
            viewModel.BankAcctStatusList.Clear();

            var acctNameList = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.CustomerEftInfoList.AccountTypeCode", dict).Collection;
            if (acctNameList != null && acctNameList.Count > 0)
            {
                foreach (var item in acctNameList)
                {
                    viewModel.AcctTypeList.Add(new LookUpTypeViewModel { Code = item.Code, Desc = item.Desc });
                }
            }
            var bankAcctTypeList = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.CustomerEftInfoList.PrenoteStatusCode", dict).Collection;
            if (bankAcctTypeList != null && bankAcctTypeList.Count > 0)
            {
                foreach (var item in bankAcctTypeList)
                {
                    viewModel.PrenoteStatusList.Add(new LookUpTypeViewModel { Code = item.Code, Desc = item.Desc });
                }
            }
            var bankAcctStstusList = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.CustomerEftInfoList.BankAccountStatusCode", dict).Collection;
            if (bankAcctStstusList != null && bankAcctStstusList.Count > 0)
            {
                foreach (var item in bankAcctStstusList)
                {
                    viewModel.BankAcctStatusList.Add(new LookUpTypeViewModel { Code = item.Code, Desc = item.Desc });
                }
            }
            // Dashes become dots, e.g. "Order.MakeMeMember-CustomerEFTAddOrEditView" becomes
            // "Order.MakeMeMember.CustomerEFTAddOrEditView".
            viewModel.VmPath = string.IsNullOrEmpty(vmPath) ? "CustomerEFTAddOrEditView" : vmPath.Replace("-", ".");
            if (persistState)
            {
                // The view model and its API list are written as a pair under sessionKeySplit so
                // the next call can resume from them.
                State.Session.Set<CustomerEftVM>(sessionKeySplit, viewModel);
                State.Session.Set<CustomerEftInfoList>(sessionKeySplit + "_APIObj", apiObj);
            }
            return viewModel;
        }

        #endregion EFT
        #endregion
    }
}
