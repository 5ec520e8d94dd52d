/*
 * View model with a single bool, ProductSeoExists, which is false until set, over the state
 * inherited from BaseViewModel.
 */
using System;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Generated.Meeting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class ProductSeoModel : BaseViewModel
    {
        public bool ProductSeoExists
        {
            get; set;
        }
    }
}
