using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Milerel.Web.Models.Generated.Order
{
    /// <summary>
    /// Order entry state shared across screens; the lookup lists are marked NonSerialized so they
    /// are dropped when the model is serialized and must be reloaded afterwards.
    /// </summary>
    [Serializable]
    public class OrderEntryModel : BaseSharedViewModel
    {
        /// <summary>
        /// NonSerialized applies to fields only, which is why these lists are fields rather than
        /// properties like the rest of the model.
        /// </summary>
        [NonSerialized]
        public List<LookUpTypeViewModel> OrderStatusList;
        [NonSerialized]
        public List<LookUpTypeViewModel> OrderMethodCodeList;

        [ApiMap("OrderStatusCode")]
        public String OrderStatusCode { get; set; }

        /// <summary>
        /// Use to display mode order status desc
        /// </summary>
        [ApiMap("OrderStatusCode", lookUpFieldDescription: true)]
        public String OrderStatusDesc { get; set; }

        /// <summary>
        /// Use to show writeoff or refund button in screen
        /// </summary>
        public string OrderStatusAction { get; set; }

        /// <summary>
        /// Use to show writeoff or refund button visibility
        /// </summary>
        public bool? OrderStatusActionButtonVisibility { get; set; }

        [ApiMap("OrderNumber")]
        public String OrderNumber { get; set; }

        [ApiMap("OrderDate")]
        public DateTime OrderDate { get; set; }

        /// <summary>
        /// Maps the description of the RateStructure lookup rather than its code, unlike
        /// OrderStatusCode above.
        /// </summary>
        [ApiMap("RateStructure", lookUpFieldDescription: true)]
        public String RateStructure { get; set; }

        [ApiMap("BillAddressInfo.FormattedAddress")]
        public String BillToAddress { get; set; }

        [ApiMap("ShipAddressInfo.FormattedAddress")]
        public String ShipToAddress { get; set; }

        public String ShippingMethod { get; set; }

        public List<LookUpTypeViewModel> ShippingMethods { get; set; }

        public List<LineItem> LineItems { get; set; }

        //Actual
        [ApiMap("ActualTotalPriceAmount")]
        public decimal ItemsSubtotal { get; set; }

        /// <summary>
        /// Has no ApiMap, so mapping leaves it at zero unless it is set elsewhere.
        /// </summary>
        public decimal Discounts { get; set; }

        [ApiMap("ActualTotalShippingAmount")]
        public decimal Shipping { get; set; }

        [ApiMap("ActualTotalTaxAmount")]
        public decimal Tax { get; set; }

        [ApiMap("ActualTotalOrderAmount")]
        public decimal Total { get; set; }

        //Needed for Sales Item Add and Renewal
        [ApiMap("ShipMasterCustomerId")]
        public string ShipToMCID { get; set; }

        /// <summary>
        /// Paired with ShipToMCID; the two together identify the ship-to customer.
        /// </summary>
        [ApiMap("ShipSubCustomerId")]
        public int ShipToSCID { get; set; }

        [ApiMap("ShipToCustomer.LabelName")]
        public string ShipToCustomerLabelName { get; set; }

        [ApiMap("BillMasterCustomerId")]
        public string BillToMCID { get; set; }

        [ApiMap("BillSubCustomerId")]
        public int BillToSCID { get; set; }

        [ApiMap("BillToCustomer.LabelName")]
        public string BillToCustomerLabelName { get; set; }

        [ApiMap("BillToCustomer.LastFirstName")]
        public string BillToCustomerLastFirstName { get; set; }

        /// <summary>
        /// Int64 keeps the full range of address ids; zero means no address was mapped.
        /// </summary>
        [ApiMap("ShipAddressId")]
        public Int64 ShipAddressId { get; set; }

        public string ShipAddressTypeCode { get; set; }

        [ApiMap("BillAddressId")]
        public Int64 BillAddressId { get; set; }

        public string BillAddressTypeCode { get; set; }

        public string ProductCode { get; set; }

        public int ProductQty { get; set; }

        public List<AddProductInfo> AddProductResult { get; set; }

        public bool IsNoProductsFound { get; set; }

        public bool IsMoreThanOneProductFound { get; set; }

        /// <summary>
        /// Nullable so that an unset value can be told apart from an explicit false.
        /// </summary>
        public bool? IsAddingManyProducts { get; set; }

        [ApiMap("MarketCode")]
        public string MarketCode { get; set; }

        [ApiMap("CouponCode")]
        public string CouponCode { get; set; }

        [ApiMap("PONumber")]
        public string PONo { get; set; }

        [ApiMap("ListCode")]
        public string ListCode { get; set; }

        [ApiMap("OrderMethodCode")]
        public string OrderMethodCode { get; set; }

        [ApiMap("KeyCode")]
        public string KeyCode { get; set; }

        public GenericLookUpViewModel GenericLookUpViewModel { get; set; }

        /// <summary>
        /// Zero when no line has been selected.
        /// </summary>
        public int SelectedOrderLineNum { get; set; }

        public bool? HideQuickAdd { get; set; }

        public string ParentProductCode { get; set; }

        public bool? IsSearchForSubProduct { get; set; }

        public bool IsMultipleShipping { get; set; }

        public bool IsMultipleMarketCode { get; set; }

        public bool IsMultipleCoupon { get; set; }

        public bool? CanContinueToPayment { get; set; }

        //OrderDetailInfo props need due to API issue
        //Taken some differently due to required validation on client
        [ApiMap("ActualTotalOrderPaid")]
        public decimal PaymentApplied { get; set; }

        [ApiMap("CurrentActualOrderBalance")]
        public decimal Balance { get; set; }

        /// <summary>
        /// Use to set refund amount
        /// </summary>
        [ApiMap("ActualTotalRefundAmount")]
        public decimal RefundAmount { get; set; }

        /// <summary>
        /// No need to initialize this from server
        /// </summary>
        public string CallingPage { get; set; }

        /// <summary>
        /// No need to initialize this from server
        /// </summary>
        public bool IsChildCareOrder { get; set; }

        /// <summary>
        /// If there is no concept of shopping cart so storing the value of m_sSessionGuid in property to identify which shared viewmodel instance store in dictionary
        /// </summary>
        public string SharedViewModelGuid { get; set; }

        /// <summary>
        /// No need to initialize this from server, message for POS user while saving orders
        /// </summary>
        public string POSMessage { get; set; }

        /// <summary>
        /// Collections and lookup model are created up front so views can read them without null
        /// checks; quick add starts hidden. LineItems and ShippingMethods are not created and stay
        /// null until assigned.
        /// </summary>
        public OrderEntryModel()
        {
            GenericLookUpViewModel = new GenericLookUpViewModel();
            AddProductResult = new List<AddProductInfo>();
            // Hidden by default; only an explicit false shows quick add.
            HideQuickAdd = true;
        }
    }
}
