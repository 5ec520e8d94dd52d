/*
 * An address question issue that offers the user's address against a system-suggested one.
 * UseUserAddess tracks whether a system address exists: setting SystemAddress to text turns it
 * off, and setting it to null or empty turns it back on. Responses is null until assigned.
 */
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Shared.ValidationIssues
{
    [Serializable]
    public class AddressIssueViewModel : BaseIssueViewModel
    {
        private string _systemAddress;

        public AddressIssueViewModel()
        {
            IssueType = "Address";
            UseUserAddess = true;
            MarkAsGood = false;
        }
        public List<QuestionIssueResponse> Responses { get; set; }
        public string UserAddress { get; set; }
        public string SystemAddress
        {
            get
            {
                return _systemAddress;
            }
            set
            {
                // Because this setter overwrites UseUserAddess, any choice set before
                // SystemAddress is lost; set SystemAddress first.
                _systemAddress = value;
                UseUserAddess = string.IsNullOrEmpty(_systemAddress);
            }
        }

        public bool UseUserAddess { get; set; }
        public bool MarkAsGood { get; set; }
        public override bool IsQuestion
        {
            get
            {
                return true;
            }
        }
    }
}
