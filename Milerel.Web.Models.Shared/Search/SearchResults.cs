/*
 * A generic page of search results that echoes back the search string, paging and sort settings.
 * Results starts as an empty list rather than null.
 */
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Shared.Search
{
    [Serializable]
    public class SearchResults<T>:ModuleContext
    {
        public SearchResults()
        {
            Results = new List<T>();
        }
        public string SearchString { get; set; }
        public int ErrorLimit { get; set; }
        public int SearchResultCount { get; set; }
        public int PageNumber { get; set; }
        public int PageSize { get; set; }
        public string SortProperty { get; set; }
        public string SortDirection { get; set; }
        public List<T> Results { get; set; }
    }
}
