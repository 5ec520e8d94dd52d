/*
 * Extends LineItem with cycle and renewal dates, a renewal notice count and a locker number. The
 * ApiMap keys differ from most of the property names; for example, StartDate carries
 * CycleBeginDate and LockerNumber carries DRATATIXLockerNumber.
 */
using System;
using Milerel.Web.Common.Attributes;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public partial class MBROrderEntryLineItem : LineItem
    {
        /// <summary>
        /// Every date here is non-nullable, so each one reads DateTime.MinValue until it is set.
        /// </summary>
        [ApiMap("CycleBeginDate")]
        public DateTime StartDate { get; set; }
        [ApiMap("CycleEndDate")]
        public DateTime EndDate { get; set; }
        [ApiMap("InitialBeginDate")]
        public DateTime InitialBeginDate { get; set; }
        [ApiMap("RenewalDateNextOrder")]
        public DateTime NextOrderRenewalDate { get; set; }
        [ApiMap("RenewalDateThisOrder")]
        public DateTime OrderRenewalDate { get; set; }
        [ApiMap("RenewalNoticeCount")]
        public int RenewalNoticeCount { get; set; }
        [ApiMap("DRATATIXLockerNumber")]
        public string LockerNumber { get; set; }
    }
}
