/*
 * An age and gender question issue. KeepParticipant stays null until an answer is recorded.
 */
using System;

namespace Milerel.Web.Models.Shared.ValidationIssues
{
    [Serializable]
    public class AgeGenderIssueViewModel : BaseIssueViewModel
    {
        public AgeGenderIssueViewModel()
        {
            IssueType = "AgeGender";
        }
        public bool? KeepParticipant { get; set; }
        public override bool IsQuestion
        {
            get
            {
                return true;
            }
        }
    }
}
