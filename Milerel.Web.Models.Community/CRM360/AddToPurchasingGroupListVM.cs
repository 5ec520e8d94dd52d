/*
 * View model for a purchasing-group chooser. It holds the selected group, the operation type, the
 * object id and paging hints, and lists the candidate groups as AddToPurchasingGroupVM items. It
 * derives from the CRM360 ModuleContext.
 */
using  Milerel.Web.Models.Generated.CRM360.Contexts;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Community.CRM360
{
    [Serializable]
    public class AddToPurchasingGroupListVM : ModuleContext
    {
        public string PruchasingGroupName { get; set; }
        public int MaxItemsCount { get; set; }
        public string SelectedPurchasingGroup { get; set; }
        public bool HasMoreRecords { get; set; }
        public string OperationType { get; set; }
        public string ObjectId { get; set; }

        
        public List<AddToPurchasingGroupVM> PurchasingGroups { get; set; }
    }
}
