/*
 * Reports a customer's profile completion: one flag for each of six sections, name through
 * relationship. It also carries an int percentage that nothing here derives from the flags.
 */
using Milerel.Web.Models.Shared;
using System;

namespace Milerel.Web.Models.Community.CRM360
{
    [Serializable]
    public class ProfileCompletionVM : BaseSharedViewModel
    {
        public string MasterCustomerId { get; set; }

        public int SubCustomerId { get; set; }

        public bool NameComplete { get; set; }

        public bool AddressComplete { get; set; }

        public bool DemographicComplete { get; set; }

        public bool ContactComplete { get; set; }

        public bool EmergencyComplete { get; set; }

        public bool RelationshipComplete { get; set; }

        public int ProfileCompletionPercentage { get; set; }
    }
}
