/*
 * One demographic entry for a facility-access summary: a code, a subcode and an expiry date kept
 * as a display string.
 */
using System;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Shared;

namespace Milerel.Web.Models.Community.FacilityAccess
{
    [Serializable]
    public class FacilityDemographics : BaseSharedViewModel
    {
        public string DemographicCode { get; set; }
        public string DemographicSubCode { get; set; }
        public string ExpireDateString { get; set; }
    }
}
