/*
 * Home-page model listing recent facility-access events. Each RecentFacilityAccess entry records
 * who entered, whether access was allowed and when, with the time as a display string.
 */
using Milerel.Web.Common.Models;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Community.FacilityAccess
{
    [Serializable]
    public class HomeViewModel : BaseViewModel
    {
        public HomeViewModel()
        {
            // The list starts empty so views can enumerate it without a null check.
            this.RecentFacilityAccess = new List<RecentFacilityAccess>();
        }

        public List<RecentFacilityAccess> RecentFacilityAccess { get; set; }
    }

    [Serializable]
    public class RecentFacilityAccess : BaseViewModel
    {
        public bool Access { get; set; }
        public string LabelName { get; set; }
        public string UserId { get; set; }
        public string MasterCustomerId { get; set; }
        public string SubCustomerId { get; set; }
        public string RecentDate { get; set; }
    }
}
