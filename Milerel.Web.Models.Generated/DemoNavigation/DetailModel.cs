/*
 * Serializable view model holding the master and sub customer ids, both as strings.
 */
using System;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Generated.DemoNavigation
{
    [Serializable]
    public class DetailModel : BaseViewModel
    {
        public string MasterCustomerId { get; set; }
        public string SubCustomerId { get; set; }
    }
}
