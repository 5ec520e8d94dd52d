/*
 * Holds a generic set of search results and the row shape for one matched constituent.
 * SearchResultsViewModel builds on SearchBoxContext, so each row also carries the search-box
 * customer fields.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.TestGenerated.Demo
{
    [Serializable]
    public class SearchResults<T> : BaseViewModel
    {
        /// <summary>
        /// Starts Results as an empty list so a new instance can be read or appended to without a
        /// null check; the setter can still assign null.
        /// </summary>
        public SearchResults()
        {
            Results = new List<T>();
        }
        public string SearchString { get; set; }
        public int ErrorLimit { get; set; }
        /// <summary>
        /// Set separately from Results; nothing here keeps it equal to Results.Count.
        /// </summary>
        public int SearchResultCount { get; set; }
        public List<T> Results { get; set; }
    }

    [Serializable]
    public class SearchResultsViewModel : SearchBoxContext
    {
        public string Mcid { get; set; }
        public int Scid { get; set; }
        public string LastFirstName { get; set; }
        public string LabelName { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Class { get; set; }
        /// <summary>
        /// Hides the inherited SearchBoxContext.PrimaryJobTitle, so code that types the object as
        /// the base class reads a separate value.
        /// </summary>
        public string PrimaryJobTitle { get; set; }
        public string FormattedAddress { get; set; }
        public string AddressTypeCode { get; set; }
        public string JobTitle { get; set; }
        public string PrimaryPhone { get; set; }
        public string PrimaryEmail { get; set; }
        public string PrimaryWebRecord { get; set; }
        public long ImageId { get; set; }
        public string ImageURL { get; set; }
    }
}
