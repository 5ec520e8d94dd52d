/*
 * One related family member shown for purchasing group membership: the related customer key pair
 * and name, the reciprocal code, the group, age as text, and flags for active and for adding to
 * the group.
 */
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Community.CRM360
{
    [Serializable]
    public class PurchaseGroupFamilyMbr : BaseViewModel
    {
        public string ObjectID { get; set; }

        public int Index { get; set; }

        public bool ActiveFlag { get; set; }

        public bool AddToPGFlag { get; set; }

        public string EffectiveBeginDateString { get; set; }

        public string RelatedMasterCustomerId { get; set; }

        public int RelatedSubCustomerId { get; set; }

        public string RelatedName { get; set; }

        public string ReciprocalCode { get; set; }

        public string PurchasingGroup { get; set; }

        public string Age { get; set; }
    }
}
