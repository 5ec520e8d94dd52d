/*
 * Top-level reporting page model holding only a search box model; the empty constructor leaves
 * SearchBoxView null until assigned.
 */
using Milerel.Web.Models.Shared.Search;
using System;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Generated.Reporting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class MainViewModel : BaseViewModel
    {
        public MainViewModel()
        {
        }

        public BaseSearchVM SearchBoxView { get; set; }
    }
}
