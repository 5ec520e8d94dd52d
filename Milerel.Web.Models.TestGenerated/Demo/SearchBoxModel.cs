/*
 * Defines the search form's data in two layers. SearchBoxContext holds the customer pair and the
 * selected constituent's name, title and type. SearchBoxViewModel adds the search inputs, the
 * paging values and the lookup lists behind the class and country choices.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.TestGenerated.Demo
{
    /// <summary>
    /// Derives from BaseViewModel, not BaseContext, despite its name; SearchResultsViewModel in the
    /// Demo namespace also builds on it.
    /// </summary>
    [Serializable]
    public class SearchBoxContext : BaseViewModel
    {
        public string MasterCustomerId { get; set; }
        public int SubCustomerId { get; set; }
        public string ConstituentName { get; set; }
        public string PrimaryJobTitle { get; set; }
        public string CustomerType { get; set; }
    }

    [Serializable]
    public class SearchBoxViewModel : SearchBoxContext
    {
        public string SearchString { get; set; }
        public string SearchPhone { get; set; }
        public string SearchMCID { get; set; }
        public string CustomerClass { get; set; }
        public string SearchEmail { get; set; }
        public string SearchCountry { get; set; }
        public int PageNumber { get; set; }
        public string PageSize { get; set; }
        public int MasterCustomerIdLength { get; set; }
        public List<LookUpTypeViewModel> CustomerClassList { get; set; }
        public List<LookUpTypeViewModel> CountryList { get; set; }
    }
}
