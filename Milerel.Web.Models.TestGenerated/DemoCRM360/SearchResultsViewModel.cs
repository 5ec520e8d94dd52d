/*
 * Pairs the search string with the list of matched constituent rows; ConstituentList stays null
 * until something assigns it.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.TestGenerated.DemoCRM360
{
    [Serializable]
    public class SearchResultsViewModel : BaseViewModel
    {
        public string SearchString { get; set; }
        public List<SearchListOfConstituentsViewModel> ConstituentList { get; set; }
    }
}
