using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared.Search;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Shared.Financials
{
    /// <summary>
    /// Hold the search result details from order search
    /// </summary>
    [Serializable]
    public class AddOrderControlViewModel : BaseSearchVM
    {
        /// <summary>
        /// A field rather than a property because NonSerialized is valid only on fields; the list
        /// is dropped on serialization and comes back null.
        /// </summary>
        [NonSerialized]
        public List<LookUpTypeViewModel> LineStatusCodeList;


        public AddOrderControlViewModel()
        {
            // Only OrderSearchResults is initialised here; GenericLookUpViewModel and
            // LineStatusCodeList start as null.
            OrderSearchResults = new List<AddOrderControlSearchResultViewModel>();
        }

        public string MasterCustomerId { get; set; }
        public string SearchOrderNumber { get; set; }
        public string OrderNumber { get; set; }

        public int OrderLineNumber { get; set; }
        public string ProductCode { get; set; }
        /// <summary>
        /// Gets or sets the BillMasterCustomerID
        /// </summary>
        public string BillMasterCustomerId { get; set; }
        /// <summary>
        /// Gets or sets the SubCustomerId
        /// </summary>
        public int BillSubCustomerId { get; set; }
        /// <summary>
        /// Gets or sets the OrderLineStatus
        /// </summary>
        public string LineStatusCode { get; set; }
        /// <summary>
        /// Gets or sets the SubCustomerId
        /// </summary>
        public int ShipSubCustomerId { get; set; }
        /// <summary>
        /// Gets or sets the MasterCustomerId
        /// </summary>
        public string ShipMasterCustomerId { get; set; }
        public string ShipToCustomerLabelName { get; set; }
        public string BillToCustomerLabelName { get; set; }
        /// <summary>
        /// Gets or sets the InvoiceNumber
        /// </summary>
        public string InvoiceNumber { get; set; }
        public DateTime SearchOrderDate { get; set; }
        /// <summary>
        /// Gets or sets the ParentProductCode
        /// </summary>
        public string ParentProduct { get; set; }
        public decimal OrderBalance { get; set; }
        public long OrderQuantity { get; set; }
        public List<AddOrderControlSearchResultViewModel> OrderSearchResults { get; set; }
        /// <summary>
        /// Nullable flags keep three states, with null meaning the caller did not say.
        /// </summary>
        public bool? LoadMore { get; set; }
        public long SelectedOrderLineNum { get; set; }
        public decimal SelectedTotalBalanceAmount { get; set; }
        public decimal SelectedTotalOrderAmount { get; set; }
        public string SelectedTotalBalanceAmountStr { get; set; }
        public string SelectedTotalOrderAmountStr { get; set; }
        public bool? HasMoreRecords { get; set; }
        /// <summary>
        /// Placeholder for direct cross-module payor selection data 
        /// i.e. parent customer, related customers, related corporates in receipting
        /// </summary>
        public GenericLookUpViewModel GenericLookUpViewModel { get; set; }
        public long SearchResultCount { get; set; }
        /// <summary>
        /// Kept apart from SearchResultCount so the screen can compare the count against this
        /// limit.
        /// </summary>
        public long ErrorLimit { get; set; }
        public bool SearchReturnedNoResult { get; set; }
        public bool? ShowOpenOrder { get; set; }
        public bool? IncludeDeferredOrder { get; set; }
    }

    /// <summary>
    /// Holds one line of the order search
    /// </summary>
    [Serializable]
    public class AddOrderControlSearchResultViewModel : ModuleContext
    {
        /// <summary>
        /// Index and DisplayIndex are separate so the shown position can differ from the position
        /// in the list.
        /// </summary>
        public int Index { get; set; }

        public int DisplayIndex { get; set; }

        public bool IsSelected { get; set; }
        /// <summary>
        /// 0 for not added because selected on screen, but not published/committed yet
        /// 1 add on order added on order table
        /// </summary>
        public int AddedState { get; set; }


        public string OrderNumber { get; set; }
        /// <summary>
        /// Combined key for display and selection, kept beside the separate number and line fields
        /// it repeats.
        /// </summary>
        public string OrderNumberAndLineNumber { get; set; }

        public int OrderLineNumber { get; set; }

        /// <summary>
        /// Held as text, unlike the DateTime order dates in the other models, so it arrives already
        /// formatted.
        /// </summary>
        public string OrderDate { get; set; }

        public string ProductCode { get; set; }

        public string ProductName { get; set; }

        public string OrderBillMasterCustomerId { get; set; }

        public int OrderBillSubCustomerId { get; set; }

        public string OrderLineShipMasterCustomerId { get; set; }

        public int OrderLineShipSubCustomerId { get; set; }

        public string OrderLineShipCustomerName { get; set; }

        public string BillToLastFirstName { get; set; }

        public string ShipToLastFirstName { get; set; }

        public decimal WriteOff { get; set; }
        public string OrderLineBillCustomerName { get; set; }

        public string OrderLineShipCustomerId { get; set; }

        public string OrderLineBillCustomerId { get; set; }

        public decimal OrderLineAmount { get; set; }
        /// <summary>
        /// Each amount has a Str partner holding the formatted text; both have to be set together
        /// or the screen and the value disagree.
        /// </summary>
        public string OrderLineAmountStr { get; set; }

        public decimal OrderLineBalance { get; set; }

        public string OrderLineBalanceStr { get; set; }
        public decimal OrderLineDeferredAmount { get; set; }

        public string OrderLineDeferredAmountStr { get; set; }

        public string OrderLineStatus { get; set; }

        public string OrderLineStatusCode { get; set; }

        public string InvoiceNumber { get; set; }
        public string InvoiceDesc { get; set; }

        public string Subsystem { get; set; }
    }
}
