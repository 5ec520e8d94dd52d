/*
 * Serializable view model over BaseSharedViewModel with only an empty constructor, so its state is
 * entirely what the base class holds.
 */
using System;
using Milerel.Web.Models.Shared;

namespace Milerel.Web.Models.Generated.Meeting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class CategoriesAndKeywordsModel : BaseSharedViewModel
    {
        public CategoriesAndKeywordsModel()
        {
        }
    }
}
