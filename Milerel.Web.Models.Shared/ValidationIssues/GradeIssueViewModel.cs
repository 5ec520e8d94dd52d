/*
 * A grade question issue. GradeList is a public field created empty and, unlike the search lookup
 * lists, it is not marked NonSerialized.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.Shared.ValidationIssues
{
    [Serializable]
    public class GradeIssueViewModel : BaseIssueViewModel
    {
        public List<LookUpTypeViewModel> GradeList;
        public GradeIssueViewModel()
        {
            IssueType = "Grade";
            GradeList = new List<LookUpTypeViewModel>();
        }
        public bool AssignGrade { get; set; }
        public string Grade { get; set; }
        public override bool IsQuestion
        {
            get
            {
                return true;
            }
        }
    }
}
