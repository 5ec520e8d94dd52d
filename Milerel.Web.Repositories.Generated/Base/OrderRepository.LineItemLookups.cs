/*
 * Builds the view models behind order line item editing. It creates the line item object that
 * matches the order detail's subsystem, fills its dropdown lists and defaults from code-list
 * lookups, preselects the saved autopay option and decides whether the price can be edited.
 * GetLineItemInstanceBasedOnSubsystem creates the typed item and sets AllowUpdatePrice through
 * IsAllowUpdatePrice. PopulateCodeListProps fills that item's lists and uses PopulateAutoPayList,
 * whose entries carry ExtraInfo that it matches against the detail. The UpdateChooserVMs overloads
 * share GetXMLGenericLookUpViewModel to attach a generic lookup control model to several model
 * types, while the public methods serve address listing, product lookup by code and removing a
 * line from the order held in session state.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI.WebControls;
using Milerel.API.Base.Lookups;
using Milerel.API.Base.OrderInfo;
using Milerel.API.Base.ProductInfo;
using Milerel.API.Community;
using Milerel.API.Core;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ProductInfo;
using Milerel.Logging;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.Order;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.CustomerAddress;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared.Interfaces;
using TIMSS.Common;
using TIMSS.Enumerations;
using Utility = Milerel.Web.Models.Core.Utility;
using OrderDetail = Milerel.API.Generated.OrderInfo.OrderDetail;
using Utils = Milerel.Web.Common.Utils;
using static Milerel.API.Core.LookupEnums;
using OrderMaster = Milerel.API.Generated.OrderInfo.OrderMaster;

namespace Milerel.Web.Repositories.Generated.Base
{
    public partial class OrderRepository : BaseControllerRepository, IOrderRepository
    {
        #region Private Member(s)
        #endregion

        #region Populate Dropdown(s)

        /// <summary>
        /// This Function will be called to get the PropertyValue lists of OrderEntry Lint Item based on Propertyname lists
        /// </summary>
        /// <param name="result">LineItem</param>
        private void PopulateCodeListProps(string userId, string orgId, string orgUnitId, LineItem result, bool setDefaults, OrderDetail detail)
        {

            // A single parameter dictionary is reused for every lookup below. Each section clears
            // it first so that keys from the previous lookup, such as ProductId, are not sent with
            // the next one.
            Dictionary<string, object> dicParams = new Dictionary<string, object>();

            // For Rate Structure
            dicParams.Add("ProductId", result.ProductId);
            dicParams.Add("OrderDate", result.OrderDate);

            // Rate structures are looked up for the product as of the order date. Every lookup in
            // this method follows the same pattern. When the list is null or empty nothing
            // changes. Otherwise the default code is copied onto the item only when setDefaults is
            // true and the default is non-empty, and every entry is appended to the target list,
            // which is not cleared first.
            ICodeItemList rateStructs = LookupManager.GetCodeList(new BusinessContext(userId, orgId, orgUnitId), LookupType.CodeList, "OrderInfo.OrderDetails.RateStructure", dicParams);
            if (rateStructs != null && rateStructs.CodeList.Count > 0)
            {
                if (!string.IsNullOrEmpty(rateStructs.DefaultCode) && setDefaults)
                    result.RateStructure = rateStructs.DefaultCode;

                foreach (ICodeItemEntry i in rateStructs.CodeList)
                {
                    result.RateStructureList.Add(new LookUpTypeViewModel() { Code = i.Code, Desc = i.Description });
                }
            }

            // For Line Status
            dicParams.Clear();
            // Line status codes, like the fulfillment status codes further down, depend only on
            // the product subsystem, so that single key is the only parameter sent.
            dicParams.Add("Subsystem", result.ProductSubsystem);

            ICodeItemList lineStatus = LookupManager.GetCodeList(new BusinessContext(userId, orgId, orgUnitId), LookupType.CodeList, "OrderInfo.OrderDetails.LineStatusCode", dicParams);
            if (lineStatus != null && lineStatus.CodeList.Count > 0)
            {
                if (!string.IsNullOrEmpty(lineStatus.DefaultCode) && setDefaults)
                    result.LineStatus = lineStatus.DefaultCode;

                foreach (ICodeItemEntry i in lineStatus.CodeList)
                {
                    result.LineStatusList.Add(new LookUpTypeViewModel() { Code = i.Code, Desc = i.Description });
                }
            }

            // For Rate Code
            dicParams.Clear();
            // Rate codes are keyed on the rate structure stored on the order detail, not on
            // result.RateStructure. A default rate structure applied just above therefore does not
            // change which rate codes are listed.
            dicParams.Add("RateStructure", detail.RateStructure);
            dicParams.Add("OrderDate", result.OrderDate);
            dicParams.Add("ProductId", result.ProductId);

            ICodeItemList rateCodes = LookupManager.GetCodeList(new BusinessContext(userId, orgId, orgUnitId), LookupType.CodeList, "OrderInfo.OrderDetails.RateCode", dicParams);
            if (rateCodes != null && rateCodes.CodeList.Count > 0)
            {
                if (!string.IsNullOrEmpty(rateCodes.DefaultCode) && setDefaults)
                    result.RateCode = rateCodes.DefaultCode;

                foreach (ICodeItemEntry i in rateCodes.CodeList)
                {
                    result.RateCodeList.Add(new LookUpTypeViewModel() { Code = i.Code, Desc = i.Description });
                }
            }

            // For FullFillment Status code
            dicParams.Clear();
            dicParams.Add("Subsystem", result.ProductSubsystem);

            // Same pattern as above, filling FulFillStatus and its list from the subsystem's
            // fulfillment codes.
            ICodeItemList fulfillStatus = LookupManager.GetCodeList(new BusinessContext(userId, orgId, orgUnitId), LookupType.CodeList, "OrderInfo.OrderDetails.FulfillStatusCode", dicParams);
            if (fulfillStatus != null && fulfillStatus.CodeList.Count > 0)
            {
                if (!string.IsNullOrEmpty(fulfillStatus.DefaultCode) && setDefaults)
                    result.FulFillStatus = fulfillStatus.DefaultCode;

                foreach (ICodeItemEntry i in fulfillStatus.CodeList)
                {
                    result.FulFillStatusList.Add(new LookUpTypeViewModel() { Code = i.Code, Desc = i.Description });
                }
            }

            // For Auto Pay
            result.AutoPayList = PopulateAutoPayList(detail.OrderMaster.BillMasterCustomerId, detail.OrderMaster.BillSubCustomerId, orgId, orgUnitId);

            // The saved autopay choice is matched back to an entry from PopulateAutoPayList by
            // comparing the ExtraInfo fields stored there. For method code DD, the bank account
            // number, bank name and routing number must all equal the detail's EFT info. For CC,
            // the payment type id must equal the credit card profile id and the receipt type codes
            // must match. The comparison is case-sensitive. If no entry matches, or the method
            // code is anything else, AutoPay is left as it was.
            if (String.Equals(detail.AutoPayMethodCode, "DD") && detail.EftInfo != null)
            {
                LookUpTypeViewModel item = result.AutoPayList
                    .Where(x => x.ExtraInfo is PayMethodExtraInfo && ((PayMethodExtraInfo)x.ExtraInfo).Bankaccountnumber == detail.EftInfo.BankAccountNumber
                        && ((PayMethodExtraInfo)x.ExtraInfo).Bankname == detail.EftInfo.BankName
                        && ((PayMethodExtraInfo)x.ExtraInfo).Routingnumber == detail.EftInfo.RoutingNumber).FirstOrDefault();

                if (item != null)
                    result.AutoPay = item.Code;
            }
            else if (String.Equals(detail.AutoPayMethodCode, "CC") && detail.CreditCardInfo != null)
            {
                LookUpTypeViewModel item = result.AutoPayList
                    .Where(x => x.ExtraInfo is PayMethodExtraInfo && ((PayMethodExtraInfo)x.ExtraInfo).Paymenttypeid == detail.CreditCardInfo.CustomerCreditCardProfileId
                        && ((PayMethodExtraInfo)x.ExtraInfo).Recipttypecode == detail.CreditCardInfo.ReceiptTypeCode).FirstOrDefault();
                if (item != null)
                    result.AutoPay = item.Code;
            }

            // Line Status Reason
            result.LineStatusReasonList = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "OrderInfo.OrderDetails.LineStatusReasonCode").Collection;

            // Short Pay Proc Code description
            result.ShortPayProcCodeDescription = detail.RateCodeItem != null ? detail.RateCodeItem.GetCodeDetail("ShortPayProcCode").Description : string.Empty;

            // Extra lists are filled only for INV, MISC and MTG items, and only when result really
            // is the matching subtype. Otherwise the as-cast yields null and the block is skipped.
            // Any other subsystem gets nothing more here.
            switch (result.ProductSubsystem)
            {
                case "INV":
                    INVOrderEntryLineItem invOrderLineItem = result as INVOrderEntryLineItem;
                    if (invOrderLineItem != null)
                    {
                        dicParams.Clear();
                        dicParams.Add("ProductId", result.ProductId);
                        dicParams.Add("OrganizationId", orgId);
                        dicParams.Add("OrganizationUnitId", orgUnitId);
                        // Warehouses are filtered by product and by the organization and unit
                        // passed in.
                        ICodeItemList warehouses = LookupManager.GetCodeList(new BusinessContext(userId, orgId, orgUnitId), LookupType.CodeList, "OrderInfo.OrderDetails.WarehouseId", dicParams);
                        if (warehouses != null && warehouses.CodeList.Count > 0)
                        {
                            if (!string.IsNullOrEmpty(warehouses.DefaultCode) && setDefaults)
                                invOrderLineItem.WarehouseId = warehouses.DefaultCode;

                            foreach (ICodeItemEntry i in warehouses.CodeList)
                            {
                                invOrderLineItem.WarehouseList.Add(new LookUpTypeViewModel() { Code = i.Code, Desc = i.Description });
                            }
                        }
                        // Ship and free-ship amounts become display strings formatted with the
                        // detail's currency code.
                        invOrderLineItem.ShipAmountStr = GetFormattedDecimalValue(invOrderLineItem.ShipAmount, detail.CurrencyCode, false);
                        invOrderLineItem.FreeShipAmountStr = GetFormattedDecimalValue(invOrderLineItem.FreeShipAmount, detail.CurrencyCode, false);
                    }
                    break;
                case "MISC":
                    MISCOrderEntryLineItem miscOrderLineItem = result as MISCOrderEntryLineItem;
                    if (miscOrderLineItem != null)
                    {
                        // The recurrence frequency lookup is sent no parameters, so the same list
                        // is offered for every MISC product.
                        ICodeItemList recurringFrequencyCode = LookupManager.GetCodeList(new BusinessContext(userId, orgId, orgUnitId), LookupType.CodeList, "OrderInfo.OrderDetails.RecurringCode");
                        if (recurringFrequencyCode != null && recurringFrequencyCode.CodeList.Count > 0)
                        {
                            if (!string.IsNullOrEmpty(recurringFrequencyCode.DefaultCode) && setDefaults)
                                miscOrderLineItem.RecurrenceFrequencyCode = recurringFrequencyCode.DefaultCode;

                            foreach (ICodeItemEntry i in recurringFrequencyCode.CodeList)
                            {
                                miscOrderLineItem.RecurrenceFrequencyList.Add(new LookUpTypeViewModel() { Code = i.Code, Desc = i.Description });
                            }
                        }
                    }
                    break;
                case "MTG":
                    MTGOrderEntryLineItem mtgOrderLineItem = result as MTGOrderEntryLineItem;
                    // Grade codes, like the line status reasons above, are fetched with the
                    // logged-in user and current organization from Utils rather than with the
                    // userId, orgId and orgUnitId parameters. The assignment replaces the list
                    // instead of appending to it.
                    if (mtgOrderLineItem != null)
                    {
                        // Get Grade Code list
                        mtgOrderLineItem.GradeCodeList = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "OrderInfo.OrderDetails.GradeCode").Collection;
                    }
                    break;
            }
        }

        /// <summary>
        /// Decides whether the line's price may be edited directly. The product must allow direct
        /// price updates and the line must have no invoice number. If so, status A or P qualifies
        /// for every subsystem, W qualifies only for MTG and B only for INV. For example, an
        /// uninvoiced INV line with status B returns true, while a SUB line with status B returns
        /// false.
        /// </summary>
        private bool IsAllowUpdatePrice(OrderDetail detail)
        {
            bool allowUpdatePrice = false;
            if (detail.Product.DirectPriceUpdateFlag && detail.InvoiceNumber.Length == 0)
            {
                if (Utilities.StringInArr(detail.LineStatusCode, new string[] { "A", "P" })
                    || (detail.Subsystem == "MTG" && detail.LineStatusCode == "W")
                    || (detail.Subsystem == "INV" && detail.LineStatusCode == "B"))
                {
                    allowUpdatePrice = true;
                }
            }
            return allowUpdatePrice;
        }

        /// <summary>
        /// This function will populate the Payment options in the Pay Method which will be used to Autopay the Order, the Customer, Sub Customer Id and OrgId, OrgUnit Id are required
        /// </summary>
        /// <param name="mcid">Master CustomerId</param>
        /// <param name="sid">Sub Customer Id</param>
        /// <param name="orgId">Org Id</param>
        /// <param name="orgUnitId">Org Unit Id</param>
        /// <returns>
        /// Returns PayMethodInfo Collection for all available Payment Options
        /// </returns>
        public List<LookUpTypeViewModel> PopulateAutoPayList(string mcid, int sid, string orgId, string orgUnitId)
        {
            // The returned list always starts with a NONE entry. It is therefore never empty, and
            // a line can be set to no autopay even when the customer has no stored payment
            // methods.
            List<LookUpTypeViewModel> payMethodList = new List<LookUpTypeViewModel>();

            // Add a dummy record for NONE Autopayment method
            payMethodList.Add(new LookUpTypeViewModel() { Code = "NONE", Desc = "None" });

            // For Pay Method
            BusinessContext context = new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId);

            // Stored payment methods are read for the given customer and sub customer within orgId
            // and orgUnitId. The business context itself is built from the logged-in user and
            // current organization.
            List<GetPayMethodInfoOutput> _PayMethodInfos = OrderCommon.HelperObject.GetPayMethodForCustomer(context, mcid, sid, orgId, orgUnitId);
            foreach (GetPayMethodInfoOutput payMethod in _PayMethodInfos)
            {
                // Each entry's Code joins method code, payment type id and receipt type code with
                // hyphens, so method X with payment type 12 and receipt type R gives X-12-R.
                // ExtraInfo keeps the payment and bank fields that PopulateCodeListProps compares
                // against the order detail to preselect the saved method.
                payMethodList.Add(new LookUpTypeViewModel()
                {
                    Code = String.Format("{0}-{1}-{2}", payMethod.Autopaymethodcode, payMethod.Paymenttypeid, payMethod.Recipttypecode),
                    Desc = payMethod.Ccddinformation,
                    ExtraInfo = new PayMethodExtraInfo()
                    {
                        Paymenttypeid = payMethod.Paymenttypeid,
                        Recipttypecode = payMethod.Recipttypecode,
                        Routingnumber = payMethod.Routingnumber,
                        Bankname = payMethod.Bankname,
                        Bankaccountnumber = payMethod.Bankaccountnumber,
                        CMTYEFTBeginDate = payMethod.BeginDate,
                        CMTYEFTEndDate = payMethod.EndDate
                    }
                });
            }

            return payMethodList;
        }

        #endregion

        /// <summary>
        /// Creates the line item subtype that matches the given subsystem and sets its VmPath,
        /// auto-renew fields and price-edit permission. VmPath is the subtype's view name, prefixed
        /// with parentVMPath and a dot when a parent is given: an empty parent gives
        /// INVLineItemView, while a parent of Order gives Order.INVLineItemView. Unknown subsystem
        /// codes fall into the default branch and get a MISC item, so lineItem is never null when
        /// AllowUpdatePrice is set at the end.
        /// </summary>
        private LineItem GetLineItemInstanceBasedOnSubsystem(string subSystem, string parentVMPath, OrderDetail detail)
        {
            LineItem lineItem = null;
            switch (subSystem)
            {
                case "INV":
                    lineItem = new INVOrderEntryLineItem()
                    {
                        VmPath = string.IsNullOrEmpty(parentVMPath) ? "INVLineItemView" :
                                     parentVMPath + ".INVLineItemView",
                    }; break;
                // SUB and MBR items take AutoRenew from RenewToCCFlag. MISC items, including those
                // from the default branch, take it from RenewalCreatedFlag. INV and MTG items do
                // not set AutoRenew at all.
                case "SUB":
                    {
                        SUBOrderEntryLineItem subOrderEntryLineItem = new SUBOrderEntryLineItem()
                        {
                            VmPath = string.IsNullOrEmpty(parentVMPath) ? "SUBLineItemView" :
                                     parentVMPath + ".SUBLineItemView",
                            AutoRenew = detail.RenewToCCFlag
                        };

                        //Set auto renew visibility
                        if (detail.Product.RenewableFlag)
                        {
                            // The auto-renew control is made visible only for renewable products;
                            // otherwise IsAutoRenewVisible keeps its initial value.
                            subOrderEntryLineItem.IsAutoRenewVisible = true;
                        }

                        // When a transfer either way is possible, the label offers the other
                        // edition. A product flagged as digital gets Transfer to Print, and one
                        // flagged only as print gets Transfer to Digital. The digital flag is
                        // tested first, so a product with both flags shows Transfer to Print. With
                        // neither flag, the label stays unset.
                        if (detail.CanTransferSubscriptionToDigital || detail.CanTransferSubscriptionToPrint)
                        {
                            //Retrieve the subscription subscription flags applicable to the particular product, either digital or print
                            if (detail.Product.SubscriptionProduct.DigitalEditionFlag)
                                subOrderEntryLineItem.TransferToPrintOrDigital = "Transfer to Print";
                            else if (detail.Product.SubscriptionProduct.PrintEditionFlag)
                                subOrderEntryLineItem.TransferToPrintOrDigital = "Transfer to Digital";
                        }
                        lineItem = subOrderEntryLineItem;
                    }
                    break;
                case "MISC":
                    {
                        MISCOrderEntryLineItem miscOrderEntryLineItem = new MISCOrderEntryLineItem()
                        {
                            VmPath = string.IsNullOrEmpty(parentVMPath) ? "MISCLineItemView" :
                                     parentVMPath + ".MISCLineItemView",
                            AutoRenew = detail.RenewalCreatedFlag
                        };

                        // Set auto renew visibility
                        if (detail.Product.RenewableFlag)
                        {
                            miscOrderEntryLineItem.IsAutoRenewVisible = true;
                        }

                        lineItem = miscOrderEntryLineItem;
                    }
                    break;
                case "MTG":
                    lineItem = new MTGOrderEntryLineItem()
                    {
                        VmPath = string.IsNullOrEmpty(parentVMPath) ? "MTGLineItemView" :
                                     parentVMPath + ".MTGLineItemView",
                    }; break;
                case "MBR":
                    {
                        MBROrderEntryLineItem mbrLineItem = new MBROrderEntryLineItem()
                        {
                            VmPath = string.IsNullOrEmpty(parentVMPath) ? "MBRLineItemView" :
                                     parentVMPath + ".MBRLineItemView",
                            AutoRenew = detail.RenewToCCFlag
                        };

                        //Set auto renew visibility
                        if (detail.Product.RenewableFlag)
                        {
                            mbrLineItem.IsAutoRenewVisible = true;
                        }

                        lineItem = mbrLineItem;
                    }
                    break;
                default:
                    {
                        MISCOrderEntryLineItem miscOrderEntryLineItem = new MISCOrderEntryLineItem()
                        {
                            VmPath = string.IsNullOrEmpty(parentVMPath) ? "MISCLineItemView" :
                                         parentVMPath + ".MISCLineItemView",
                            AutoRenew = detail.RenewalCreatedFlag
                        };

                        // Set auto renew visibility
                        if (detail.Product.RenewableFlag)
                        {
                            miscOrderEntryLineItem.IsAutoRenewVisible = true;
                        }

                        lineItem = miscOrderEntryLineItem;
                    }
                    break;
            }
            // Price-edit permission is applied after the switch, so every subtype gets it from the
            // same rule.
            lineItem.AllowUpdatePrice = IsAllowUpdatePrice(detail);
            return lineItem;
        }
        /// <summary>
        /// Update View Model of controls
        /// 
        /// </summary>
        private void UpdateChooserVMs(string vmPath, OrderEntryModel storeObj, OrderEntryModel contextData)
        {
            // Each overload does the same two steps for a different model type. It builds the
            // generic lookup model under vmPath plus .GenericLookUpControlView, or the bare name
            // when vmPath is empty, without session persistence. It then points the model's
            // CallerViewModelGuid at the model that owns it. The GUID is set after the call, so it
            // applies even when GetXMLGenericLookUpViewModel returns a blank model.
            storeObj.GenericLookUpViewModel = GetXMLGenericLookUpViewModel(
                string.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : vmPath + ".GenericLookUpControlView",
                false, contextData.GenericLookUpViewModel);
            storeObj.GenericLookUpViewModel.CallerViewModelGuid = contextData.ViewModelGuid;
        }

        /// <summary>
        /// This overload and the three after it repeat the OrderEntryModel version for their own
        /// model types. A change to the lookup path or GUID handling has to be made in all five.
        /// </summary>
        private void UpdateChooserVMs(string vmPath, INVOrderEntryLineItem storeObj, INVOrderEntryLineItem contextData)
        {
            storeObj.GenericLookUpViewModel = GetXMLGenericLookUpViewModel(
                string.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : vmPath + ".GenericLookUpControlView",
                false, contextData.GenericLookUpViewModel);
            storeObj.GenericLookUpViewModel.CallerViewModelGuid = contextData.ViewModelGuid;
        }

        private void UpdateChooserVMs(string vmPath, ShippingLineItems storeObj, ShippingLineItems contextData)
        {
            storeObj.GenericLookUpViewModel = GetXMLGenericLookUpViewModel(
                string.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : vmPath + ".GenericLookUpControlView",
                false, contextData.GenericLookUpViewModel);
            storeObj.GenericLookUpViewModel.CallerViewModelGuid = contextData.ViewModelGuid;
        }

        private void UpdateChooserVMs(string vmPath, PricingLineItems storeObj, PricingLineItems contextData)
        {
            storeObj.GenericLookUpViewModel = GetXMLGenericLookUpViewModel(
                string.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : vmPath + ".GenericLookUpControlView",
                false, contextData.GenericLookUpViewModel);
            storeObj.GenericLookUpViewModel.CallerViewModelGuid = contextData.ViewModelGuid;
        }

        private void UpdateChooserVMs(string vmPath, CancellationLineDetail storeObj, CancellationLineDetail contextData)
        {
            storeObj.GenericLookUpViewModel = GetXMLGenericLookUpViewModel(
                string.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : vmPath + ".GenericLookUpControlView",
                false, contextData.GenericLookUpViewModel);
            storeObj.GenericLookUpViewModel.CallerViewModelGuid = contextData.ViewModelGuid;
        }

        /// <summary>
        /// Returns the lookup control model for vmPath, built from contextData. A null context, or
        /// one with no ChooserName, yields a fresh empty model without touching session. When
        /// persistState is true, the model is first looked for in session and saved back there at
        /// the end. Every caller in this class passes false, so for them the model is always
        /// rebuilt through the chooser repository.
        /// </summary>
        private GenericLookUpViewModel GetXMLGenericLookUpViewModel(string vmPath, bool persistState, GenericLookUpViewModel contextData)
        {
            // Check to see if we can just return a blank object if we least context data and we don't have any currect "chooser"
            // set.
            if (contextData == null || (contextData != null && string.IsNullOrEmpty(contextData.ChooserName)))
            {
                return new GenericLookUpViewModel();
            }

            // The session key includes vmPath and the context GUID, so each lookup control on each
            // view model instance has its own stored copy.
            string sessionKey = this.SessionKey + "." + vmPath + "." + contextData.ViewModelGuid;
            GenericLookUpViewModel chooserModel = null;

            if (persistState)
                chooserModel = base.State.Session.Get<GenericLookUpViewModel>(sessionKey);

            if (chooserModel == null)
            {
                // The chooser repository is given this repository's State only if it has none, so
                // a State it already holds is kept.
                if (this.chooserRepostiory.State == null)
                {
                    this.chooserRepostiory.State = this.State;
                }

                // A newly built model takes its GUID and VmPath from the context before the
                // remaining values are copied over it.
                chooserModel = this.chooserRepostiory.GetGenericLookUpViewModel(vmPath, true, true, contextData);
                chooserModel.ViewModelGuid = contextData.ViewModelGuid;
                chooserModel.VmPath = contextData.VmPath;
            }

            // Copy over the values manually since we need to make sure we don't lose the "CalledViewModelGuid" at this point or the reference
            // of the internal model data of the controller (the dynamic type refers to the controller). However, we need all other values from
            // the caller context.
            Utility.CopyValues(contextData, chooserModel, false);

            // VmPath is set after CopyValues, so whatever VmPath the earlier steps left is
            // replaced. Hyphens become dots, so Order-Line.GenericLookUpControlView becomes
            // Order.Line.GenericLookUpControlView.
            chooserModel.VmPath = vmPath.Replace("-", ".");

            if (persistState)
                this.State.Session.Set<GenericLookUpViewModel>(sessionKey, chooserModel);

            return chooserModel;
        }
        #region Add Address Methods
        /// <summary>
        /// This method will retrieve to all address listing for Valid order addresstype. 
        /// </summary>
        /// <param name="contextData"></param>
        /// <returns></returns>
        public virtual OrderAddessesListViewModel GetAllAddressListing(OrderEntryModel contextData, string addressType)
        {
            // addressType is compared to shipTo ignoring case, so shipTo or SHIPTO picks the
            // ship-to customer, sub customer and address id. Any other value, including null,
            // picks the bill-to ones. The three lines repeat the same test and must stay in step.
            string mcid = String.Equals(addressType, "shipTo", StringComparison.InvariantCultureIgnoreCase) ? contextData.ShipToMCID : contextData.BillToMCID;
            int scid = String.Equals(addressType, "shipTo", StringComparison.InvariantCultureIgnoreCase) ? contextData.ShipToSCID : contextData.BillToSCID;
            long addressId = String.Equals(addressType, "shipTo", StringComparison.InvariantCultureIgnoreCase) ? contextData.ShipAddressId : contextData.BillAddressId;

            // The listing is built with a new context that carries only the caller's GUID and
            // VmPath. The selected address id and address type are set on the result afterwards,
            // because GetAddressListing does not set them.
            var model = GetAddressListing(mcid, scid, new OrderAddessesListViewModel()
            {
                ViewModelGuid = contextData.ViewModelGuid,
                VmPath = contextData.VmPath
            });
            model.SelectedAddressId = addressId;
            model.AddressType = addressType;
            return model;
        }

        /// <summary>
        /// This method will retrieve to all address listing Api call. 
        /// </summary>
        /// <param name="contextData"></param>
        /// <returns></returns>
        public virtual OrderAddessesListViewModel GetAddressListing(string masterCustomerId, int subCustomerId, OrderAddessesListViewModel contextData)
        {

            // Loads every address of the given customer and sub customer into a view model. The
            // collection is created for the context's user and organization, filtered on both ids
            // with the sub customer id passed as text, and filled before it is read.
            CustomerAddressDetails addressList = (CustomerAddressDetails)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), 
                NamespaceEnum.CustomerInfo, "CustomerAddressDetails");

            addressList.Filter.Add("MasterCustomerId", masterCustomerId);
            addressList.Filter.Add("SubCustomerId", subCustomerId.ToString());
            addressList.Fill();
            OrderAddessesListViewModel addressListmodel = new OrderAddessesListViewModel();
            // When no address is found, PrimaryAddress and SecondaryAddresses stay unset.
            // SecondaryAddresses is created only once at least one address exists.
            if (addressList != null && addressList.Count > 0)
            {
                //Calling the Function to Populate the primary and Secondary address
                addressListmodel.SecondaryAddresses = new List<AddressInfoVM>();
                for (int i = 0; i < addressList.Count; i++)
                {
                    //Address Object is constructed
                    CustomerAddress customerAddress = addressList[i].Address;
                    // An address with PrioritySeq 0 becomes the primary address and all others
                    // become secondary; if several have 0, the last one wins. The view model is
                    // attached to the result before its fields are filled, which works because the
                    // same object is referenced.
                    AddressInfoVM addressVM = new AddressInfoVM();
                    //If the address retrieved from Sp is a primary then priority seq from bo will be 0
                    if (addressList[i].PrioritySeq == 0)
                    {
                        addressListmodel.PrimaryAddress = addressVM;
                    }
                    else
                    {
                        addressListmodel.SecondaryAddresses.Add(addressVM);
                    }
                    //Address Object will be populated using the reterieved CustomerAddress object from CAD bo based on the priority seq
                    addressVM.CusAddressID = customerAddress.CustomerAddressId;
                    addressVM.CountryCode = customerAddress.CountryCode;
                    addressVM.AddressLine1 = customerAddress.Address1;
                    addressVM.AddressLine2 = customerAddress.Address2;
                    addressVM.AddressLine3 = customerAddress.Address3;
                    addressVM.AddressLine4 = customerAddress.Address4;
                    addressVM.City = customerAddress.City;
                    addressVM.County = customerAddress.County;
                    addressVM.PostalCode = customerAddress.PostalCode;
                    addressVM.MailStop = addressList[i].MailStop;
                    addressVM.PersonalLine = addressList[i].PersonalLine;
                    addressVM.AttentionLine = addressList[i].AttentionLine;
                    addressVM.LabelName = addressList[i].LabelName;
                    addressVM.State = customerAddress.State;
                    addressVM.JobTitle = addressList[i].JobTitle;
                    addressVM.CompanyName = addressList[i].CompanyName;
                    addressVM.AddressTypeCode = addressList[i].AddressTypeCode;
                    // CustomFormattedAddress comes from a helper given only the address id, not
                    // from the fields copied above.
                    addressVM.CustomFormattedAddress = Milerel.Web.Models.Shared.Utility.GetBlankAddressText(customerAddress.CustomerAddressId);

                }

            }
            // Back button text, VmPath and caller GUID are taken from the context whether or not
            // addresses were found, so the view can return to its caller.
            addressListmodel.BackButtonText = contextData.BackButtonText;

            addressListmodel.VmPath = contextData.VmPath;
            addressListmodel.CallerViewModelGuid = contextData.ViewModelGuid;
            return addressListmodel;
        }
        #endregion

        #region Add Product Methods
        /// <summary>
        /// This method will return list of product information for the given productcode. 
        /// </summary>
        /// <param name="contextData"></param>
        /// <returns></returns>
        public virtual List<AddProductInfo> AddProduct(OrderEntryModel contextData)
        {
            // Looks up products matching the entered product code and reports the result as a
            // single entry. ProductId is set only when exactly one product matches; otherwise it
            // is -1, and ProductQty tells how many matched. For example, three matches give
            // ProductId -1 and ProductQty 3, and no match gives -1 and 0.
            List<AddProductInfo> products = new List<AddProductInfo>();
            bool isTitleOverrideProduct;
            //Advanced Search ProductInfo 
            Products advProductinfo = GetProductDetails(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, contextData.ProductCode, true, out isTitleOverrideProduct);
            products.Add(new AddProductInfo()
            {
                ProductId = (advProductinfo.Count == 1 ? advProductinfo[0].ProductId : -1),
                ProductQty = advProductinfo.Count
            });
            // The many-products flag on the context is reset on every call, however many products
            // were found.
            contextData.IsAddingManyProducts = false;
            return products;
        }
        #endregion

        #region Delete Order Line Method
        /// <summary>
        /// This method deletes the order line from the list of order lines for the selectd order line
        /// </summary>
        /// <param name="contextData"></param>
        /// <returns></returns>
        public bool DeleteOrderLine(OrderEntryModel contextData)
        {
            // Removes the selected line from the order kept in session and returns whether the
            // order reported a deletion.
            bool deleteFlag = false;
            string sessionKey = this.SessionKey + "." + contextData.ViewModelGuid;
            // The order collection is stored in session under SessionKey and the view model GUID
            // with an _APIObj suffix. With nothing stored, or an empty collection, the method
            // returns false and changes nothing.
            Milerel.API.Base.OrderInfo.OrderMasters orderMasters = State.Session.Get<Milerel.API.Base.OrderInfo.OrderMasters>(sessionKey + "_APIObj");
            if (orderMasters == null || orderMasters.Count == 0)
                return deleteFlag;

            // Only the first order in the collection is used. The line to remove is identified by
            // SelectedOrderLineNum.
            OrderMaster orderMaster = ((Milerel.API.Generated.OrderInfo.OrderMasters)orderMasters)[0];
            deleteFlag = orderMaster.Delete(contextData.SelectedOrderLineNum);
            // Validation and price calculation run even when Delete returned false. Totals
            // therefore match the order's current lines before outstanding issues are added to
            // contextData.Issues.
            orderMaster.ValidateOrderAndCalculatePrice();
            this.sharedRepository.AddNonRespondedVIsToVM(contextData.Issues, orderMasters, new List<string>());

            // The collection is stored back under the same key, so later requests read the changed
            // order.
            State.Session.Set<Milerel.API.Base.OrderInfo.OrderMasters>(sessionKey + "_APIObj", orderMasters);
            return deleteFlag;
        }
        #endregion
    }
}
