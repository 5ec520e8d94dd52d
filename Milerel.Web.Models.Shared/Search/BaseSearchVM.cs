/*
 * Paging, sorting and MCID length fields shared by every module search criteria model.
 */
using System;

namespace Milerel.Web.Models.Shared.Search
{
    [Serializable]
    public class BaseSearchVM:ModuleContext
    {
        public int PageNumber { get; set; }
        public int PageSize { get; set; }
        public string SortProperty { get; set; }
        public string SortDirection { get; set; }
        public int MasterCustomerIdLength { get; set; }
    }
}
