/*
 * Saves a business object collection and reports the outcome in an ActionResult, using shared
 * session state to hold collections between calls. SaveBusinessObjectCollection tries a save
 * first. If that save fails and the caller supplied issue responses, it copies those responses
 * onto the matching raised issues by key and retries once. On success the session entry and the
 * cache item under the result's session key are removed. On failure the collection is stored back
 * in session and its validation issues are returned.
 */
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.Web.Common.State;
using Milerel.Web.Common.Infrastructure;
using System;

namespace Milerel.Web.UI
{
    public static class ActionHandler
    {
        /// <summary>
        /// Fetched once during static initialization and shared by every session read and write in
        /// this class.
        /// </summary>
        public static readonly IState State = StateConfiguration.GetStateInstance();

        internal static string GetUniqueKey()
        {
            // Yields "UIAction-" followed by a new GUID string, so each call returns a distinct
            // key.
            return string.Format("UIAction-{0}", Guid.NewGuid().ToString());
        }

        public static T GetBOCFromSession<T>(string sessionKey)
        {
            return State.Session.Get<T>(sessionKey);
        }

        public static void SetBOCToSession<T>(string sessionKey, T Collection)
        {
            State.Session.Set(sessionKey, Collection);
            State.Session.Save();
        }

        internal static ActionResult SaveBusinessObjectCollection(BusinessObjectCollection collection, ActionResult actionResult)
        {
            try
            {
                actionResult.Success = collection.Save();
                if (!actionResult.Success)
                {
                    // The retry only happens when the caller provided responses; a null or empty
                    // collection leaves the first failed save as final.
                    if (actionResult.IssueCollection != null && actionResult.IssueCollection.Count > 0)
                    {
                        SetDefaultResponses(collection.ValidationIssues, actionResult.IssueCollection);
                        actionResult.Success = collection.Save();
                    }
                }

                if (actionResult.Success)
                {
                    // After success, I clear the Session objects.
                    State.Session.Remove(actionResult.SessionKey);
                    State.Session.Save();
                    Global.CacheManager.Provider.RemoveItem(actionResult.SessionKey);
                }
                else
                {
                    // If failure, I keep the objects in session.
                    SetBOCToSession<BusinessObjectCollection>(actionResult.SessionKey, collection);
                    actionResult.IssueCollection = collection.ValidationIssues;
                }
            }
            catch (Exception ex)
            {
                // An exception from either save attempt or from the session and cache calls
                // becomes a failed result whose message names the collection.
                actionResult.ErrorMessage = "Exception occured while saving collection " + collection.Name + " : " + ex.Message;
                actionResult.Success = false;
            }

            return actionResult;
        }

        /// <summary>
        /// This assigns the default responses provided. It takes the first match as selected response.
        /// </summary>
        /// <param name="issuesRaised"></param>
        /// <param name="resposeProvided"></param>
        internal static void SetDefaultResponses(IssuesCollection issuesRaised, IssuesCollection resposeProvided)
        {
            // Nothing is applied if either collection is empty; otherwise each provided issue's
            // response is applied through its key.
            if (issuesRaised.Count > 0 && resposeProvided.Count > 0)
            {
                foreach (IssueBase issue in resposeProvided)
                {
                    SetResponseForSpecificIssueByKey(issuesRaised, issue.Key, issue.Response);
                }
            }
        }

        internal static void SetResponseForSpecificIssueByKey(IssuesCollection issues, string key, IssueResponse response)
        {
            // At the top level only.
            IssueBase foundIssue = issues[key];
            // An unknown key changes nothing.
            if (foundIssue != null)
            {
                foundIssue.Responses.SelectedResponse = response;
            }
        }
    }
}
