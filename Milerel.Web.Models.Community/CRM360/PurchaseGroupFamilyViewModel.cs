/*
 * Describes one purchasing group for a customer, along with its family members. The effective
 * dates appear twice, as DateTime values tagged with ApiMap and as display strings. Nothing here
 * keeps each pair in step.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Models.Shared;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Community.CRM360
{
    [Serializable]
    public class PurchaseGroupFamilyViewModel : BaseSharedViewModel
    {
        public string ObjectID { get; set; }

        public string PurchasingGroup { get; set; }

        public string PurchasingGroupDesc { get; set; }

        [ApiMap(propertyName: "EffectiveBeginDate")]
        public DateTime EffectiveBeginDate { get; set; }

        [ApiMap(propertyName: "EffectiveEndDate")]
        public DateTime EffectiveEndDate { get; set; }

        public string EffectiveBeginDateString { get; set; }

        public string EffectiveEndDateString { get; set; }

        public bool HasMorePurchasingGroup { get; set; }

        public string MasterCustomerId { get; set; }

        public int SubCustomerId { get; set; }

        /// <summary>
        /// Not created here, so null until assigned. Each entry is one PurchaseGroupFamilyMbr.
        /// </summary>
        public List<PurchaseGroupFamilyMbr> PurchasingGroupFamilyMbrs { get; set; }
    }
}
