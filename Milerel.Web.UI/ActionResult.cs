/*
 * Carries a save's outcome back to the caller. It starts as success, with an empty message and an
 * empty issue collection, plus the session key of the stored collection.
 */
using Milerel.API.Core.Validation;

namespace Milerel.Web.UI
{
    public class ActionResult
    {
        public string ErrorMessage { get; set; }
        public bool Success { get; set; }
        public string SessionKey { get; set; }
        public IssuesCollection IssueCollection { get; set; }

        public ActionResult(string sessionKey)
        {
            this.Success = true;
            this.ErrorMessage = string.Empty;
            this.IssueCollection = new IssuesCollection();
            this.SessionKey = sessionKey;
        }
    }
}
