/*
 * Serializable view model carrying a master customer id, a sub customer id and a contact tracking
 * id, all as strings.
 */
using System;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Generated.DemoNavigation
{
    [Serializable]
    public class ContactTrackingModel : BaseViewModel
    {
        public string MasterCustomerId { get; set; }
        public string SubCustomerId { get; set; }
        public string ContactTrackingId { get; set; }
    }
}
