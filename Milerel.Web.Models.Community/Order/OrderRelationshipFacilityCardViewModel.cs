/*
 * One relationship's facility card entry on an order: master id, name, facility card id and a
 * FacilityCardMaxLength limit.
 */
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class OrderRelationshipFacilityCardViewModel : BaseViewModel
    {
        public string MasterCustomerId { get; set; }
        public string Name { get; set; }
        public string FacilityAccessId { get; set; }
        public int FacilityCardMaxLength { get; set; }

    }
}
