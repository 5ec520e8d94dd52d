/*
 * Reporting context base over BaseSharedViewModel that adds only a string Placeholder property,
 * null until set.
 */
using System;

using Milerel.Web.Models.Shared;

namespace Milerel.Web.Models.Generated.Reporting.Contexts
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class ModuleContext : BaseSharedViewModel
    {
        public string Placeholder { get; set; }
    }
}
