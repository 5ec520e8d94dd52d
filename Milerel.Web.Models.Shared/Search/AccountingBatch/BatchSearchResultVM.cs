/*
 * One row of an accounting batch search result. It carries both BatchStatusCode and
 * BatchStatusCode_Code, and the batch date as a real DateTime.
 */
using System;

namespace Milerel.Web.Models.Shared.Search.AccountingBatch
{
    [Serializable]
    public class BatchSearchResultVM : ModuleContext
    {
        public string Batch { get; set; }
        public string Description { get; set; }
        public string BatchStatusCode { get; set; }
        public string BatchStatusCode_Code { get; set; }
        public string BatchTypeCode { get; set; }
        public string EditingOperator { get; set; }
        public string EditingUserGroup { get; set; }
        public DateTime BatchDate { get; set; }
        public bool PosFlag { get; set; }
    }
}
