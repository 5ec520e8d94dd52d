/*
 * Provides two contact tracking operations for a constituent: one creates or edits a single
 * activity and saves it, and the other builds a filtered, paged activity list. Both keep a view
 * model in session under SessionKey plus the model's ViewModelGuid, and the edit path also stores
 * its API collection beside it under an "_APIObj" suffix. Posted values are merged into the stored
 * or freshly built model with Utility.CopyValues before any rules run. The edit path keeps its
 * session entries only when a persisted save returns validation issues, and the list path stores
 * its model after every call so load-more requests build on the previous item count.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Models.Shared.FileUpload;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.UI.Action;
using Milerel.API.Base.CustomerInfo;
using Milerel.API.Core;
using Milerel.API.Community;
using Milerel.CacheStore.Proxy;
using Milerel.Logging;
using TIMSS.Enumerations;
using Milerel.API.Generated.CustomerInfo;
using ContactTrackingActivities = Milerel.API.Base.CustomerInfo.ContactTrackingActivities;
using ContactTrackingActivity = Milerel.API.Generated.CustomerInfo.ContactTrackingActivity;
using static Milerel.API.Core.LookupEnums;



namespace Milerel.Web.Repositories.Generated.Base
{
    public partial class CRM360Repository : BaseControllerRepository, ICRM360Repository
    {
		#region CONTACT TRACKING-DETAIL-CONTACT-TRACKING-PAGE 
			
			

	        /// <summary>
	        /// Loads or builds the edit model and its API activity, merges the posted values,
	        /// applies the field rules, deletes attachments marked as deleted, saves the collection
	        /// and returns the model with converted validation issues. With persistState false,
	        /// session is never read, so every call starts from a fresh collection, but a clean
	        /// save still removes both session entries.
	        /// </summary>
	        public ConstituentCreateOrEditContactTrackingViewModel UpdateContactTrackingVMAndAPIObj(string vmPath, bool persistState, ConstituentCreateOrEditContactTrackingViewModel contextData)
	        {
		        // The same key, with the "_APIObj" suffix, holds the API collection, so the model
		        // and the collection are always read, written and removed as a pair.
		        var sessionKey = SessionKey + "." + contextData.ViewModelGuid;
                ConstituentCreateOrEditContactTrackingViewModel storeObj = null;
                ContactTrackingActivities activities = null;
                ContactTrackingActivity contactTrackingActivity = null;

                if (persistState)
		        {
		        	 // If the model is missing, the branch below replaces activities too, so a
		        	 // stored collection is only used together with its stored model.
		        	 storeObj = State.Session.Get<ConstituentCreateOrEditContactTrackingViewModel>(sessionKey);
                     activities = State.Session.Get<ContactTrackingActivities>(sessionKey + "_APIObj");
		        }
                if (storeObj == null)
                {
                    storeObj = new ConstituentCreateOrEditContactTrackingViewModel();
                    storeObj.ViewModelGuid = contextData.ViewModelGuid;

                    contactTrackingActivity = null;
                    // A fresh collection scoped to the user, organization and unit; the two
                    // filters below narrow it to the one constituent.
                    activities = (ContactTrackingActivities)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), NamespaceEnum.CustomerInfo, "ContactTrackingActivities");
                    if (activities != null)
                    {
                        activities.Filter.Add("MasterCustomerId", contextData.MasterCustomerId);
                        activities.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());

                        if (activities != null)
                        {
                            // A nonzero ID means edit: the activity ID is added to the filter,
                            // Fill loads the rows and the first row is used. Zero means create:
                            // Add appends a new activity and its default values seed the model.
                            if (contextData.ContactTrackingID != 0)
                            {
                                activities.Filter.Add("CustomerActivityId", contextData.ContactTrackingID.ToString());
                                activities.Fill();
                                contactTrackingActivity = activities[0];
                            }
                            else
                            {
                                contactTrackingActivity = (ContactTrackingActivity)activities.Add();
                                // The session key was already built from the incoming Guid, so
                                // replacing ViewModelGuid here does not change where this
                                // request's state is stored.
                                storeObj.ViewModelGuid = contactTrackingActivity.Guid;
                                storeObj.ContactDate = contactTrackingActivity.ActivityDate;
                                storeObj.DueDate = contactTrackingActivity.FollowupDate;
                                storeObj.ContactType = contactTrackingActivity.ActivityCode;
                                storeObj.ContactTrackingID = contactTrackingActivity.CustomerActivityId;
                                storeObj.MasterCustomerId = contextData.MasterCustomerId;
                                storeObj.SubCustomerId = contextData.SubCustomerId;
                            }
                        }
                    }
                }
                else
                {
                    // On the stored path the activity is found again in the session collection by
                    // matching CustomerActivityId to the model's ContactTrackingID; the as cast
                    // gives null when nothing matches.
                    contactTrackingActivity = activities.FirstOrDefault(p => ((ContactTrackingActivity)p).CustomerActivityId == storeObj.ContactTrackingID) as ContactTrackingActivity;
                }
                // Code lists and choosers are refreshed before the posted values are copied, so
                // the topic passed here is the stored or default one, not the posted one.
                this.UpdateCodeListOfVM(storeObj, contextData.UserID, contextData.ORGID, contextData.ORGUNITID, storeObj.Topic, false); 
            	this.UpdateChooserVMs(vmPath, storeObj, contextData.MasterCustomerId, contextData.SubCustomerId, contextData);
		        
		        // Posted values overwrite the stored ones here; every rule below works on the
		        // merged model.
		        Utility.CopyValues<ConstituentCreateOrEditContactTrackingViewModel>(contextData, storeObj, false);
		        

                // ORG MasterCustomerId Chooser
                if (!string.IsNullOrEmpty(storeObj.OrgMasterCustomerId) && !(storeObj.MasterCustomerId.Equals(storeObj.OrgMasterCustomerId)))
                    storeObj.MasterCustomerId = storeObj.OrgMasterCustomerId;

                // Reset DueDate
                if (storeObj.DueDate != null && contextData.DueDate == null)
                    storeObj.DueDate = null;

                // Completed
                if (storeObj.Completed != null && !(bool)storeObj.Completed)
                {
                    // Only an explicit false clears Date to DateTime.MinValue; a null Completed
                    // leaves Date unchanged.
                    storeObj.Date = DateTime.MinValue;
                }

                // Set Time for Contact Date
                DateTime serverTime = Global.App.ServerDateTime;
                // Keeps the chosen calendar day and takes hour through millisecond from the server
                // clock, so a date picked without a time still gets the current server time.
                storeObj.ContactDate = new DateTime(storeObj.ContactDate.Year, storeObj.ContactDate.Month, storeObj.ContactDate.Day, serverTime.Hour, serverTime.Minute, serverTime.Second, serverTime.Millisecond);

                // Edit CreateVM => BO
                CommonHelper.UpdateBusinessObject(storeObj, contactTrackingActivity);


                // Delete contact tracking document
                // Attachments are matched to stored documents by file name against
                // DocumentDescription, so every stored document with that description is deleted,
                // not just one.
                if (storeObj.Attachments.Any(a => a.IsDeleted == true))
                {
                    // string.Equals here is exact and case-sensitive, so an attachment named
                    // "A.pdf" does not match a document described as "a.pdf".
                    foreach (FileDetailViewModel item in storeObj.Attachments.Where(a => a.IsDeleted == true))
                    {
                        var matchedItems = contactTrackingActivity.ActivityDocs.FindAll(d => d.DocumentDescription.Equals(item.FileName));
                        
                        if (matchedItems != null && matchedItems.Count > 0)
                        {
                            foreach (CustomerActivityDocument doc in matchedItems)
                            {
                                // Each match is removed by its own document ID, so duplicates
                                // sharing one description are all deleted.
                                contactTrackingActivity.DeleteActivityDocument(doc.CustomerActivityDocumentId);
                            }
                        }
                    }
                }
            
                // Saving to the database
                activities.Save();
                
                // A failed persisted save keeps the model and the collection, so the next post
                // resumes the same activity with its unsaved changes still in place.
                if (persistState && activities.ValidationIssues.Count > 0)
                {
                    State.Session.Set<ConstituentCreateOrEditContactTrackingViewModel>(sessionKey, storeObj);
                    State.Session.Set<ContactTrackingActivities>(sessionKey + "_APIObj", activities);
                }
                // A clean save clears both entries whatever persistState was, so the next request
                // rebuilds from the database.
                if (activities.ValidationIssues.Count == 0)
                {
					State.Session.Remove(sessionKey  + "_APIObj");
					State.Session.Remove(sessionKey); 					
                }
                
                
                // Clearing first means the returned model carries only this save's issues.
                storeObj.Issues.Clear();
                
                // Issues are read by index from 0 to Count - 1 and converted one by one, keeping
                // their order.
                storeObj.Issues.AddRange(Enumerable.Range(0, activities.ValidationIssues.Count).Select(i => activities.ValidationIssues[i]).Select(validationIssue => sharedRepository.ConvertValidationIssue(validationIssue)));

				return storeObj;
	        }
		#endregion
		#region CONTACT TRACKING-LIST-VIEW 

		        /// <summary>
		        /// Returns the constituent's activity list filtered by state, staff, topic and
		        /// date, holding at most MaxItemsCount rows; a loadMore of "Items", in any letter
		        /// case, enlarges the page before the query runs.
		        /// </summary>
		        public ConstituentContactTrackingList GetConstituentContactTrackingListModel(string vmPath, ConstituentContactTrackingList context, string loadMore) 
		        {
				    // Both the first page size and the amount added by each load-more request.
				    int LOAD_MORE_NB = 20;

					string sessionKey = SessionKey + "." + context.ViewModelGuid;
					// Reusing the session model between requests is what lets MaxItemsCount grow
					// across load-more calls.
					ConstituentContactTrackingList contactTrackingList = State.Session.Get<ConstituentContactTrackingList>(sessionKey);


					if (contactTrackingList == null)
					{
					    contactTrackingList = new ConstituentContactTrackingList();
					    
                        contactTrackingList.ContactDateTo = Global.App.ServerDateTime.Date;
					    // The default window ends at today's server date and starts a
					    // parameter-driven number of months earlier; for example, a parameter of 6
					    // starts it six months back.
					    contactTrackingList.ContactDateFrom = Global.App.ServerDateTime.Date.AddMonths(CachedApplicationParameter.GetParameterValue<short>("MRM", "ORDERVIEWMONTHLIMIT") * -1);
						contactTrackingList.ViewModelGuid = context.ViewModelGuid;
					    // Defaults are the "Unresolved" state, no staff or topic filter, and one
					    // page of items.
					    contactTrackingList.StateFilter = "Unresolved";
                        contactTrackingList.AssignedToSelectedValue = "";
                        contactTrackingList.SelectedTopicValue = "";
                        contactTrackingList.MaxItemsCount = LOAD_MORE_NB;
                    }
                    else
                    {
                        // A reused model drops issues left over from the previous request.
                        contactTrackingList.Issues.Clear();
					}

                    Utility.CopyValues<ConstituentContactTrackingList>(context, contactTrackingList, false);
                    
                    // Example: a stored MaxItemsCount of 20 with loadMore "items" becomes 40; any
                    // other value leaves it at 20.
                    if (string.Equals(loadMore, "Items", StringComparison.InvariantCultureIgnoreCase))
                         contactTrackingList.MaxItemsCount += LOAD_MORE_NB;

                    Dictionary<string, object> filter = new Dictionary<string, object>() { { "ORG_ID", contactTrackingList.ORGID }, { "ORG_UNIT_ID", contactTrackingList.ORGUNITID } };
                    // Staff users are looked up for the list's organization and unit.
                    var list = Milerel.API.Base.Lookups.LookupManager.GetCodeList(new BusinessContext(UserID, ORGID, ORGUNITID), LookupType.LookupName, "DRATATIXSecUserLookup", filter);
                    if (list != null)
                    {
                        if (list.CodeList.Count > 0)
                        {
                            // The staff list is rebuilt, with a blank first entry, only when the
                            // lookup returns codes; otherwise the list already on the model stays.
                            contactTrackingList.StaffAssignedList = new List<LookUpTypeViewModel>();
                            contactTrackingList.StaffAssignedList.Add(new LookUpTypeViewModel() { Code = "", Desc = "" });
                            foreach (var item in list.CodeList)
                            {
                                contactTrackingList.StaffAssignedList.Add(new LookUpTypeViewModel() { Code = item.Code, Desc = item.Description });
                            }
                        }
                    }

                    var topics = GetCodeListByProperty(contactTrackingList.UserID, contactTrackingList.ORGID, contactTrackingList.ORGUNITID, "CustomerInfo.ContactTrackingActivities.CallTopicCode");
                    // A blank first entry lets "no topic" be chosen; the same list also supplies
                    // topic descriptions for the rows below.
                    topics.Collection.Insert(0, new LookUpTypeViewModel() { Code = "", Desc = "" });
                    contactTrackingList.Topics = topics.Collection;
			        
			        // Items are rebuilt from row 0 on every call, so a load-more returns all rows
			        // up to the new MaxItemsCount, not only the next page.
			        contactTrackingList.Items = new List<ConstituentContactTrackingListItem>();			        

			        // One row more than MaxItemsCount is requested to detect further rows. A
			        // StateFilter of "All" sends "Y" in the first flag and "Overdue" sends "Y" in
			        // the last; any other value sends "N". A cleared date filter widens the range
			        // to the SQL datetime limits.
			        var records = GetContactTrackingRecords.GetData(new BusinessContext(contactTrackingList.UserID, contactTrackingList.ORGID, contactTrackingList.ORGUNITID), contactTrackingList.UserID, contactTrackingList.ORGID, contactTrackingList.ORGUNITID, contactTrackingList.MasterCustomerId, contactTrackingList.SubCustomerId, 0, contactTrackingList.MaxItemsCount + 1, contactTrackingList.StateFilter == "All" ? "Y" : "N", contactTrackingList.AssignedToSelectedValue, contactTrackingList.SelectedTopicValue, !context.DateFilterCleared ? contactTrackingList.ContactDateFrom : System.Data.SqlTypes.SqlDateTime.MinValue.Value, !context.DateFilterCleared ? contactTrackingList.ContactDateTo : System.Data.SqlTypes.SqlDateTime.MaxValue.Value, contactTrackingList.StateFilter == "Overdue" ? "Y" : "N");

					// Example: with MaxItemsCount 20, 21 rows are requested; 21 returned rows set
					// HasMoreItems and the extra row is dropped, while 15 rows leave it false.
					contactTrackingList.HasMoreItems = records.Count == contactTrackingList.MaxItemsCount + 1;

					if (contactTrackingList.HasMoreItems)
					{
						records.RemoveAt(records.Count - 1);
					}

			        // Contact types are looked up once, outside the loop.
			        var contactType = GetCodeListByProperty(contactTrackingList.UserID, contactTrackingList.ORGID, contactTrackingList.ORGUNITID, "CustomerInfo.ContactTrackingActivities.CallTypeCode");

			        foreach (GetContactTrackingRecordsOutput record in records)
			        {
                        // Subtopics depend on each record's topic code, so one lookup runs for
                        // every row.
                        Dictionary<string, object> subtopicFilter = new Dictionary<string, object>();
                        subtopicFilter.Add("OrganizationId", contactTrackingList.ORGID);
                        subtopicFilter.Add("OrganizationUnitId", contactTrackingList.ORGUNITID);
                        subtopicFilter.Add("CallTopicCode", record.CallTopicCode);
                        var subtopics = GetCodeListByProperty(contactTrackingList.UserID, contactTrackingList.ORGID, contactTrackingList.ORGUNITID, "CustomerInfo.ContactTrackingActivities.CallTopicSubcode", subtopicFilter);
                        
			            // Codes are matched to descriptions without regard to case, and an
			            // unmatched code gives null. FollowUpsNumber is Cnt - 1, so a Cnt of 3
			            // shows 2 follow-ups. CompletedDate is filled only when ResolvedFlag is
			            // true, and ContactTrackingId comes from ParentActivityId.
			            var item = new ConstituentContactTrackingListItem()
                        {
                            ContactDate = record.ActivityDate.GetDateAsFormattedString(),
                            ContactType = contactType.Collection.Where(c => c.Code.Equals(record.CallTypeCode, StringComparison.InvariantCultureIgnoreCase)).Select(x => x.Desc).FirstOrDefault(),
                            CallTopicDesc = topics.Collection.Where(c => c.Code.Equals(record.CallTopicCode, StringComparison.InvariantCultureIgnoreCase)).Select(x => x.Desc).FirstOrDefault(),
                            CallSubTopicDesc = subtopics.Collection.Where(c => c.Code.Equals(record.CallTopicSubcode, StringComparison.InvariantCultureIgnoreCase)).Select(x => x.Desc).FirstOrDefault(),
                            ActivityText = record.ActivityText,
			                DueDate = record.FollowupDate.GetDateAsFormattedString(),
			                AssignedTo = contactTrackingList.StaffAssignedList.Where(c => c.Code.Equals(record.StaffUserId, StringComparison.InvariantCultureIgnoreCase)).Select(x => x.Desc).FirstOrDefault(),
			                ContactTrackingId = (int)record.ParentActivityId,
			                FollowUpsNumber = record.Cnt - 1,
			                ActivityDocExits = record.ActivityDocumentExists == 1,
			                CompletedDate = record.ResolvedFlag == true ? record.ResolvedDate.GetDateAsFormattedString() : null,
			                IsCompleted = record.ResolvedFlag,
			                ConstituentName = record.PersonContacted,
			                CustomerClassCode = record.CustomerClassCode
			            };
                        contactTrackingList.Items.Add(item);
			        }

					// The model, with its filters and grown MaxItemsCount, is stored for the next
					// request under the same key.
					State.Session.Set<ConstituentContactTrackingList>(sessionKey, contactTrackingList);
					return contactTrackingList;
		        }
		#endregion
    }
}
