/*
 * Adds free-shipping eligibility and a unit of measure to the shared fields inherited from
 * BaseProductSearchResult.
 */
using System;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public partial class INVProductSearchResult : BaseProductSearchResult
    {
        public bool EligibleForFreeShipping { get; set; }
        public string UnitOfMeasure { get; set; }
    }
}
