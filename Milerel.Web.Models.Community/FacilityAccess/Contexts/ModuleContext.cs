/*
 * Adds only a Placeholder string to BaseSharedViewModel, for the FacilityAccess area.
 */
using System;
using Milerel.Web.Models.Shared;

namespace Milerel.Web.Models.Community.FacilityAccess.Contexts
{
    [Serializable]
    public class ModuleContext : BaseSharedViewModel
    {
        public string Placeholder { get; set; }
    }
}
