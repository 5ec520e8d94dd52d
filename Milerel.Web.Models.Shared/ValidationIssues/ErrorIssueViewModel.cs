/*
 * The only issue type shown whose IsQuestion is false; it is listed under ErrorIssues.
 */
using System;

namespace Milerel.Web.Models.Shared.ValidationIssues
{
    [Serializable]
    public class ErrorIssueViewModel : BaseIssueViewModel
    {
        public ErrorIssueViewModel()
        {
            IssueType = "Error";
        }

        public override bool IsQuestion
        {
            get
            {
                return false;
            }
        }
    }
}
