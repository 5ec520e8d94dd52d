/*
 * Builds the view models for a constituent's contact tracking screens, and copies name edits onto
 * an individual kept in session. The two builders follow the same pattern. Each reads a model from
 * session under SessionKey plus the view-model GUID, or creates a new one, then applies the
 * incoming context and widens the page size when more rows are asked for. Each then queries a
 * CustomerInfo collection for one row more than the page size, so it can tell whether further rows
 * exist, and turns codes into descriptions through GetCodeListByProperty. The thread builder
 * always writes the model back to session; the list builder does so only when persistState is
 * true.
 */
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.UI.Action;
using System;
using System.Collections.Generic;
using System.Linq;
using Milerel.CacheStore.Proxy;
using Milerel.API.Generated.CustomerInfo;
using TIMSS.Enumerations;
using Milerel.API.Core;

namespace Milerel.Web.Repositories.Generated.Base
{
    public partial class CRM360Repository : BaseControllerRepository, ICRM360Repository
    {
        /// <summary>
        /// Gets the constituent contact tracking record detail.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="context">The context.</param>
        /// <returns></returns>
        public ConstituentContactTrackingThread GetConstituentContactTrackingThreadModel(string vmPath, ConstituentContactTrackingThread context, string loadMore)
        {
            // Page step: a new model starts at 20 items, and each "Items" load-more adds another
            // 20.
            int maxResultCount = 20;

            //Get from Persistent state
            var vmKey = SessionKey + "." + context.ViewModelGuid;
            // Keeping the model in session lets MaxItemsCount grow across repeated load-more
            // requests for the same view-model GUID.
            var model = State.Session.Get<ConstituentContactTrackingThread>(vmKey);

            if (model == null)
            {
                model = new ConstituentContactTrackingThread();
                model.ViewModelGuid = context.ViewModelGuid;
                model.MaxItemsCount = maxResultCount;
            }
            else
            {
                // A restored model still holds the previous request's issues, so they are cleared
                // before this request adds any.
                model.Issues.Clear();
            }

            // The context is applied after the model is restored or created and before the page
            // size is adjusted.
            Utility.CopyValues(context, model);

            // The match ignores case. Any other value, including null, leaves the page size as it
            // is. For example, a second "Items" request raises 20 to 40 and then to 60.
            if (string.Equals(loadMore, "Items", StringComparison.InvariantCultureIgnoreCase))
                model.MaxItemsCount += maxResultCount;

            // Items is rebuilt on every call rather than appended to, so a 40-item page reloads
            // all 40 rows.
            model.Items = new List<ConstituentContactTrackingListItem>();

            var activities = (Milerel.API.Base.CustomerInfo.ContactTrackingActivities)Global.GetCollection(new BusinessContext(model.UserID, model.ORGID, model.ORGUNITID), NamespaceEnum.CustomerInfo, "ContactTrackingActivities");

            activities.Filter.Add("MasterCustomerId", model.MasterCustomerId);
            activities.Filter.Add("SubCustomerId", model.SubCustomerId.ToString());
            // Restricts the query to the customer's activities whose parent is the thread's
            // ContactTrackingId.
            activities.Filter.Add("ParentActivityId", model.ContactTrackingId);
            
            activities.SortProperties.Add("CustomerActivityId");
            // One row more than the page is asked for. With MaxItemsCount 20, up to 21 rows come
            // back. If exactly 21 do, HasMoreItems becomes true and the 21st row is dropped, so
            // the page shows 20.
            activities.MaximumRows = model.MaxItemsCount + 1;

            activities.Fill();

            model.HasMoreItems = (activities.Count == model.MaxItemsCount + 1);
            if (model.HasMoreItems) activities.RemoveAt(activities.Count - 1);

            // The topic and type code lists are fetched once per call and reused for every
            // activity.
            var callTopicCategory = GetCodeListByProperty(model.UserID, model.ORGID, model.ORGUNITID, @"CustomerInfo.ContactTrackingActivities.CallTopicCode").Collection;
            var callTypeCodes = GetCodeListByProperty(model.UserID, model.ORGID, model.ORGUNITID, @"CustomerInfo.ContactTrackingActivities.CallTypeCode").Collection;
            
            if (activities != null && activities.Any())
            {
                foreach (ContactTrackingActivity activity in activities)
                {
                    var extendedProperties = new Dictionary<string, object>
                    {
                        { "OrganizationId", model.ORGID},
                        { "OrganizationUnitId", model.ORGUNITID},
                        { "CallTopicCode", activity.CallTopicCode }
                    };

                    // Sub-topic codes depend on each activity's topic code, passed through
                    // extendedProperties, so this list is fetched again for every activity.
                    var callSubTopicCategory = GetCodeListByProperty(model.UserID, model.ORGID, model.ORGUNITID, @"CustomerInfo.ContactTrackingActivities.CallTopicSubcode", extendedProperties).Collection;

                    // A description lookup gives null when no code matches. FollowUpsNumber is 1
                    // only for the activity whose id equals the thread's ContactTrackingId.
                    // CompletedDate is filled only for resolved activities.
                    model.Items.Add(new ConstituentContactTrackingListItem()
                    {
                        ContactDate = CodingExtensions.GetDateAsFormattedString(activity.ActivityDate),
                        CallTopicDesc = callTopicCategory.Where(c => c.Code.Equals(activity.CallTopicCode, StringComparison.InvariantCultureIgnoreCase))
                                                         .Select(x => x.Desc).FirstOrDefault(),
                        CallSubTopicDesc = callSubTopicCategory
                                            .Where(c => c.Code.Equals(activity.CallTopicSubcode, StringComparison.InvariantCultureIgnoreCase))
                                            .Select(x => x.Desc).FirstOrDefault(),
                        ActivityText = activity.ActivityText,
                        DueDate = CodingExtensions.GetDateAsFormattedString(activity.FollowupDate),
                        AssignedTo = activity.StaffUserInfo.UserName,
                        ContactTrackingId = (int)activity.CustomerActivityId,
                        FollowUpsNumber = (activity.CustomerActivityId.ToString() == model.ContactTrackingId) ? 1 : 0,
                        ConstituentName = activity.PersonContacted,
                        ContactType = callTypeCodes.Where(c => c.Code.Equals(activity.CallTypeCode, StringComparison.InvariantCultureIgnoreCase))
                                            .Select(x => x.Desc).FirstOrDefault(),
                        Resolution = activity.Resolution,
                        CompletedDate = activity.ResolvedFlag ? CodingExtensions.GetDateAsFormattedString(activity.ResolvedDate) : null,
                        IsCompleted = activity.ResolvedFlag,
                        ActivityDocExits = activity.ActivityDocs.Expand().Count > 0
                    });
                }
            }

            // The model is saved with its current MaxItemsCount, so the next load-more request
            // continues from this page size.
            State.Session.Set(vmKey, model);
            return model;
        }

        /// <summary>
        /// Gets the constituent contact tracking list view model.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="contextData">The context data.</param>
        /// <returns></returns>
        public ConstituentContactTrackingListViewModel GetConstituentContactTrackingListViewModel(string vmPath, bool persistState, ConstituentContactTrackingListViewModel contextData, bool loadMore)
        {
            // key of ConstituentContactTrackingListViewModel
            var vmKey = SessionKey + "." + contextData.ViewModelGuid;

            // When persistState is false, session is never read, so a new model with the default
            // date range is built each time and is not saved.
            ConstituentContactTrackingListViewModel model = null;

            if (persistState)
                model = State.Session.Get<ConstituentContactTrackingListViewModel>(vmKey);

            if (model == null)
            {
                model = new ConstituentContactTrackingListViewModel();

                model.ContactDateTo = Global.App.ServerDateTime.Date;
                // The default range ends today and starts a parameter-driven number of months
                // earlier. A parameter value of 6 gives a range starting six months before today.
                model.ContactDateFrom = Global.App.ServerDateTime.Date.AddMonths(CachedApplicationParameter.GetParameterValue<short>("MRM", "ORDERVIEWMONTHLIMIT") * -1);

                model.ViewModelGuid = contextData.ViewModelGuid;
            }
            else
            {
                model.Issues.Clear();
            }
           

            // Context values are applied after the defaults, so dates sent by the caller take the
            // place of the defaults.
            Utility.CopyValues(contextData, model);           

            int maxResultCount = 20;
            // Each load-more adds 20 to the current MaxRecordsReturn.
            if (loadMore)
                model.MaxRecordsReturn += maxResultCount;

            model.ContactTrackingList = new List<ContactTrackingVM>();

            CustomerActivityViewList activities = (CustomerActivityViewList)Global.GetCollection(new BusinessContext(model.UserID, model.ORGID, model.ORGUNITID), NamespaceEnum.CustomerInfo, "CustomerActivityViewList");

            // When no collection is returned, the list stays empty and the model is still
            // returned.
            if (activities != null)
            {
                activities.Filter.Add("ContactTrackingFlag", "Y");
                if (string.IsNullOrEmpty(model.ContactTrackingFilter))
                {
                    // An empty filter falls back to "1", and that value is written back onto the
                    // model.
                    model.ContactTrackingFilter = "1";
                }
                // "1" keeps unresolved activities only. "2" also keeps only those with no
                // follow-up date or one before today. Any other value adds no resolved filter.
                switch (model.ContactTrackingFilter)
                {
                    case "1":
                        activities.Filter.Add("ResolvedFlag", "N");
                        break;
                    case "2":
                        activities.Filter.Add("ResolvedFlag", "N");
                        activities.Filter.Add(new FilterItem(string.Format(" FOLLOWUP_DATE IS NULL OR (FOLLOWUP_DATE < '{0}' )", Global.App.ServerDateTime.Date.ToString())));
                        break;
                }

                // DateTime.MinValue means the lower date bound is not set, so no lower filter is
                // added.
                if (model.ContactDateFrom != DateTime.MinValue)
                {
                    activities.Filter.Add(new FilterItem(string.Format(" ACTIVITY_DATE IS NULL OR (ACTIVITY_DATE >= '{0}' )", model.ContactDateFrom.Date.ToString())));
                }

                if (model.ContactDateTo != DateTime.MinValue)
                {                    
                    // The upper bound is exclusive, one day past ContactDateTo, so the whole end
                    // day is included. A ContactDateTo of today keeps activities dated any time
                    // today.
                    activities.Filter.Add(new FilterItem(string.Format(" ACTIVITY_DATE IS NULL OR (ACTIVITY_DATE < '{0}' )", model.ContactDateTo.AddDays(1).Date.ToString())));
                }

                // One extra row is requested so HasMoreRecords can be set without a separate count
                // query.
                activities.MaximumRows = model.MaxRecordsReturn + 1;
                // The customer matches as the main, reference or on-behalf party. Single quotes in
                // the master id are doubled to fit the quoted literal, and a null id becomes
                // empty.
                activities.Filter.Add(new FilterItem(string.Format(@"((MASTER_CUSTOMER_ID ='{0}' AND SUB_CUSTOMER_ID='{1}') OR (REFERENCE_MAST_CUST ='{0}' AND REFERENCE_SUB_CUST='{1}') OR (ON_BEHALF_MAST_CUST ='{0}' AND ON_BEHALF_SUB_CUST='{1}'))",
                                                        (model.MasterCustomerId ?? string.Empty).Replace("'", "''"), model.SubCustomerId)));
                // Newest activities come first, so the extra row is the oldest one.
                activities.SortProperties.Add("ActivityDate", SortDirection.Descending);
                activities.Fill();

                // True only when exactly MaxRecordsReturn + 1 rows came back.
                model.HasMoreRecords = (activities.Count == model.MaxRecordsReturn + 1);
                if (activities != null && activities.Count > 0)
                {
                    foreach (CustomerActivityView activity in activities)
                    {
                        ContactTrackingVM item = new ContactTrackingVM();
                        //Update contact tracking details
                        CommonHelper.UpdateViewModel(activity, item, true);
                        // A MinValue date means there is no value, so it is shown as an empty
                        // string instead of a formatted date.
                        if (item.ContactDate == DateTime.MinValue)
                        {
                            item.ContactDateString = string.Empty;
                        }
                        else
                        {
                            item.ContactDateString = activity.ActivityDate.GetDateAsFormattedString();
                        }

                        if (item.DueDate == DateTime.MinValue)
                        {
                            item.DueDateString = string.Empty;
                        }
                        else
                        {
                            item.DueDateString = activity.FollowupDate.GetDateAsFormattedString();
                        }

                        //Get Call Topic Description
                        if (!string.IsNullOrEmpty(item.CallTopic))
                        {
                            // The topic code list is fetched per row when a topic is set. If the
                            // code is not in the list, the raw code is shown as the description.
                            var callTopicCategory = GetCodeListByProperty(model.UserID, model.ORGID, model.ORGUNITID, @"CustomerInfo.ContactTrackingActivities.CallTopicCode").Collection;
                            if (callTopicCategory != null && callTopicCategory.Any(c => c.Code.Equals(item.CallTopic, StringComparison.InvariantCultureIgnoreCase)))
                            {
                                item.CallTopicDesc = callTopicCategory.FirstOrDefault(c => c.Code.Equals(item.CallTopic, StringComparison.InvariantCultureIgnoreCase)).Desc;
                            }
                            else
                            {
                                item.CallTopicDesc = item.CallTopic;
                            }
                        }

                        //Get Call Sub Topic Description
                        var extendedProperties = new Dictionary<string, object>
                        {
                            { "OrganizationId", model.ORGID},
                            { "OrganizationUnitId", model.ORGUNITID}
                        };
                        // A sub-topic is looked up only when both topic and sub-topic are set,
                        // because the topic code narrows the sub-topic list. An unknown sub-topic
                        // falls back to its raw code.
                        if (!string.IsNullOrEmpty(item.CallTopic) && !string.IsNullOrEmpty(item.CallSubTopic))
                        {
                            extendedProperties.Add(@"CallTopicCode", item.CallTopic);
                            var callSubTopicCategory = GetCodeListByProperty(model.UserID, model.ORGID, model.ORGUNITID, @"CustomerInfo.ContactTrackingActivities.CallTopicSubcode", extendedProperties).Collection;

                            if (callSubTopicCategory != null && callSubTopicCategory.Any(c => c.Code.Equals(item.CallSubTopic, StringComparison.InvariantCultureIgnoreCase)))
                            {
                                LookUpTypeViewModel lookUpItem = callSubTopicCategory.FirstOrDefault(c => c.Code.Equals(item.CallSubTopic, StringComparison.InvariantCultureIgnoreCase));
                                if (lookUpItem != null)
                                {
                                    item.CallSubTopicDesc = lookUpItem.Desc;
                                }
                            }
                            else
                            {
                                item.CallSubTopicDesc = item.CallSubTopic;
                            }
                        }

                        // Long activity text is cut for the list. A 120-character text becomes its
                        // first 90 characters plus "...", 93 characters in all.
                        if (!string.IsNullOrEmpty(item.ActivityText) && item.ActivityText.Length > 90)
                        {
                            item.ActivityText = item.ActivityText.Substring(0, 90) + "...";
                        }

                        model.ContactTrackingList.Add(item);
                    }
                }

                // The extra row is removed only after all rows are built. Because of the
                // descending sort, the oldest entry is the one dropped.
                if (model.HasMoreRecords) model.ContactTrackingList.RemoveAt(model.ContactTrackingList.Count - 1);
            }

            // Saving vmpath
            if (!string.IsNullOrEmpty(vmPath))
                model.VmPath = vmPath.Replace("-", ".");

            // Saving is tied to the same persistState flag as loading.
            if (persistState)
                State.Session.Set<ConstituentContactTrackingListViewModel>(vmKey, model);

            return model;
        }

        /// <summary>
        /// Copies the name fields onto the individual held in state.
        /// </summary>
        /// <param name="viewModel">The address viewmodel.</param>
        public void SaveIndividualCommunication(string vmPath, IndividualNameAndAddressViewModel viewModel)
        {
            // read back from state
            var apiObjKey = SessionKey + "." + vmPath + "." + viewModel.ViewModelGuid + "_" + "APIObj";
            // The key adds vmPath and an "_APIObj" suffix to the GUID. The individual collection
            // must already be in session under this exact key.
            var api = State.Session.Get<Milerel.API.Base.CustomerInfo.IndividualCustomers>(apiObjKey);
            // Only the first entry of the collection is changed. The method neither sets the
            // session value again nor persists the change.
            var individual = ((IndividualCustomers)api)[0];

            // The ids and name parts are copied straight from the view model, so empty or null
            // values overwrite the current ones.
            individual.MasterCustomerId = viewModel.MasterCustomerId;
            individual.SubCustomerId = viewModel.SubCustomerId;
            individual.FirstName = viewModel.FirstName;
            individual.MiddleName = viewModel.MiddleName;
            individual.LastName = viewModel.LastName;
            individual.NamePrefix = viewModel.Prefix;
            individual.NameSuffix = viewModel.Suffix;
        }
    }
}
