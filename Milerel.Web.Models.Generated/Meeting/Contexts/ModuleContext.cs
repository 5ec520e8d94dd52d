/*
 * Base context for meeting view models that adds one long ProductId over BaseSharedViewModel.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;

namespace Milerel.Web.Models.Generated.Meeting.Contexts
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class ModuleContext : BaseSharedViewModel
    {
        /// <summary>
        /// Several meeting models inherit this; OrderDescriptionModel and ProductCategoryModel
        /// redeclare ProductId, which hides this copy for code typed as those classes.
        /// </summary>
        [ApiMap("ProductId")]
        public long ProductId { get; set; }
    }
}
