/*
 * Adds the customer identity (master id, sub id, name, job title, type) that module view models
 * pass along.
 */
using System;

namespace Milerel.Web.Models.Shared
{
    [Serializable]
    public class ModuleContext : BaseSharedViewModel
    {
        public string MasterCustomerId { get; set; }

        public int SubCustomerId { get; set; }

        public string ConstituentName { get; set; }

        public string PrimaryJobTitle { get; set; }

        public string CustomerType { get; set; }
    }
}
