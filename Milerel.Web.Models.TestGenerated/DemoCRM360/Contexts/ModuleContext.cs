/*
 * Keeps the CRM demo's customer pair on top of BaseContext, with SubCustomerId as an integer.
 */
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.TestGenerated.DemoCRM360.Contexts
{
    public class ModuleContext : BaseContext
    {
        public string MasterCustomerId { get; set; }
        public int SubCustomerId { get; set; }
    }
}
