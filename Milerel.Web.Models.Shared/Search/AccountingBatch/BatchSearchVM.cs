/*
 * Criteria for an accounting batch search. The constructor preloads paging and sorting to page 1,
 * 20 rows, newest BatchDate first. The lookup lists feed the filter drop-downs and are marked
 * NonSerialized, so runtime serialization leaves them out.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.Shared.Search.AccountingBatch
{
    [Serializable]
    public class BatchSearchVM : BaseSearchVM
    {
        [NonSerialized]
        public List<LookUpTypeViewModel> BatchStatusList;
        [NonSerialized]
        public List<LookUpTypeViewModel> AuthorizedGroupList;
        [NonSerialized]
        public List<LookUpTypeViewModel> AuthorizedUserList;
        [NonSerialized]
        public List<LookUpTypeViewModel> BatchTypeList;
        [NonSerialized]
        public List<LookUpTypeViewModel> POSBatchList;

        public BatchSearchVM()
        {
            PageNumber = 1;
            PageSize = 20;
            SortProperty = "BatchDate";
            SortDirection = "desc";
        }

        public string SearchString { get; set; }
        public string BatchType { get; set; }
        public string AuthorizedUser { get; set; }
        public string BatchStatus { get; set; }
        public string AuthorizedGroup { get; set; }
        /// <summary>
        /// The batch date filter is kept as a raw string, unlike the DateTime in the result rows.
        /// </summary>
        public string BatchDate { get; set; }
        public string IncludePOSBatches { get; set; }
    }
}
