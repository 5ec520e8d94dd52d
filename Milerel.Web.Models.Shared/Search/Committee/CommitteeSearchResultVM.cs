/*
 * One committee row in a committee search result. It carries the committee's own contact details
 * and, separately, those of its primary contact.
 */
using System;

namespace Milerel.Web.Models.Shared.Search.Committee
{
    [Serializable]
    public class CommitteeSearchResultVM : ModuleContext
    {
        public string Mcid { get; set; }
        public int Scid { get; set; }
        public string LabelName { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Status { get; set; }
        public string Class { get; set; }
        /// <summary>
        /// This declaration hides ModuleContext.PrimaryJobTitle, so access through a base-typed
        /// reference uses the other property.
        /// </summary>
        public string PrimaryJobTitle { get; set; }
        public string FormattedAddress { get; set; }
        public string AddressTypeCode { get; set; }
        public string JobTitle { get; set; }
        public string PrimaryPhone { get; set; }
        public string PrimaryEmail { get; set; }
        public string PrimaryWebRecord { get; set; }
        public long ImageId { get; set; }
        public string ImageURL { get; set; }
        public string PrimaryMobilePhone { get; set; }
        public string PrimaryContactPrimaryPhone { get; set; }
        public string PrimaryContactPrimaryMobilePhone { get; set; }
        public string PrimaryContactPrimaryEmailAddress { get; set; }
        public string PrimaryContactLabelName { get; set; }

    }
}
