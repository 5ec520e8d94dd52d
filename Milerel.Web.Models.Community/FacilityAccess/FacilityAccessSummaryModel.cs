/*
 * Summary of one constituent at facility check-in: identity, contact and address details, access
 * state, visit counts, membership, and lists of demographics and membership units. Almost every
 * value is a preformatted string or a flag, and no member here computes anything, so whatever
 * fills it decides each format.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Community.FacilityAccess
{
    [Serializable]
    public class FacilityAccessSummaryModel : BaseSharedViewModel
    {
        public string ImageUrl { get; set; }
        public string WebLogin { get; set; }
        public bool IsConstituentWebCredentialsCreated { get; set; }
        public string ConstituentName { get; set; }
        public string MasterCustomerId { get; set; }
        public int SubCustomerId { get; set; }
        public string FormattedAddress { get; set; }
        public string AccessStatus { get; set; }
        public string AccessLevel { get; set; }
        /// <summary>
        /// AccessGranted and AccessDenied are independent flags. Nothing here stops both being true
        /// or both being false.
        /// </summary>
        public bool AccessGranted { get; set; }
        public bool AccessDenied { get; set; }
        public string LastVisit { get; set; }
        public int VisitsLastMonth { get; set; }
        public int VisitsThisMonth { get; set; }
        public string Utilization { get; set; }
        public string OverviewUpdateDate { get; set; }
        public bool IsAccountDisabled { get; set; }
        public string MembershipStatus { get; set; }
        public string Gender { get; set; }
        public string Age { get; set; }
        public bool IsTowelService { get; set; }
        /// <summary>
        /// This property is getter-only with an initializer, so every instance returns the fixed
        /// text "Towel Service" and binding cannot change it. IsTowelService is the settable flag.
        /// </summary>
        public string TowelService { get; } = "Towel Service";

        public string MemberSince { get; set; }
        public string NickName { get; set; }
        public string SearchName { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string PrimaryPhone { get; set; }
        public string Branch { get; set; }
        public string SearchBranch { get; set; }
        public string Segmentation { get; set; }
        public string CompleteDetails { get; set; }
        public string Mode { get; set; }
        public long MaxQuerySize { get; set; }
        public string AlertMessage { get; set; }
        /// <summary>
        /// No constructor creates these two lists, so they stay null until a caller fills them.
        /// </summary>
        public List<FacilityDemographics> FacilityDemographicsListItems { get; set; }
        public List<FacilityMembershipUnit> FacilityMembershipUnitListItems { get; set; }
        public long ResetSearchScreenTimeInterval { get; set; }
        public string Membership { get; set; }
        public bool EnableAccessSound { get; set; }
    }

}
