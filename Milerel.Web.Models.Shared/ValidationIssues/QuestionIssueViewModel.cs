/*
 * A free-choice question issue. SelectedResponse is the one field that CopyValidationResponses
 * carries across to a matching issue.
 */
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Shared.ValidationIssues
{
    [Serializable]
    public class QuestionIssueViewModel : BaseIssueViewModel
    {
        public QuestionIssueViewModel()
        {
            IssueType = "Question";
        }

        public List<QuestionIssueResponse> Responses { get; set; }
        public string SelectedResponse { get; set; }

        public override bool IsQuestion
        {
            get
            {
                return true;
            }
        }
    }
}
