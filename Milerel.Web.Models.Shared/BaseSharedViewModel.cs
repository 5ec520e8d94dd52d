/*
 * Base for shared view models that carry validation issues. Issues starts empty, and ErrorIssues
 * and QuestionIssues are lazy filtered views over it, keyed on each issue's IssueType string.
 * Error display defaults to the non-dismissible "Error" type.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web.Script.Serialization;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Shared.ValidationIssues;

namespace Milerel.Web.Models.Shared
{
    [Serializable]
    public class BaseSharedViewModel : BaseViewModel
    {
        public BaseSharedViewModel()
        {
            Issues = new List<BaseIssueViewModel>();
            ErrorDismissible = false;
            ErrorMessageType = "Error";
        }

        public List<BaseIssueViewModel> Issues { get; set; }

        public IEnumerable<BaseIssueViewModel> ErrorIssues
        {
            get
            {
                return Issues.Where(o => o.IssueType == "Error");
            }
        }
        public IEnumerable<BaseIssueViewModel> QuestionIssues
        {
            get
            {
                // These are the IssueType strings set by the question-style issue constructors; an
                // issue whose type string is not listed here appears in neither view.
                return
                    Issues.Where(
                        o => o.IssueType == "Question" || o.IssueType == "Address" || o.IssueType == "DuplicateCustomer" || o.IssueType == "AgeGender" || o.IssueType == "Grade");
            }
        }

        public string ErrorMessageType { get; set; }

        public bool ErrorDismissible { get; set; }

        [ScriptIgnore]
        public string ErrorMessageResourceKey { get; set; }
    }
}
