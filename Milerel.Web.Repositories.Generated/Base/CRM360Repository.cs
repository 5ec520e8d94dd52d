/*
 * Builds view models for a CRM 360 area: a home dashboard of the signed-in staff user's open
 * contact-tracking activities, sorted into overdue, today and upcoming buckets, plus their
 * recently opened constituents; and a detail view for one constituent. User, organization and unit
 * IDs come from the current HTTP request's identity, or from the context model passed in. When
 * persistState is true, view models are read from and written back to session state under keys
 * built from SessionKey, so paging settings survive between requests. Smaller members pick an
 * invoice or acknowledgement URL, delegate the search box to searchRepository, and run the summary
 * job before rebuilding the summary.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using System.Web;
using Milerel.API.Base.OrderInfo;
using Milerel.API.Core;
using Milerel.API.Generated;
using Milerel.API.Generated.CustomerInfo;
using Milerel.BusinessHelper;
using Milerel.Web.Common;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Models.Shared.Search;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.UI.Action;
using TIMSS.Enumerations;
 

namespace Milerel.Web.Repositories.Generated.Base
{
    public partial class CRM360Repository : BaseControllerRepository, ICRM360Repository
    {
        /// <summary>
        /// Each of these three properties reads the current request's user identity on every
        /// access, so they need a live HttpContext and are not cached.
        /// </summary>
        public string ORGID   {

            get  {
                return HttpContext.Current.User.Identity.GetOrgId();
            }
        }


        public string ORGUNITID   {

            get  {
                return HttpContext.Current.User.Identity.GetOrgUnitId();
            }
        }


        public string UserID   {

            get  {
                return HttpContext.Current.User.Identity.GetUserId();
            }
        }

       

         

         
        public string GetInvoiceACKURL(string SelectedOrderLine, string InvoiceAckFormat)
        { 
            if (!string.IsNullOrEmpty(SelectedOrderLine))
            {
                // The comparison is exact and case-sensitive, so any other format value, including
                // null or "inv", yields the acknowledgement URL. An empty order line returns an
                // empty string without calling the helper.
                if (InvoiceAckFormat == "INV")
                    return OrderCommon.HelperObject.GetInvoiceURL(new BusinessContext(UserID, ORGID, ORGUNITID), "ORD001", DateTime.MinValue, string.Empty, SelectedOrderLine, string.Empty, string.Empty, false);
                else
                    return OrderCommon.HelperObject.GetAcknowledgementURL(new BusinessContext(UserID, ORGID, ORGUNITID), "ORD001", DateTime.MinValue, string.Empty, SelectedOrderLine, string.Empty, string.Empty, false);
            }
            else
            {
                return string.Empty;
            }
        } 

         
        public HomeViewModel GetHomeViewModel(string vmPath, bool persistState, HomeViewModel contextData, string loadMore)
        {
            // Keying by ViewModelGuid gives each home view instance its own cached state, so
            // separate instances page independently.
            var sessionKey = SessionKey+"."+contextData.ViewModelGuid;
            HomeViewModel vm = null;
            // This value is used only to cap the recent-constituents list at 10. The page size of
            // 8 is what each "load more" adds.
            int maxRecordsReturnLoadMore = 10;
            int maxRecordsReturn = 8;
            if (persistState)
                vm = State.Session.Get<HomeViewModel>(sessionKey);
            if (vm == null)
            {
                vm = new HomeViewModel();
                vm.ViewModelGuid = contextData.ViewModelGuid;
                //------ Begin Max Records Settings -------
                vm.OverdueItemsMaxRecordsReturn = maxRecordsReturn;
                // Caps are set only when a fresh model is created. A model restored from session
                // keeps its enlarged caps, so repeated load-more calls accumulate: 8, then 16,
                // then 24.
                vm.TodayItemsMaxRecordsReturn = maxRecordsReturn;
                vm.UpcomingItemsMaxRecordsReturn = maxRecordsReturn;
                //------ End Max Records Settings -------
            }
            //------ Begin Recent Constituents -------
            vm.RecentConstituents = new List<RecentConstituent>();
            //------ End Recent Constituents -------

            //------ Begin Activity Items -------
            vm.OverdueItems = new List<ContactTrackingActivityVM>();
            // Lists, counts and "has more" flags are reset on every call, even for a cached model,
            // because the buckets are rebuilt from freshly fetched activities. Otherwise items
            // would be added twice.
            vm.TodayItems = new List<ContactTrackingActivityVM>();
            vm.UpcomingItems = new List<ContactTrackingActivityVM>();
            
            vm.OverdueItemsCount = 0;
            vm.TodayItemsCount = 0;
            vm.UpcomingItemsCount = 0;

            vm.HasMoreOverdueItems = false;
            vm.HasMoreTodayItems = false;
            vm.HasMoreUpcomingItems = false;
            //------ Begin Max Records Settings -------
            if (loadMore == "OverdueItems")
                vm.OverdueItemsMaxRecordsReturn += maxRecordsReturn;
            else if (loadMore == "TodayItems")
                vm.TodayItemsMaxRecordsReturn += maxRecordsReturn;
            else if (loadMore == "UpcomingItems")
                vm.UpcomingItemsMaxRecordsReturn += maxRecordsReturn;
            //------ End Max Records Settings -------
            var activities = (CustomerActivityViewList)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), NamespaceEnum.CustomerInfo, "CustomerActivityViewList");
            // Only unresolved contact-tracking activities in the MRM subsystem assigned to this
            // user are fetched. They are sorted by follow-up date, earliest first, so the capped
            // lists keep the earliest items.
            activities.Filter.Add("StaffUserId", contextData.UserID);
            activities.Filter.Add("ResolvedFlag", "N");
            activities.Filter.Add("Subsystem", "MRM");
            activities.Filter.Add("ContactTrackingFlag", "Y");
            activities.SortProperties.Add("FollowupDate", SortDirection.Ascending);

            activities.Fill();
            
            // Call-type codes are translated through this lookup. A code with no match is shown
            // as-is.
            LookUpTypeViewModelColl callTypeLookUps = base.GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.ContactTrackingActivities.CallTypeCode");
            foreach (CustomerActivityView activity in activities)
            {
                if (activity != null && !activity.ResolvedFlag)
                {
                    var itemVM = new ContactTrackingActivityVM();
                    // An empty formatted date shows "No Due Date". Such items are later skipped at
                    // the date check, so they never reach a bucket or a count.
                    itemVM.Date = ((activity.FollowupDate.GetDateAsFormattedString() == String.Empty) ? "No Due Date" : activity.FollowupDate.GetDateAsFormattedString());
                    if (callTypeLookUps != null && callTypeLookUps.Collection != null && callTypeLookUps.Collection.Any(c => c.Code.Equals(activity.CallTypeCode, StringComparison.InvariantCultureIgnoreCase)))
                    {
                        itemVM.Type =
                            callTypeLookUps.Collection.FirstOrDefault(
                                c => c.Code.Equals(activity.CallTypeCode, StringComparison.InvariantCultureIgnoreCase))
                                .Desc;
                    }
                    else
                    {
                        itemVM.Type = activity.CallTypeCode;
                    }
                    itemVM.Name = activity.PersonContacted;
                    itemVM.MasterCustomerId = activity.MasterCustomerId;
                    itemVM.SubCustomerId = activity.SubCustomerId;
                    // Activities without a master customer ID are dropped here, before any bucket
                    // count is incremented.
                    if (string.IsNullOrEmpty(activity.MasterCustomerId))
                        continue;
                    itemVM.CustomerActivityId = activity.CustomerActivityId;
                    itemVM.Description = activity.ActivityText;
                    if (!string.IsNullOrEmpty(itemVM.Description))
                    {
                        // Long text is cut to 70 characters plus "...". For example, a
                        // 100-character description becomes 73 characters.
                        if (itemVM.Description.Length > 70)
                        {
                            itemVM.Description = itemVM.Description.Substring(0, 70) + "...";
                        }
                    }
                    if (activity.FollowupDate.GetDateAsFormattedString() != String.Empty) //No Due Date
                    {
                        // Today is checked first, so any remaining positive time since the
                        // follow-up date means an earlier day, which is overdue. A future date
                        // gives a negative difference and falls to upcoming. For example, a
                        // follow-up at 15:00 yesterday checked at 09:00 is 18 hours past, so it is
                        // overdue.
                        if (activity.FollowupDate.Date == DateTime.Today)
                        {
                            vm.TodayItemsCount++;
                            // Counts always include every matching item, while the list stops at
                            // its cap. With cap 8 and 10 items due today, the count is 10, the
                            // list holds 8, and HasMoreTodayItems is true.
                            if (vm.TodayItems.Count < vm.TodayItemsMaxRecordsReturn)
                                vm.TodayItems.Add(itemVM);
                            else
                                vm.HasMoreTodayItems = true;
                        }
                        else if (DateTime.Now.Subtract(activity.FollowupDate).TotalDays > 0)
                        {
                            vm.OverdueItemsCount++;
                            if (vm.OverdueItems.Count < vm.OverdueItemsMaxRecordsReturn)
                                vm.OverdueItems.Add(itemVM);
                            else
                                vm.HasMoreOverdueItems = true;
                        }
                        else
                        {
                            vm.UpcomingItemsCount++;
                            if (vm.UpcomingItems.Count < vm.UpcomingItemsMaxRecordsReturn)
                                vm.UpcomingItems.Add(itemVM);
                            else
                                vm.HasMoreUpcomingItems = true;
                        }
                    }
                }
            }
            //------ Begin Recent Constituents -------
            var recentItems = RecentItemHistory.GetRecentItemsForUser(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
                contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "crm360");

            // Newest accesses come first, so the 10-item cap keeps the most recently opened
            // constituents.
            foreach (var ih in recentItems.OrderByDescending(ih => ih.LastAccessTimestamp))
            {
                //Cap to 10 items
                if (vm.RecentConstituents.Count >= maxRecordsReturnLoadMore)
                {
                    break;
                }

                var recentConstituent = new RecentConstituent();
                recentConstituent.UserId = ih.UniqueKey;
                //Should contain ";" including recordtype.

                if (ih.Description.Contains(";"))
                {
                    // The description is split on ";" with surrounding spaces trimmed. For
                    // example, "A B ; X" gives LabelName "A B" and RecordType "X".
                    recentConstituent.LabelName = Regex.Split(ih.Description, "[ ]*;[ ]*")[0];
                    recentConstituent.RecordType = Regex.Split(ih.Description, "[ ]*;[ ]*")[1];
                }
                else
                {
                    recentConstituent.LabelName = ih.Description;
                }
                if (ih.UniqueKey.Contains("|"))
                {
                    // A key like "000123 | 0" gives master ID "000123" and sub ID 0. A non-numeric
                    // second part makes Convert.ToInt32 throw. Keys without "|" leave both IDs
                    // unset.
                    recentConstituent.SubCustomerId = Convert.ToInt32(Regex.Split(ih.UniqueKey, "[ ]*\\|[ ]*")[1]);
                    recentConstituent.MasterCustomerId = Regex.Split(ih.UniqueKey, "[ ]*\\|[ ]*")[0];
                }
                vm.RecentConstituents.Add(recentConstituent);
            }
            //------ End Recent Constituents -------

            //------ End Activity Items -------
            if (!string.IsNullOrEmpty(vmPath))
                vm.VmPath = vmPath.Replace("-", ".");
            if (persistState)
                State.Session.Set<HomeViewModel>(sessionKey, vm);
            return vm;

        }

        public virtual BaseSearchVM  GetSearchBoxViewModel(string vmPath, bool persistState)
        {
            
            return searchRepository.GetSearchBoxViewModel(vmPath,  persistState);
              
        }

        

        public IndividualCustomer getIndividualCustomer(string MasterCustomerId, int SubCustomerId, string userId, string orgID, string orgUnitId)
        {
            // Returns the first customer matching both IDs. It returns null when the collection is
            // unavailable or nothing matches.
            var View = (Milerel.API.Base.CustomerInfo.IndividualCustomers)Global.GetCollection(new BusinessContext(userId, orgID, orgUnitId), NamespaceEnum.CustomerInfo, "IndividualCustomers");
            if (View != null)
            {
                View.Filter.Add("MasterCustomerId", MasterCustomerId);
                View.Filter.Add("SubCustomerId", SubCustomerId.ToString());
                View.Fill();
                if (View.Count > 0)
                {
                    return View[0];
                }
            }
            return null;
        }

        /// <summary>
        /// Retrieves the CRM-360 detail view model.
        /// </summary>
        /// <returns></returns>
        public virtual DetailViewModel GetDetailViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            //The following prevents Family/Assoc from showing old stuff
            var familySessionKey = SessionKey + ".CRM360.DetailView.SummaryView.SummaryFamily." + contextData.MasterCustomerId + "|" + contextData.SubCustomerId;
            var assocSessionKey = SessionKey + ".CRM360.DetailView.SummaryView.SummaryAssociates." + contextData.MasterCustomerId + "|" + contextData.SubCustomerId;

            // These entries are removed on every call, before the cache check, so the family and
            // associates sections are reloaded even when the detail model itself comes from
            // session.
            State.Session.Remove(familySessionKey);
            State.Session.Remove(assocSessionKey);

            // The cache key uses vmPath alone. A model found here is returned without re-reading
            // the customer or its child views.
            var sessionKey = SessionKey + "." + vmPath;
            DetailViewModel vm = null;
            if (persistState)
                vm = State.Session.Get<DetailViewModel>(sessionKey);
            if (vm == null)
            {
                vm = new DetailViewModel();

                var customer = getIndividualCustomer(contextData.MasterCustomerId, contextData.SubCustomerId, contextData.UserID, contextData.ORGID, contextData.ORGUNITID);
                if (customer != null)
                {
                    vm.ConstituentName = customer.LabelName;
                    // The nickname is appended in parentheses only when it is non-empty and
                    // differs from the first name. For example, label "L" with nickname "N" gives
                    // "L (N)".
                    vm.TitleName = (!string.IsNullOrEmpty(customer.Nickname) && customer.Nickname != customer.FirstName) ? customer.LabelName + " (" + customer.Nickname + ")" : customer.LabelName; ;
                    vm.ConstituentId = customer.MasterCustomerId;
                    vm.ConstituentType = customer.CustomerClassCode;
                    vm.RecordType = customer.RecordType;

                    // The name and job title are written back into contextData because the summary
                    // and profile view models built below receive the same context object. They
                    // must therefore be built after this block.
                    contextData.ConstituentName = customer.LabelName;

                    vm.PrimaryJobTitle = customer.PrimaryJobTitle;
                    contextData.PrimaryJobTitle = customer.PrimaryJobTitle;

                    vm.AlertMessage = customer.CustomerAlertMessage;

                    vm.MasterCustomerId = customer.MasterCustomerId;
                    vm.SubCustomerId = customer.SubCustomerId;
                    vm.ChildAge18 = customer.ChildAge18;

                }

                // Child views are built even when no customer was found, in which case the
                // constituent fields stay unset.
                vm.VmPath = vmPath;
                
                vm.ConstituentSummaryView = GetConstituentSummaryViewModel(vmPath, persistState, contextData);
                vm.ConstituentProfileInfoView = GetConstituentProfileInfoViewModel(vmPath, persistState, contextData);

                if (persistState)
                    State.Session.Set(sessionKey, vm);
            }

            return vm;

        }

        /// <summary>
        /// Runs the CRM-360 summary job for the constituent and returns the summary view model.
        /// </summary>
        /// <param name="vmPath"></param>
        /// <param name="persistState"></param>
        /// <param name="contextData"></param>
        /// <returns></returns>
        public virtual ConstituentSummaryViewModel RefreshSummaryAndGetSummaryViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            // The job runs before the summary is read, so the rebuilt summary view model reflects
            // the job's results.
            CommonHelper.ExecuteCRM360_SQLJob(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), contextData.MasterCustomerId, contextData.SubCustomerId);
            return GetConstituentSummaryViewModel(vmPath, persistState, contextData);
        }
    }
}
