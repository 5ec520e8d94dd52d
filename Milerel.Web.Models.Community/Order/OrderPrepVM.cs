/*
 * Holds the whole order-prep screen for one order. It carries the header values, the ship-to and
 * bill-to parties with ids, images and addresses, the order lines, product search and add results,
 * filters, totals and workflow flags. Many properties carry ApiMap names that differ from the
 * property names, some as dotted paths such as BillToCustomer.LabelName. The dropdown lookup lists
 * are left out of serialization, while the rest serializes with the object.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Models.Shared;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Generated.Order;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class OrderPrepVM : BaseSharedViewModel
    {
        /// <summary>
        /// These lookup lists are public fields rather than properties because NonSerialized
        /// applies only to fields. Serialization that honors Serializable skips them, so after a
        /// round trip they come back null and must be reloaded.
        /// </summary>
        [NonSerialized]
        public List<LookUpTypeViewModel> ShipToAddressList;
        [NonSerialized]
        public List<LookUpTypeViewModel> BillToAddressList;
        [NonSerialized]
        public List<LookUpTypeViewModel> OrderStatusList;
        [NonSerialized]
        public List<LookUpTypeViewModel> OrderMethodCodeList;
        [NonSerialized]
        public List<LookUpTypeViewModel> OrderPrepActionList;
        [NonSerialized]
        public List<LookUpTypeViewModel> FilterProductClassAndSubystemCodeList;
        [NonSerialized]
        public List<LookUpTypeViewModel> FilterParticipantList;

        public OrderPrepVM()
        {
            // Sets the inherited ErrorMessageResourceKey, so every OrderPrepVM starts with this
            // key.
            ErrorMessageResourceKey = "orderpreperrorsummarymessage";
        }
        /// <summary>
        /// AllOrderPrepLines and OrderPrepLines are two separate lists, and nothing here keeps them
        /// in step.
        /// </summary>
        public List<OrderPrepLineItemVM> AllOrderPrepLines { get; set; }
        public string OrderDateString { get; set; }
        [ApiMap("OrderNumber")]
        public string OrderNumber { get; set; }
        /// <summary>
        /// OrderStatus and OrderStatusDesc carry the same ApiMap name and flag, so both are tied to
        /// OrderStatusCode. The unmapped OrderStatusCode property further down is a separate value.
        /// </summary>
        [ApiMap("OrderStatusCode", true)]
        public string OrderStatus { get; set; }
        [ApiMap("OrderStatusCode", true)]
        public string OrderStatusDesc { get; set; }
        public string OrderStatusAction { get; set; }
        /// <summary>
        /// This property is nullable, so null is a third state apart from true and false. The same
        /// holds for IsAddingManyProducts, HideQuickAdd, CanContinueToPayment and
        /// ReloadFromSession.
        /// </summary>
        public bool? OrderStatusActionButtonVisibility { get; set; }
        [ApiMap("CurrencyCode")]
        public string CurrencyCode { get; set; }
        [ApiMap("PONumber")]
        public string PONo { get; set; }
        [ApiMap("OrderMethodCode")]
        public string OrderMethod { get; set; }
        [ApiMap("BillToCustomer.LabelName")]
        public string BillToLabelName { get; set; }
        [ApiMap("ShipToCustomer.LabelName")]
        public string ShipToLabelName { get; set; }
        public bool? IsAddingManyProducts { get; set; }
        public List<AddProductInfo> AddProductResult { get; set; }
        [ApiMap("ShipMasterCustomerId")]
        public string ShipToMCID { get; set; }
        /// <summary>
        /// This attribute applies to ShipToSCID despite the blank line that follows it.
        /// </summary>
        [ApiMap("ShipSubCustomerId")]

        public int ShipToSCID { get; set; }
        public string ShipToRecordType { get; set; }
        public long ShipToImageId { get; set; }
        public string ShipToImageUrl { get; set; }
        public long? ShipToAddressId { get; set; }
        [ApiMap("BillMasterCustomerId")]
        public string BillToMCID { get; set; }
        [ApiMap("BillSubCustomerId")]
        public int BillToSCID { get; set; }
        public string BillToRecordType { get; set; }
        public long BillToImageId { get; set; }
        public string BillToImageUrl { get; set; }
        public long? BillToAddressId { get; set; }
        public bool IsSearchForSubProduct { get; set; }
        public int SelectedOrderLineNum { get; set; }
        public List<OrderPrepLineItemVM> OrderPrepLines { get; set; }

        public string OrderPrepAction { get; set; }

        public GenericLookUpViewModel GenericLookUpViewModel { get; set; }

        public bool? HideQuickAdd { get; set; }
        [ApiMap("OrderDate")]
        public DateTime OrderDate
        {
            get;
            set;
        }

        [ApiMap("MarketCode")]
        public string MarketCode { get; set; }

        [ApiMap("CouponCode")]
        public string CouponCode { get; set; }
        public string ProductIds { get; set; }
        [ApiMap("RateStructure")]
        public string RateStructure { get; set; }

        public List<LookUpTypeViewModel> RateStructureList { get; set; }

        public string ProductCode { get; set; }
        public string OrderStatusCode { get; set; }
        public bool IsNoProductsFound { get; set; }
        public bool IsMoreThanOneProductFound { get; set; }
        /// <summary>
        /// The amounts map to differently named values: DeferredPaymentsAmount to DeferredAmount,
        /// Total to ActualOrderBalance and Balance to CurrentActualOrderBalance.
        /// </summary>
        [ApiMap("DeferredAmount")]
        public decimal DeferredPaymentsAmount { get; set; }
        [ApiMap("ActualOrderBalance")]
        public decimal Total { get; set; }
        [ApiMap("CurrentActualOrderBalance")]
        public decimal Balance { get; set; }
        public bool? CanContinueToPayment { get; set; }
        public string FilterByProductClassAndSubsystem { get; set; }
        public string FilterByParticipant { get; set; }
        public bool ChildcareOnly { get; set; }
        public string ParticipantMCID { get; set; }
        public int ParticipantSCID { get; set; }
        public string ParticinpantLabelName { get; set; }
        public bool IsComingFromQusFlow { get; set; }
        public bool KeepTopSectionOpen { get; set; }
        public string OrderLinesWithValidation { get; set; }
        public bool IsChildcareBillingWorkflow { get; set; }
        public bool IsSavedOrder { get; set; }
        public bool? ReloadFromSession { get; set; }
        public string NewLineStatus { get; set; }
        /// <summary>
        /// This is a field so that it can take NonSerialized. It comes back false after a
        /// serialization round trip.
        /// </summary>
        [NonSerialized]
        public bool IsChildCareLineExists;
        public string CallingPage { get; set; }
        public bool DsiplayActionNotAvailableMsg { get; set; }
        public string ActionNotAvailableMsg { get; set; }
        public bool IsValidateOnly { get; set; }
    }
}
