/*
 * Serializable row for the DemoNavigation home grid, carrying master customer, sub customer and
 * contact tracking ids as strings.
 */
using System;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Generated.DemoNavigation
{
    [Serializable]
    public class GridInfoVm : BaseViewModel
    {

        public string MasterCustomerId { get; set; }
        public string SubCustomerId { get; set; }
        public string ContactTrackingId { get; set; }
    }
}
