/*
 * Carries the customer pair and a VmPath string as a serializable context, adding three values to
 * BaseContext.
 */
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using System;

namespace Milerel.Web.Models.TestGenerated.Demo.Contexts
{
    [Serializable]
    public class ModuleContext : BaseContext
    {
        public string MasterCustomerId { get; set; }
        public int SubCustomerId { get; set; }
        public string VmPath { get; set; }
    }
}
