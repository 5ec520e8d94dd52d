/*
 * One member of a membership unit shown on the facility-access summary. It is identified by a
 * master id and an integer sub id, with name and age kept as strings.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Shared;
using System;

namespace Milerel.Web.Models.Community.FacilityAccess
{
    [Serializable]
    public class FacilityMembershipUnit : BaseSharedViewModel
    {
        public string Name { get; set; }
        public string Age { get; set; }
        public string MasterCustomerId { get; set; }
        public int SubCustomerId { get; set; }
    }
}
