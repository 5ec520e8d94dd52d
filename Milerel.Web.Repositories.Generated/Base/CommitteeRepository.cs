/*
 * Builds the view models for a committee module and caches them in session state under SessionKey
 * plus the caller's ViewModelGuid. Each builder reads the session copy first when persistState is
 * set. Otherwise it loads the committee record through a CommitteeCustomers collection filtered by
 * master and sub customer id, maps its fields, and stores the result back. Editing the primary
 * contact takes three steps: GetCommitteePrimaryContactViewModel caches the model and the loaded
 * collection under two keys, SaveAndLoadChooser refreshes the nested lookup, and
 * UpdatePrimaryContact pushes the edits into that collection and saves it. The summary view
 * records a recent-item key that GetHomeViewModel parses back into customer ids.
 */
using Milerel.Logging;
using Milerel.Web.Common;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.Committee;
using Milerel.Web.Models.Generated.Committee.Contexts;
using Milerel.Web.Repositories.Generated.Interfaces;
using System.Dynamic;
using System.Linq.Expressions;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using TIMSS.Enumerations;
using TIMSS.Common;
using Milerel.BusinessHelper;
using Milerel.API.Core;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Base;
using Milerel.API.Base.CommitteeInfo;
using Milerel.API.Generated.CommitteeInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Community;
using Milerel.API.Generated.MembershipInfo;
using Milerel.API.Generated;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.Web.Repositories.Shared;
using Milerel.Web.UI.Action;
using Milerel.Web.Models.Shared;
using ModuleContext = Milerel.Web.Models.Generated.Committee.Contexts.ModuleContext;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Shared.Search;
namespace Milerel.Web.Repositories.Generated.Base
{
    /// <summary>
    /// Repository behind the committee controller; State and SessionKey are not declared here, and
    /// most methods use them as the session store and key prefix.
    /// </summary>
    public class CommitteeRepository : BaseControllerRepository, ICommitteeRepository
    {
        /// <summary>
        /// Every GetSearchBoxViewModel call is delegated to this instance, which is created along
        /// with the repository.
        /// </summary>
        Milerel.Web.Repositories.Shared.Interfaces.ICommitteeSearchRepository searchRepository = new CommitteeSearchRepository();
        /// <summary>
        /// This instance is created without a State, so GetXMLGenericLookUpViewModel gives it this
        /// repository's State before first use.
        /// </summary>
        Milerel.Web.Repositories.Shared.Interfaces.IChooserRepository chooserRepostiory = new ChooserRepository();
        private Logger _logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Used by UpdatePrimaryContact to copy answered validation questions onto the business
        /// object before saving.
        /// </summary>
        Milerel.Web.Repositories.Shared.Interfaces.ISharedRepository sharedRepository = new SharedRepository();
        /// <summary>
        /// Builds the home view with up to ten recently visited committees for the user in
        /// contextData, scoped by user, org and org unit; the model is cached per ViewModelGuid but
        /// its recent list is rebuilt each call.
        /// </summary>
        public HomeViewModel GetHomeViewModel(string vmPath, bool persistState, HomeViewModel contextData, string loadMore = null)
        {
            // Define a cache object id to  persist state
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            // Stays null when persistState is false, so a new model is built on every call in that
            // mode.
            HomeViewModel homeViewModel = null;
            if (persistState)
                homeViewModel = State.Session.Get<HomeViewModel>(sessionKey);
            /// Check to see if it already exists in our session store
            if (homeViewModel == null)
            /// If not create it here
            {
                // Start building the ViewModel
                homeViewModel = new HomeViewModel();
                /// Set View Model Guid
                homeViewModel.ViewModelGuid = contextData.ViewModelGuid;
                // The list is only created for a new model; a model restored from session keeps
                // its list, which is cleared below.
                homeViewModel.RecentConstituents = new List<RecentConstituent>();
            }
            // Caps the recent list at 10 entries; the list is rebuilt on every call, so a model
            // restored from session is refilled rather than extended.
            int maxRecentPagesRecords = 10;
            homeViewModel.RecentConstituents.Clear();
            // These are the items written under the "Committee" category by
            // GetCommitteeSummaryViewModel.
            var rcntPages = Milerel.BusinessHelper.RecentItemHistory.GetRecentItemsForUser(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "Committee");
            // Newest first, so the cap keeps the most recently accessed committees.
            foreach (var rcntPg in rcntPages.OrderByDescending(ih => ih.LastAccessTimestamp))
            {
                // Stops after ten entries, e.g. with 14 recent items only the ten newest are
                // added.
                if (homeViewModel.RecentConstituents.Count >= maxRecentPagesRecords)
                {
                    break;
                }
                RecentConstituent recentConstituent = new RecentConstituent();
                // UserId carries the whole stored key, separator included.
                recentConstituent.UserId = rcntPg.UniqueKey;
                recentConstituent.LabelName = rcntPg.Description;
                // Keys are written as "MasterId | SubId". The split pattern absorbs spaces around
                // the pipe, so "C100 | 0" yields MasterCustomerId "C100" and SubCustomerId 0. A
                // key with no pipe leaves both fields unset, and a non-numeric second part makes
                // Convert.ToInt32 throw.
                if (rcntPg.UniqueKey.Contains("|"))
                {
                    recentConstituent.SubCustomerId = Convert.ToInt32(Regex.Split(rcntPg.UniqueKey, "[ ]*\\|[ ]*")[1]);
                    recentConstituent.MasterCustomerId = Regex.Split(rcntPg.UniqueKey, "[ ]*\\|[ ]*")[0];
                }
                homeViewModel.RecentConstituents.Add(recentConstituent);
            }
            // Turns a route-style path into a dotted one, e.g. "Committee-Home" becomes
            // "Committee.Home"; an empty vmPath leaves the existing VmPath untouched.
            if (!string.IsNullOrEmpty(vmPath)) homeViewModel.VmPath = vmPath.Replace("-", ".");
            // Saved after the list rebuild so the next call with the same guid starts from this
            // model.
            if (persistState) State.Session.Set<HomeViewModel>(sessionKey, homeViewModel);
            /// Return the ctrlVM we have built and persisted in cache
            return homeViewModel;
        }

        /// <summary>
        /// Thin pass-through so the controller only depends on this repository.
        /// </summary>
        public BaseSearchVM GetSearchBoxViewModel(string vmPath, bool persistState)
        {
            return searchRepository.GetSearchBoxViewModel(vmPath, persistState);
        }

        /// <summary>
        /// Builds the header data for a committee detail page. A model found in session is returned
        /// as it is, with no reload and no change to VmPath or contextData.
        /// </summary>
        public virtual DetailViewModel GetDetailViewModel(string vmPath, bool persistState, Milerel.Web.Models.Generated.Committee.Contexts.ModuleContext contextData)
        {
            // Define a cache object id to be either persisted or retrieved from session store
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            DetailViewModel detailViewModel = null;
            if (persistState)
                detailViewModel = State.Session.Get<DetailViewModel>(sessionKey);
            /// Check to see if it already exists in our session store
            if (detailViewModel == null)
            /// If not create it here
            {

                // Start building the ViewModel
                detailViewModel = new DetailViewModel();
                // Looks up the committee by the ids in contextData; null means no matching record.
                var committeeCustomer = GetCommitteeAPIObj(
                                            contextData.MasterCustomerId,
                                            contextData.SubCustomerId,
                                            contextData.UserID,
                                            contextData.ORGID,
                                            contextData.ORGUNITID);

                // When no committee matches, the model carries only VmPath and is still cached.
                if (committeeCustomer != null)
                {
                    detailViewModel.ConstituentName = committeeCustomer.LabelName;
                    detailViewModel.ConstituentId = committeeCustomer.MasterCustomerId;
                    detailViewModel.ConstituentType = committeeCustomer.CustomerClassCode;
                    // Also writes the name back into the caller's contextData, so the caller sees
                    // it after this returns.
                    contextData.ConstituentName = committeeCustomer.LabelName;
                    detailViewModel.PrimaryJobTitle = committeeCustomer.PrimaryJobTitle;
                    detailViewModel.PrimaryJobTitle = committeeCustomer.PrimaryJobTitle;
                }

                // Set the vmPath of the root instance view model
                detailViewModel.VmPath = vmPath;
                // Store final model in session state
                if (persistState) State.Session.Set<DetailViewModel>(sessionKey, detailViewModel);
            }
            // Return the model
            return detailViewModel;
        }

        /// <summary>
        /// Builds the committee summary card: names, class and status descriptions, address,
        /// primary contact details, current member count and phones. A fresh build also records the
        /// committee as a recent item for the user.
        /// </summary>
        public CommitteeSummaryViewModel GetCommitteeSummaryViewModel(string vmPath, bool persistState, Milerel.Web.Models.Generated.Committee.Contexts.ModuleContext contextData)
        {
            // Define a cache object id to be either persisted or retrieved from session store
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            CommitteeSummaryViewModel committeeSummaryViewModel = null;
            if (persistState)
                committeeSummaryViewModel = State.Session.Get<CommitteeSummaryViewModel>(sessionKey);

            /// Check to see if it already exists in our session store
            if (committeeSummaryViewModel == null)
            /// If not create it here
            {
                // Start building the ViewModel
                committeeSummaryViewModel = new CommitteeSummaryViewModel();
                // Same lookup as GetDetailViewModel; a null result leaves an empty model that is
                // still cached.
                var committeeCustomer = GetCommitteeAPIObj(
                                           contextData.MasterCustomerId,
                                           contextData.SubCustomerId,
                                           contextData.UserID,
                                           contextData.ORGID,
                                           contextData.ORGUNITID);
                if (committeeCustomer != null)
                {
                    // VmPath is set only inside this branch, so a model built for a missing
                    // committee has none.
                    committeeSummaryViewModel.VmPath = vmPath;
                    committeeSummaryViewModel.MasterCustomerId = contextData.MasterCustomerId;
                    // The job title comes from the incoming contextData, not from the loaded
                    // committee record.
                    committeeSummaryViewModel.PrimaryJobTitle = contextData.PrimaryJobTitle;
                    committeeSummaryViewModel.LabelName = committeeCustomer.LabelName;
                    committeeSummaryViewModel.LastName = committeeCustomer.LastName;
                    committeeSummaryViewModel.ImageUrl = Milerel.Web.Common.Utils.GetImageUrl(committeeCustomer.ImageId, committeeCustomer.RecordType);
                    committeeSummaryViewModel.ConstituentName = committeeCustomer.LabelName;
                    committeeSummaryViewModel.CommitteeClassCode = committeeCustomer.CustomerClassCode;
                    // GetCodeDetail resolves the stored code to its description for display; the
                    // raw code is kept in the neighbouring Code property.
                    committeeSummaryViewModel.CommitteeClass = committeeCustomer.GetCodeDetail("CustomerClassCode").Description;
                    committeeSummaryViewModel.CommitteeStatusCode = committeeCustomer.CustomerStatusCode;
                    committeeSummaryViewModel.CommitteeStatus = committeeCustomer.GetCodeDetail("CustomerStatusCode").Description;
                    committeeSummaryViewModel.MasterCustomerId = committeeCustomer.MasterCustomerId;

                    // The address label is only filled when the committee has a primary address;
                    // otherwise it keeps its default.
                    if (committeeCustomer.PrimaryAddress != null)
                        committeeSummaryViewModel.FormattedAddress = committeeCustomer.PrimaryAddress.AddressLabel;
                    if (committeeCustomer.PrimaryContactCustomer != null)
                    {
                        committeeSummaryViewModel.PrimaryContactPrimaryPhone = committeeCustomer.PrimaryContactCustomer.PrimaryPhone;
                        committeeSummaryViewModel.PrimaryContactPrimaryEmailAddress = committeeCustomer.PrimaryContactCustomer.PrimaryEmailAddress;
                        committeeSummaryViewModel.PrimaryContactLabelName = committeeCustomer.PrimaryContactCustomer.LabelName;
                        committeeSummaryViewModel.PrimaryUrl = committeeCustomer.PrimaryContactCustomer.PrimaryUrl;
                        // These filters narrow the contact's communications to active, primary WEB
                        // entries before Fill, so the first record below is that entry.
                        committeeCustomer.PrimaryContactCustomer.Communications.Filter.Add("CommTypeCode", "WEB");
                        committeeCustomer.PrimaryContactCustomer.Communications.Filter.Add("PrimaryFlag", "Y");
                        committeeCustomer.PrimaryContactCustomer.Communications.Filter.Add("ActiveFlag", "Y");
                        committeeCustomer.PrimaryContactCustomer.Communications.Fill();
                        // Guards the index access; with no matching WEB entry
                        // PrimaryUrlCommLocation keeps its default.
                        if (committeeCustomer.PrimaryContactCustomer.Communications.Count > 0)
                        {
                            committeeSummaryViewModel.PrimaryUrlCommLocation = committeeCustomer.PrimaryContactCustomer.Communications[0].GetCodeDetail("CommLocationCode").Description;
                        }

                        committeeSummaryViewModel.PrimaryContactPrimaryMobilePhone = committeeCustomer.PrimaryContactCustomer.PrimaryMobilePhone;
                    }
                    // Expand loads the current members so Count reflects the loaded rows.
                    committeeSummaryViewModel.MembersCount = committeeCustomer.CommitteeMembersCurrent.Expand().Count;
                    committeeSummaryViewModel.PrimaryEmailAddress = committeeCustomer.PrimaryEmailAddress;
                    // Sets the contact label again, giving an empty string rather than the default
                    // when the committee has no primary contact.
                    committeeSummaryViewModel.PrimaryContactLabelName = committeeCustomer.PrimaryContactCustomer != null ? committeeCustomer.PrimaryContactCustomer.LabelName : string.Empty;
                    committeeSummaryViewModel.PrimaryPhone = committeeCustomer.PrimaryPhone;
                    committeeSummaryViewModel.PrimaryMobilePhone = committeeCustomer.PrimaryMobilePhone;


                    // Records the visit with key MasterCustomerId + " | " + SubCustomerId, e.g.
                    // "C100 | 0", which GetHomeViewModel splits back. It runs only on a fresh
                    // build, so a summary served from session does not refresh the recent list.
                    Milerel.BusinessHelper.RecentItemHistory.SaveRecentItemsForUser(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), "Committee",
                   committeeCustomer.LabelName, committeeCustomer.MasterCustomerId + " | " + committeeCustomer.SubCustomerId.ToString());

                }
                // Store final model in session state
                if (persistState) State.Session.Set<CommitteeSummaryViewModel>(sessionKey, committeeSummaryViewModel);
            }
            // Return the model
            return committeeSummaryViewModel;
        }

        /// <summary>
        /// Loads one committee by master and sub id through a filtered CommitteeCustomers
        /// collection and returns its first row. It returns null when the collection cannot be
        /// created or no row matches.
        /// </summary>
        public CommitteeCustomer GetCommitteeAPIObj(string masterCustomerId, int subCustomerId, string userId, string orgID, string orgUnitId)
        {
            CommitteeCustomers committeeCustomerColl = (CommitteeCustomers)Global.GetCollection(
                                                new BusinessContext(userId, orgID, orgUnitId)
                                                , NamespaceEnum.CustomerInfo, "CommitteeCustomers");

            if (committeeCustomerColl != null)
            {
                committeeCustomerColl.Filter.Add("MasterCustomerId", masterCustomerId);
                // The filter takes string values, so the numeric sub id is converted, e.g. 0
                // becomes "0".
                committeeCustomerColl.Filter.Add("SubCustomerId", subCustomerId.ToString());
                committeeCustomerColl.Fill();


                // Only the first match is returned; any further rows with the same ids are
                // ignored.
                if (committeeCustomerColl.Count > 0)
                {
                    return committeeCustomerColl[0];
                }
            }
            return null;
        }


        /// <summary>
        /// Prepares the primary-contact edit model. The view model is cached under sessionKey, and
        /// the loaded CommitteeCustomers collection under sessionKey + "_APIOBJ", so
        /// UpdatePrimaryContact can save the same object later.
        /// </summary>
        public CommitteePrimaryContactViewModel GetCommitteePrimaryContactViewModel(
   string vmPath
   , bool persistState
   , CommitteePrimaryContactViewModel contextData)
        {
            // Define a cache object id to be either persisted or retrieved from session store
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            // Initialize  an instance of the main object
            CommitteePrimaryContactViewModel committeePrimaryContactViewModel = null;
            // Held outside the view model so the live business collection can be cached and reused
            // for the save.
            CommitteeCustomers committeeCustomersColl = null;
            CommitteeCustomer committeeCustomersObject = null;
            /// Have to pull out APIObj here because is not part of ViewModel
            if (persistState)
            {
                committeePrimaryContactViewModel = State.Session.Get<CommitteePrimaryContactViewModel>(sessionKey);
                // The collection comes back from session only when persistState is set; otherwise
                // it is reloaded below only when the view model is new.
                committeeCustomersColl = State.Session.Get<CommitteeCustomers>(sessionKey + "_APIOBJ");
            }
            if (committeePrimaryContactViewModel == null)
            {
                committeePrimaryContactViewModel = new CommitteePrimaryContactViewModel();
                committeePrimaryContactViewModel.ViewModelGuid = contextData.ViewModelGuid;
                committeePrimaryContactViewModel.CallerViewModelGuid = contextData.CallerViewModelGuid;
                // A fresh build always reloads the collection, replacing any copy read from
                // session.
                committeeCustomersColl = (CommitteeCustomers)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), NamespaceEnum.CustomerInfo, "CommitteeCustomers");
                if (committeeCustomersColl != null)
                {
                    committeeCustomersColl.Filter.Add("MasterCustomerId", contextData.MasterCustomerId);
                    committeeCustomersColl.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());
                    committeeCustomersColl.Fill();
                    if (committeeCustomersColl.Count > 0)
                    {
                        committeeCustomersObject = committeeCustomersColl[0];
                    }
                }
                if (committeeCustomersObject != null)
                {
                    // Fills the view model's matching properties from the loaded committee record.
                    CommonHelper.UpdateViewModel(committeeCustomersObject, committeePrimaryContactViewModel, true);
                    if (committeeCustomersObject.PrimaryContactCustomer != null)
                    {
                        // A primary contact with no primary address shows none.
                        committeePrimaryContactViewModel.FormattedAddress = committeeCustomersObject.PrimaryContactCustomer.PrimaryAddress?.Address?.FormattedAddress;
                    }
                }
                // VmPath is set only on a fresh build; a cached model keeps the path it was stored
                // with.
                committeePrimaryContactViewModel.VmPath = vmPath;
            }
            // Runs on both the fresh and cached paths, so incoming contextData values are applied
            // on every call.
            Milerel.Web.Models.Core.Utility.CopyValues(contextData, committeePrimaryContactViewModel);
            if (committeeCustomersColl != null && committeeCustomersColl.Count > 0)
            {
                // IsEditMode is true when the committee already has a primary contact. When no
                // collection row is available it keeps its previous or default value.
                committeePrimaryContactViewModel.IsEditMode = committeeCustomersColl[0].PrimaryContactCustomer != null;
            }
            if (persistState)
            {
                // Both entries are written together because UpdatePrimaryContact reads them as a
                // pair under the same guid.
                State.Session.Set<CommitteePrimaryContactViewModel>(sessionKey, committeePrimaryContactViewModel);
                State.Session.Set<CommitteeCustomers>(sessionKey + "_APIOBJ", committeeCustomersColl);
            }
            // return the model
            return committeePrimaryContactViewModel;
        }


        /// <summary>
        /// Applies edited primary-contact values and saves the committee. It expects an earlier
        /// GetCommitteePrimaryContactViewModel call with persistState set and the same
        /// ViewModelGuid. When persistState is false or no cached model exists, it returns null.
        /// </summary>
        public CommitteePrimaryContactViewModel UpdatePrimaryContact(
        string vmPath
        , bool persistState
        , CommitteePrimaryContactViewModel contextData)
        {
            // Define a cache object id to be either persisted or retrieved from session store
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            // Initialize  an instance of the main object
            CommitteePrimaryContactViewModel committeePrimaryContactViewModel = null;
            CommitteeCustomers committeeCustomersColl = null;
            CommitteeCustomer committeeCustomersObject = null;

            /// Have to pull out APIObj here because is not part of ViewModel
            if (persistState)
            {
                committeePrimaryContactViewModel = State.Session.Get<CommitteePrimaryContactViewModel>(sessionKey);
                committeeCustomersColl = State.Session.Get<CommitteeCustomers>(sessionKey + "_APIOBJ");
            }
            if (committeePrimaryContactViewModel != null)
            {
                // Uses the first row of the cached collection, the same record the edit model was
                // filled from.
                committeeCustomersObject = committeeCustomersColl[0];
                // Merges the submitted values into the cached model first, then copies the merged
                // model onto the business object, so the object receives both cached and submitted
                // fields.
                Milerel.Web.Models.Core.Utility.CopyValues(contextData, committeePrimaryContactViewModel, true);
                CommonHelper.UpdateBusinessObject(committeePrimaryContactViewModel, committeeCustomersObject);
                // Answers to validation questions are copied before Save so the save runs with
                // them attached to the record.
                sharedRepository.CopyValidationQuestionAnswersToAPI(committeePrimaryContactViewModel.Issues, committeeCustomersObject.ValidationIssues);
                committeePrimaryContactViewModel.VmPath = vmPath;
                // Saving the collection persists the edited committee row.
                committeeCustomersColl.Save();
                // With no issues, both session entries are removed and a later update with this
                // guid returns null. With issues, they stay so the user can correct the input and
                // resubmit against the same cached object.
                if (committeeCustomersColl.ValidationIssues.Count == 0)
                {
                    State.Session.Remove(sessionKey + "_APIOBJ");
                    State.Session.Remove(sessionKey);
                }
                // Replaces the model's issues with the collection's current ones; e.g. two issues
                // give indexes 0 and 1, each converted to the view's issue type.
                committeePrimaryContactViewModel.Issues.Clear();
                committeePrimaryContactViewModel.Issues.AddRange(
                    Enumerable.Range(0, committeeCustomersColl.ValidationIssues.Count)
                    .Select(i => committeeCustomersColl.ValidationIssues[i])
                    .Select(validationIssue => new SharedRepository().ConvertValidationIssue(validationIssue)));
            }
            return committeePrimaryContactViewModel;
        }



        /// <summary>
        /// Refreshes the generic lookup chooser nested in the cached primary-contact model, applies
        /// the submitted values, and stores the model again under the same key.
        /// </summary>
        public CommitteePrimaryContactViewModel SaveAndLoadChooser(
        string vmPath
        , bool persistState
        , CommitteePrimaryContactViewModel contextData)
        {
            // Define a cache object id to be either persisted or retrieved from session store
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            // Initialize  an instance of the main object
            CommitteePrimaryContactViewModel committeePrimaryContactViewModel = null;
            if (persistState)
            {
                committeePrimaryContactViewModel = State.Session.Get<CommitteePrimaryContactViewModel>(sessionKey);
            }

            // The chooser is rebuilt before contextData is merged, and its result is set on the
            // cached model.
            UpdateChooserVMs(
               vmPath
               , committeePrimaryContactViewModel
               , contextData);

            Milerel.Web.Models.Core.Utility.CopyValues(contextData, committeePrimaryContactViewModel, true);
            // Falls back to the edit view path when no vmPath is given; otherwise dashes become
            // dots, e.g. "Committee-Edit" becomes "Committee.Edit".
            committeePrimaryContactViewModel.VmPath = string.IsNullOrEmpty(vmPath) ? "CommittePrimaryContactEditView" : vmPath.Replace("-", ".");
            if (persistState)
            {
                State.Session.Set<CommitteePrimaryContactViewModel>(sessionKey, committeePrimaryContactViewModel);
            }
            /// Return the ctrlVM we have built and persisted in cache
            return committeePrimaryContactViewModel;
        }
        /// <summary>
        /// Attaches a lookup model to storeObj, at a path under the parent of vmPath. persistState
        /// is passed as false, so the lookup is not cached under its own key and is stored only as
        /// part of the parent model.
        /// </summary>
        private void UpdateChooserVMs(
        string vmPath
        , CommitteePrimaryContactViewModel storeObj
        , CommitteePrimaryContactViewModel contextData)
        {
            // With vmPath "Committee.Edit", GetParentVMPath(vmPath, 0) +
            // ".GenericLookUpControlView" gives the lookup's path; with no vmPath it is
            // "GenericLookUpControlView".
            storeObj.GenericLookUpViewModel = GetXMLGenericLookUpViewModel(
                string.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : Milerel.Web.Models.Core.Utility.GetParentVMPath(vmPath, 0) + ".GenericLookUpControlView"
              , false
              , contextData.GenericLookUpViewModel);
            // Links the lookup back to the primary-contact model that opened it, using that
            // model's guid.
            storeObj.GenericLookUpViewModel.CallerViewModelGuid = contextData.ViewModelGuid;
        }
        /// <summary>
        /// Returns the lookup model for a chooser, loading it through chooserRepostiory when it is
        /// not cached.
        /// </summary>
        private GenericLookUpViewModel GetXMLGenericLookUpViewModel(
              // Defines the path in the ViewModel hirerchy that is the target of this instance view model
              string vmPath
              // Set true to load the view model and save in the user session state storage, False otherwise
              , bool persistState
              // Set incoming values to initialize View Model
              , GenericLookUpViewModel contextData)
        {
            // A missing context or empty ChooserName yields a blank lookup model without touching
            // session or the chooser repository.
            if (contextData == null || (contextData != null && string.IsNullOrEmpty(contextData.ChooserName)))
            {
                return new GenericLookUpViewModel();
            }
            // Unlike the other keys here, this one includes vmPath, so lookups at different paths
            // with the same guid are cached separately.
            string sessionKey = SessionKey + "." + vmPath + "." + contextData.ViewModelGuid;

            // Initialize  an instance of the main object
            GenericLookUpViewModel genericLookUpViewModel = null;
            if (persistState)
                genericLookUpViewModel = State.Session.Get<GenericLookUpViewModel>(sessionKey);


            if (genericLookUpViewModel == null)
            {
                // Shares this repository's State with the chooser repository before its first use.
                if (chooserRepostiory.State == null)
                {
                    chooserRepostiory.State = State;
                }
                genericLookUpViewModel = chooserRepostiory.GetGenericLookUpViewModel(
                      vmPath
                    , true
                    , true
                    , contextData);
                genericLookUpViewModel.ViewModelGuid = contextData.ViewModelGuid;
                // Takes the guid from contextData so the loaded model matches the caller's lookup
                // instance.
                genericLookUpViewModel.VmPath = contextData.VmPath;
            }
            Milerel.Web.Models.Core.Utility.CopyValues(contextData, genericLookUpViewModel);
            // The final VmPath comes from the vmPath argument with dashes turned into dots,
            // whichever path built the model.
            genericLookUpViewModel.VmPath = vmPath.Replace("-", ".");
            if (persistState)
                State.Session.Set<GenericLookUpViewModel>(sessionKey, genericLookUpViewModel);
            // Return the model
            return genericLookUpViewModel;

        }


        public string GetCurrentMemberEmail(ModuleContext contextData)
        {
            CommitteeCustomer committeeAPIObj = GetCommitteeAPIObj(
                                          contextData.MasterCustomerId,
                                          contextData.SubCustomerId,
                                          contextData.UserID,
                                          contextData.ORGID,
                                          contextData.ORGUNITID);
            if (committeeAPIObj != null)
            {
                StringBuilder listEmails = new StringBuilder();
                var members = (Milerel.API.Generated.CommitteeInfo.CommitteeMembers)Global.GetCollection(new BusinessContext(contextData.UserID,
                                                            contextData.ORGID,
                                                            contextData.ORGUNITID)
                                                            , NamespaceEnum.CommitteeInfo, "CommitteeMembers");
                // The member query uses the ids from contextData, not the loaded committee object.
                members.Filter.Add("CommitteeMasterCustomer", contextData.MasterCustomerId);
                members.Filter.Add("CommitteeSubCustomer", contextData.SubCustomerId.ToString());
                // A member is current when the begin date is on or before the server's date.
                members.Filter.Add("BeginDate", QueryOperatorEnum.IsLessThanEquals,
                                    Functions.InvariantDateFormat(Global.App.ServerDateTime.Date));
                // The end date must be on or after that date; isnull maps a missing end date to
                // the server's date, so open-ended memberships count as current.
                members.Filter.Add(new FilterItem("isnull(End_Date, " + Functions.QuoteString(Functions.InvariantDateFormat(Global.App.ServerDateTime.Date)) + ")  >=  " + Functions.QuoteString(Functions.InvariantDateFormat(Global.App.ServerDateTime.Date))));
                // Expand loads the filtered members before they are enumerated.
                members.Expand();

                foreach (var item in members)
                {
                    // Items are cast to the base member type to read
                    // CommitteeMemberPrimaryEmailAddress.
                    Milerel.API.Base.CommitteeInfo.CommitteeMember member = (Milerel.API.Base.CommitteeInfo.CommitteeMember)item;
                    if (!string.IsNullOrEmpty(member.CommitteeMemberPrimaryEmailAddress))
                    {
                        listEmails.Append(member.CommitteeMemberPrimaryEmailAddress + ";");
                    }
                }
                return listEmails.ToString();
            }
            else
                return string.Empty;

        }
    }
}
