/*
 * One selectable answer for a question issue, as a key and a description.
 */
using System;

namespace Milerel.Web.Models.Shared.ValidationIssues
{
    [Serializable]
    public class QuestionIssueResponse
    {
        public string Key { get; set; }
        public string Description { get; set; }
    }
}
