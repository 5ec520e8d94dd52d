/*
 * Backs the badge screens and the order line item screen of the order repository, keeping business
 * objects in session between requests. RefreshBadgeMaintenance loads the order by number and
 * builds badge summaries and badge rows through AddingBadgeInfo. It then stores the loaded order
 * collection under its view model key plus "_APIObj". AddUpdateBadgeToOrder and SaveBadge read
 * that collection through the caller's GUID, so the maintenance refresh has to run first.
 * SaveBadge writes edits into the badge object and saves, and DeleteBadge removes a badge and
 * saves. GetOrderLineItemModel restores or builds a line item view model, then either updates the
 * order detail held in session or copies posted values by subsystem.
 */
using System;
using System.Collections;
using System.Globalization;
using System.Linq;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Generated.Order;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared;
using Milerel.API.Generated.MeetingInfo;
using Milerel.API.Base.OrderInfo;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.UI.Action;
using Milerel.Web.Common;
using Milerel.Web.Models.Shared;
using Milerel.API.Core;
using BusinessContext = Milerel.API.Core.BusinessContext;
using Utils = Milerel.Web.Common.Utils;

namespace Milerel.Web.Repositories.Generated.Base
{
    public partial class OrderRepository : BaseControllerRepository, IOrderRepository
    {
        
#region Badge Maintenance
  #region Private Functions
        /// <summary>
        /// Appends one BadgeDescription, plus one BadgeInfo per badge on the line, to storeObj's
        /// two lists; callers clear those lists first. Counts come from the paid totals whenever
        /// any paid badges exist, otherwise from the free totals. For example, TotalPaidBadges 2
        /// with TotalFreeBadges 5 gives a paid description with 2 badges, and the free count is
        /// ignored.
        /// </summary>
        private void AddingBadgeInfo(API.Generated.OrderInfo.OrderDetail orderDetail, BadgeMaintenance storeObj)
        {
            #region fill in Badge Description Section
            var badgeDescription = new BadgeDescription();

            //Determines order total in LineItems.ascx.cs's OrderLineTotal function, so never use balance here.
            if (orderDetail.TotalPaidBadges > 0)
            {
                badgeDescription.IsPaidBadge = true;
                badgeDescription.TotalBadges = orderDetail.TotalPaidBadges;
                badgeDescription.BadgesRemaining = orderDetail.TotalPaidBadgesRemaining;
            }
            else
            {
                badgeDescription.TotalBadges = orderDetail.TotalFreeBadges;
                badgeDescription.BadgesRemaining = orderDetail.TotalFreeBadgesRemaining;
                badgeDescription.IsPaidBadge = false;
            }
            #endregion
            #region fill in Badgeinfo vm
            BadgeInfo badgeInfo = null;
            // Expand is called before enumerating, so the badge child collection is available even
            // if it was not yet loaded on the detail.
            foreach (API.Generated.OrderInfo.OrderDetailBadge orderItemBadge in orderDetail.Badges.Expand())
            {
                badgeInfo = new BadgeInfo();
                CommonHelper.UpdateViewModel(orderItemBadge, badgeInfo); //do not try to assign model class to API obj; the order fails to load when e-ticket field type is set as memo
                badgeInfo.BadgeProduct = orderDetail.Product.ProductCode + " - " + orderDetail.Product.LongName;
                // A fixed en-US culture with user overrides off keeps title-casing the same on
                // every server. The type is lowered first because ToTitleCase leaves all-capital
                // words as they are, so "GUEST SPEAKER" becomes "guest speaker" and then "Guest
                // Speaker".
                var cultureInfo = new CultureInfo("en-US", false);
                var textInfo = cultureInfo.TextInfo;
                badgeInfo.BadgeType = textInfo.ToTitleCase(badgeInfo.BadgeType.ToLower());
                badgeInfo.OrderDate = storeObj.OrderDate;

                storeObj.BadgeSearchResults.Add(badgeInfo);
                // Written once per badge, so the last badge's config id wins; a line with no
                // badges leaves whatever value storeObj already held.
                storeObj.MeetingBadgeConfigMasterId = orderItemBadge.MeetingBadgeConfigMasterId;
            }
            #endregion
            // Read after the loop, so the description carries the config id left by the last badge
            // processed.
            badgeDescription.MeetingBadgeConfigMasterId = storeObj.MeetingBadgeConfigMasterId;
            badgeDescription.ProductName = orderDetail.Product.LongName;
            badgeDescription.OrderLineNumber = orderDetail.OrderLineNumber;
            storeObj.BadgeDescriptionResults.Add(badgeDescription);
        }
  #endregion

        /*calling one ui action : view -> multi-custom bo actions -> fetch the objects need to be exposed in services, only the sessionKey name need to be replaced*/
        public BadgeInfo AddUpdateBadgeToOrder(string vmPath, bool persistState,
               Models.Generated.Order.BadgeInfo contextData, bool isUpdate)
        {
            // The view model is kept under this screen's own GUID, while the order collection is
            // read under the caller's GUID, the key RefreshBadgeMaintenance used when it stored
            // it.
            string StoreObjSessionKey = SessionKey + "." + contextData.ViewModelGuid,
                   CallerSessionKey = SessionKey + "." + contextData.CallerViewModelGuid;
            BadgeInfo storeObj = null;
            OrderMasters badgeOrderMasters = null;
            OrderMaster badgeOrderMaster = null;

            if (persistState)
            {
                storeObj = State.Session.Get<BadgeInfo>(StoreObjSessionKey);
            }

            // The order collection is read from session whether or not persistState is set.
            badgeOrderMasters = State.Session.Get<OrderMasters>(CallerSessionKey + "_APIObj");

            if (badgeOrderMasters != null && badgeOrderMasters.Count > 0)
            {
                badgeOrderMaster = badgeOrderMasters[0] as OrderMaster;
            }

            if (storeObj == null)
            {
                storeObj = new BadgeInfo();
            }

            // The lookup defaults assigned below replace the type, country and rate codes set by
            // this copy. For an update, the badge values copied from the business object later
            // replace them again.
            contextData.CopyValues(storeObj);
            // Each code list is looked up by its property path for the logged-in user and current
            // organisation, and supplies both the choices and a default code.
            var lookUpTypeViewModelColl = GetCodeListByProperty(
                                            Utils.LoggedInUserId,
                                            Utils.CurrentOrgId,
                                            Utils.CurrentOrgUnitId,
                                            "OrderInfo.OrderDetailBadges.BadgeTypeCode");
            storeObj.BadgeTypes = lookUpTypeViewModelColl.Collection;
            storeObj.BadgeType = lookUpTypeViewModelColl.DefaultCode;

            lookUpTypeViewModelColl = GetCodeListByProperty(
                                            Utils.LoggedInUserId,
                                            Utils.CurrentOrgId,
                                            Utils.CurrentOrgUnitId,
                                            "CustomerInfo.CustomerAddresses.CountryCode");
            storeObj.CountryCodes = lookUpTypeViewModelColl.Collection;
            storeObj.CountryCode = lookUpTypeViewModelColl.DefaultCode;

            lookUpTypeViewModelColl = GetCodeListByProperty(
                                            Utils.LoggedInUserId,
                                            Utils.CurrentOrgId,
                                            Utils.CurrentOrgUnitId,
                                            "OrderInfo.OrderDetailBadges.RateCode");
            storeObj.RateCodes = lookUpTypeViewModelColl.Collection;
            storeObj.RateCode = lookUpTypeViewModelColl.DefaultCode;

            // The order line is matched on the OrderLineNumber that the copy from the posted data
            // has just set.
            var orderDetail = badgeOrderMaster.Details.Expand().Cast<API.Generated.OrderInfo.OrderDetail>().Where(line => line.OrderLineNumber == storeObj.OrderLineNumber).FirstOrDefault();
            API.Generated.OrderInfo.OrderDetailBadge orderBadge = null;

            // An update finds the existing badge by BadgeSeq. An add appends a new badge row to
            // the line inside the session order, and that row is saved later by SaveBadge.
            if (isUpdate)
                orderBadge = orderDetail.Badges.Expand().Cast<API.Generated.OrderInfo.OrderDetailBadge>().Where(b => b.BadgeSeq == storeObj.BadgeSeq).FirstOrDefault();
            else
                orderBadge = orderDetail.Badges.Expand().Add();

            // Fills the view model from the badge, so an update shows the stored badge and an add
            // shows the new row's starting values.
            CommonHelper.UpdateViewModel(orderBadge, storeObj);

            orderBadge.OrderNumber = contextData.OrderNumber;
            orderBadge.OrderLineNumber = contextData.OrderLineNumber;
           
            // DateTime.MinValue stands for no print date and is shown as an empty string;
            // SaveBadge parses this string back into the badge.
            storeObj.PrintDateStr = (storeObj.PrintDate == DateTime.MinValue ? string.Empty : storeObj.PrintDate.ToShortDateString());
            storeObj.OrderDate = orderDetail.OrderDate;
            storeObj.ProductName = orderDetail.Product.LongName;
            storeObj.OrderLineNumber = contextData.OrderLineNumber;
            storeObj.OrderNumber = contextData.OrderNumber;

            //Badge configuration
            var meetingBadgeConfigDetails =  (API.Generated.MeetingInfo.MeetingBadgeConfigDetails)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.MeetingInfo, "MeetingBadgeConfigDetails");
            meetingBadgeConfigDetails.Filter.Add("MeetingBadgeConfigMasterId", storeObj.MeetingBadgeConfigMasterId.ToString());
            meetingBadgeConfigDetails.Fill();

            if (meetingBadgeConfigDetails != null && meetingBadgeConfigDetails.Count > 0)
            {
                BadgeFieldsInfo badgeFieldsInfo = null;
                foreach (API.Generated.MeetingInfo.MeetingBadgeConfigDetail mtgBadgeFieldDtl in meetingBadgeConfigDetails)
                {
                    badgeFieldsInfo = new BadgeFieldsInfo();
                    badgeFieldsInfo.BadgeFieldCode = mtgBadgeFieldDtl.BadgeFieldCode;
                    badgeFieldsInfo.BoldFlag = mtgBadgeFieldDtl.BoldFlag;
                    badgeFieldsInfo.FieldCaptionOnScreen = mtgBadgeFieldDtl.FieldCaptionOnScreen;
                    badgeFieldsInfo.LineNumberCode =mtgBadgeFieldDtl.LineNumberCode;
                    badgeFieldsInfo.MeetingBadgeConfigDetailId = mtgBadgeFieldDtl.MeetingBadgeConfigDetailId;
                    badgeFieldsInfo.PositionCode = mtgBadgeFieldDtl.PositionCode;
                    badgeFieldsInfo.RequiredFlag = mtgBadgeFieldDtl.RequiredFlag;

                    // The attribute key is the field code with underscores removed, so a code A_B
                    // is stored under AB, and its IsRequired entry mirrors the configured flag.
                    storeObj.ApiAttributes.GetValueOrDefault(
                        mtgBadgeFieldDtl.BadgeFieldCode.Replace("_", ""), new Hashtable())["IsRequired"] = mtgBadgeFieldDtl.RequiredFlag;


                    storeObj.BadgeFields.Add(badgeFieldsInfo);
                }
            }
            storeObj.ViewModelGuid = contextData.ViewModelGuid;
            storeObj.VmPath = "AddBadgeToOrderView";
            if (persistState)
            {
                // Both entries are written back so SaveBadge finds this view model and the order
                // collection, including any badge row added above.
                State.Session.Set(StoreObjSessionKey, storeObj);
                State.Session.Set(CallerSessionKey + "_APIObj", badgeOrderMasters);
            }

            return storeObj;
        }


        /// <summary>
        /// Does nothing unless persistState is set and both the view model and the caller's order
        /// collection are in session. In that case it returns the stored object, or null when
        /// nothing was found.
        /// </summary>
        public BadgeInfo SaveBadge(string vmPath, bool persistState, Models.Generated.Order.BadgeInfo contextData)
        {
            string StoreObjSessionKey = SessionKey + "." + contextData.ViewModelGuid,
                   CallerSessionKey = SessionKey + "." + contextData.CallerViewModelGuid;
            BadgeInfo storeObj = null;
            API.Generated.OrderInfo.OrderMasters badgeOrderMasters = null;
            if (persistState)
            {
                storeObj = State.Session.Get<BadgeInfo>(StoreObjSessionKey);
                badgeOrderMasters = State.Session.Get<API.Generated.OrderInfo.OrderMasters>(CallerSessionKey + "_APIObj");
            }

            if (storeObj != null && badgeOrderMasters != null)
            {
                contextData.CopyValues(storeObj);
                if (badgeOrderMasters != null && badgeOrderMasters.Count > 0)
                {
                    var orderMaster = badgeOrderMasters[0] as API.Base.OrderInfo.OrderMaster;
                    API.Generated.OrderInfo.OrderDetails orderItems = null;
                    if (orderMaster.Details == null || (orderMaster.Details != null && orderMaster.Details.Count == 0))
                        orderItems = orderMaster.Details.Expand();
                    else
                        orderItems = orderMaster.Details;

                    // Badges are enumerated without Expand, so the collection must already be
                    // loaded, as AddUpdateBadgeToOrder does when it expands it.
                    var orderDetail = orderMaster.Details.Expand().Cast<API.Generated.OrderInfo.OrderDetail>().Where(line => line.OrderLineNumber == storeObj.OrderLineNumber).FirstOrDefault();
                    var orderBageObj = orderDetail.Badges.Cast<API.Generated.OrderInfo.OrderDetailBadge>().Where(b => b.BadgeSeq == storeObj.BadgeSeq).FirstOrDefault();

                    // Moves the edited view model values into the badge business object before the
                    // print date is set separately.
                    CommonHelper.UpdateBusinessObject(storeObj, orderBageObj);
                    
                    DateTime printDateTime;
                    // A failed parse, including the empty string used for no date, leaves
                    // printDateTime at DateTime.MinValue, the same value the display rule maps to
                    // empty.
                    DateTime.TryParse(storeObj.PrintDateStr, out printDateTime);
                    orderBageObj.PrintDate = printDateTime;

                    // Issues are cleared after saving, so the view model only shows issues from
                    // this save.
                    badgeOrderMasters.Save();
                    storeObj.Issues.Clear();
                    //If BO collection is successfully saved then remove the session object.
                    if (badgeOrderMasters.ValidationIssues.Count == 0)
                    {
                        // After a clean save both session entries are dropped, so the next add or
                        // update needs a fresh maintenance refresh to reload the order.
                        State.Session.Remove(CallerSessionKey + "_APIObj");
                        State.Session.Remove(StoreObjSessionKey);
                    }
                    else
                    {
                        // Each validation issue is read by index and converted into the view
                        // model's issue type.
                        storeObj.Issues.AddRange((from i in Enumerable.Range(0, badgeOrderMasters.ValidationIssues.Count)
                                                  select badgeOrderMasters.ValidationIssues[i]).
                                                 Select(validationIssue => new SharedRepository().ConvertValidationIssue(validationIssue)));
                    }

                }
            }
            return storeObj;
        }

        /// <summary>
        /// Reads the order collection stored under this view model's own GUID, removes the badge
        /// matched by line and BadgeSeq, and saves. The session entry is dropped whatever the
        /// outcome, and the method returns true only when the save raised no validation issues.
        /// </summary>
        public bool DeleteBadge(Models.Generated.Order.BadgeInfo contextData)
        {
            string StoreObjSessionKey = SessionKey + "." + contextData.ViewModelGuid;
            
            var badgeOrderMasters = State.Session.Get<API.Generated.OrderInfo.OrderMasters>(StoreObjSessionKey+"_APIObj");
           
            var badgeOrderMaster = (badgeOrderMasters[0] as API.Base.OrderInfo.OrderMaster);
            var orderDetail = badgeOrderMaster.Details.Expand().Cast<API.Generated.OrderInfo.OrderDetail>().Where(line => line.OrderLineNumber == contextData.OrderLineNumber).FirstOrDefault();
            var orderBadge = orderDetail.Badges.Expand().Cast<API.Generated.OrderInfo.OrderDetailBadge>().Where(b => b.BadgeSeq == contextData.BadgeSeq).FirstOrDefault();

            orderDetail.Badges.Expand().Remove(orderBadge);
            badgeOrderMasters.Save();
            State.Session.Remove(StoreObjSessionKey + "_APIObj");
            
            if (badgeOrderMasters.ValidationIssues.Count == 0)
                return true;
            else
                return false;
        }

        public BadgeMaintenance RefreshBadgeMaintenance(string vmPath, bool persistState, BadgeMaintenance contextData)
        {
            string StoreObjSessionKey = SessionKey + "." + contextData.ViewModelGuid;

            API.Base.OrderInfo.OrderMasters badgeOrderMasters = null;
            BadgeMaintenance storeObj = null;
            API.Base.OrderInfo.OrderMaster badgeOrderMaster = null;
           
            if (persistState)
            {
                storeObj = State.Session.Get<BadgeMaintenance>(StoreObjSessionKey);
            }


            // The order is always reloaded from the API by number, even when a view model was
            // restored from session.
            badgeOrderMasters = (API.Base.OrderInfo.OrderMasters)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderMasters");
            badgeOrderMasters.Filter.Add("OrderNumber", contextData.OrderNumber);
            badgeOrderMasters.Fill();

            if (badgeOrderMasters != null && badgeOrderMasters.Count > 0)
            {
                badgeOrderMaster = badgeOrderMasters[0] as API.Base.OrderInfo.OrderMaster;
                // Lists are cleared because AddingBadgeInfo only appends; the stored view model
                // must exist here.
                storeObj.BadgeDescriptionResults.Clear();
                storeObj.BadgeSearchResults.Clear();
                //Get the order item of the requested line
                API.Generated.OrderInfo.OrderDetail orderLine = badgeOrderMaster.Details.Expand().Cast<API.Generated.OrderInfo.OrderDetail>().Where(line => line.OrderLineNumber == contextData.OrderLineNumber).FirstOrDefault();
                storeObj.ProductName = orderLine.Product.LongName;
                // The requested line is added first, so its summary and badges lead both lists.
                AddingBadgeInfo(orderLine, storeObj);

                var prodGroupOrderDetails = badgeOrderMaster.Details.Expand().Cast<API.Generated.OrderInfo.OrderDetail>().Where(line => line.Subsystem == "MTG");
                foreach (API.Generated.OrderInfo.OrderDetail orderDetail in prodGroupOrderDetails)
                {
                    //Sub meeting item might have added before the parent product is added
                    if (orderDetail.OrderLineNumber.Equals(contextData.OrderLineNumber))
                    { }
                    else if (!orderDetail.ParentProduct.Equals(orderLine.ParentProduct))
                    {
                           continue;
                    }
                    else if (orderDetail.LineStatusCode == "C")
                    {
                        continue; //don't add if order product is terminated
                    }
                    else if (orderDetail.TotalFreeBadges == 0 && orderDetail.TotalPaidBadges == 0)
                    {
                        continue;
                    }
                    else
                    {
                        AddingBadgeInfo(orderDetail, storeObj);
                    }
                }
            }
            // The order collection is stored under this view model's key with "_APIObj", the key
            // that DeleteBadge uses directly and that the badge screens use through their caller
            // GUID.
            storeObj.VmPath = "BadgeMaintenanceView";
            if (persistState)
            {
                State.Session.Set(StoreObjSessionKey, storeObj);
                State.Session.Set(StoreObjSessionKey + "_APIObj", badgeOrderMasters);
            }
            return storeObj;
        }

#endregion

#region Order Line Items

        public LineItem GetOrderLineItemModel(string vmPath, bool persistState, LineItem contextData)
        {
            string storeObjSessionKey = SessionKey + "." + contextData.ViewModelGuid;
            LineItem storeObj = null;

            if (persistState)
            {
                storeObj = State.Session.Get<LineItem>(storeObjSessionKey);
            }

            if (storeObj == null)
            {
                // With nothing in session, the order entry model for the caller's GUID is built
                // and the line with the same LineNumber is taken. If no line matches, storeObj
                // stays null.
                var orderEntryContext = new OrderEntryModel();
                orderEntryContext.ViewModelGuid = contextData.CallerViewModelGuid;

                var controllerResult = this.GetOrderEntryModel("OrderEntryView", orderEntryContext);
                if (controllerResult != null)
                {
                    if (controllerResult.LineItems.Any(line => line.LineNumber.Equals(contextData.LineNumber)))
                    {
                        storeObj = controllerResult.LineItems.First(l => l.LineNumber.Equals(contextData.LineNumber));//should return one item
                    }
                }
            }
            
            // This path changes the order detail inside the caller's session order, then rebuilds
            // the line view model from that detail instead of copying posted values.
            if(contextData.UpdateAPIObjAndLoadDetail)
            {
                var callerSessionKey = SessionKey + "." + storeObj.CallerViewModelGuid;
                var orderMasters = State.Session.Get<OrderMasters>(callerSessionKey + "_APIObj");
                if(orderMasters != null)
                {
                    var orderMaster = orderMasters[0] as OrderMaster;
                    if (orderMaster != null)
                    {
                        // The detail is found by matching its order line number to the view
                        // model's LineNumber.
                        var orderDetail = orderMaster.Details.Find(line => line.OrderLineNumber.Equals(storeObj.LineNumber));
                        UpdateOrderDetailBO(orderDetail, contextData, storeObj);

                        // The override price is set after UpdateOrderDetailBO, so the posted unit
                        // price is the last value written to the detail.
                        if (contextData.PriceOverride)
                            orderDetail.SetActualUnitPrice(contextData.UnitPrice);

                        // The rebuilt view model is a new object, so PriceOverride is copied back
                        // from the request right after conversion.
                        storeObj = ConvertToVMLineItem(orderDetail, storeObj.Index, storeObj.UserID, storeObj.ORGID, storeObj.ORGUNITID, storeObj.CallerViewModelGuid, storeObj.VmPath.GetParentVMPath(0), false);
                        storeObj.PriceOverride = contextData.PriceOverride;

                        PopulateChooserDetails(ref contextData, ref storeObj, vmPath);
                        
                        // The updated order collection goes back to session even when persistState
                        // is false, so later screens see the change.
                        State.Session.Set(callerSessionKey + "_APIObj", orderMasters);
                    }
                }
            }
            else
            {

                // Posted values are copied onto the stored line through its subsystem-specific
                // type before the chooser details are filled.
                CopyLineDetailsFromContext(ref contextData, ref storeObj, vmPath);
				PopulateChooserDetails(ref contextData, ref storeObj, vmPath);

                //Get AutoPay list
                if (storeObj.AutoPayList == null)
                {
                    var callerSessionKey = SessionKey + "." + storeObj.CallerViewModelGuid;
                    var orderMasters = State.Session.Get<OrderMasters>(callerSessionKey + "_APIObj");
                    if (orderMasters != null)
                    {
                        var orderMaster = orderMasters[0] as OrderMaster;
                        if (orderMaster != null)
                        {
                            storeObj.AutoPayList = PopulateAutoPayList(orderMaster.BillMasterCustomerId, orderMaster.BillSubCustomerId, orderMaster.OrganizationId, orderMaster.OrganizationUnitId);
                            if (!storeObj.AutoPayList.Where(x => x.Code == storeObj.AutoPay).Any())
                                storeObj.AutoPay = string.Empty;
                        }
                    }
                }              

            }

            // For adding handling fees to orders
            if (contextData.IsOrderPrepLineItem.HasValue)
            {
                // Copied only when the request carries a value, so a null keeps the flag already
                // on the stored line.
                storeObj.IsOrderPrepLineItem = contextData.IsOrderPrepLineItem;
            }

            // Dashes in the incoming path become dots, so A-B is stored as A.B.
            storeObj.VmPath = vmPath.Replace("-", ".");
            if (persistState)
            {
                State.Session.Set(storeObjSessionKey, storeObj);
            }

            return storeObj;
        }

		/// <summary>
		/// This methods to fill all the chooser related details.
		/// </summary>
		/// <param name="context"></param>
		/// <param name="storeObj"></param>

        private void PopulateChooserDetails(ref LineItem context, ref LineItem storeObj, string vmPath)
        {
            // Only inventory lines have chooser view models to update. The other listed
            // subsystems, and any subsystem not listed, change nothing. The as casts yield null
            // when the line is not the inventory type.
            switch (storeObj.ProductSubsystem)
            {
                case "INV":
                    this.UpdateChooserVMs(vmPath, storeObj as INVOrderEntryLineItem, context as INVOrderEntryLineItem);
                    break;
                case "MISC":
                    break;
                case "MTG":
                    break;
                case "SUB":
                    break;
                case "MBR":
                    break;
            }
        }
         /// <summary>
         /// Same rule for cancellation lines; no casts are needed because both arguments are
         /// already the cancellation line type.
         /// </summary>
         private void PopulateChooserDetails(ref CancellationLineDetail context, ref CancellationLineDetail storeObj, string vmPath)
        {
            switch (storeObj.SubSystem)
            {
                case "INV":
                    this.UpdateChooserVMs(vmPath, storeObj, context);
                    break;
                case "MISC":
                    break;
                case "MTG":
                    break;
                case "SUB":
                    break;
                case "MBR":
                    break;
            }
        }




        /// <summary>
        /// This methods to fill all the details
        /// </summary>
        /// <param name="context"></param>
        /// <param name="storeObj"></param>
        private void CopyLineDetailsFromContext(ref LineItem context, ref LineItem storeObj, string vmPath)
        {
            // Subsystem chooses the concrete line type, so CopyValues runs on that type and copies
            // its subsystem-specific fields. An unlisted subsystem copies nothing.
            switch (storeObj.ProductSubsystem)
            {
                case "INV":
                    (context as INVOrderEntryLineItem).CopyValues(storeObj as INVOrderEntryLineItem);
                    break;
                case "MISC":
                    (context as MISCOrderEntryLineItem).CopyValues(storeObj as MISCOrderEntryLineItem);
                    break;
                case "MTG":
                    (context as MTGOrderEntryLineItem).CopyValues(storeObj as MTGOrderEntryLineItem);
                    break;
                case "SUB":
                    (context as SUBOrderEntryLineItem).CopyValues(storeObj as SUBOrderEntryLineItem);
                    break;
                case "MBR":
                    (context as MBROrderEntryLineItem).CopyValues(storeObj as MBROrderEntryLineItem);
                    break;
            }        
        }
#endregion    
    }
}
