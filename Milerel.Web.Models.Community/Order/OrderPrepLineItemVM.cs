using System;
using System.Collections.Generic;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Community.Order
{
    /// <summary>
    /// One order line in the order-prep grid; ApiMap binds each property to an API field path.
    /// </summary>
    [Serializable]
    public class OrderPrepLineItemVM : BaseViewModel
    {
        #region Properties

        /// <summary>
        /// OrderNumber
        /// </summary>
        [ApiMap("OrderNumber")]
        public string OrderNumber { get; set; }

        /// <summary>
        /// OrderLineNumber
        /// </summary>
        [ApiMap("OrderLineNumber")]
        public int OrderLineNumber { get; set; }

        /// <summary>
        /// ProductId
        /// </summary>
        [ApiMap("ProductId")]
        public long ProductId { get; set; }

        /// <summary>
        /// ProductCode
        /// </summary>
        [ApiMap("ProductCode")]
        public string ProductCode { get; set; }

        /// <summary>
        /// Description
        /// </summary>
        [ApiMap("Description")]
        public string Description { get; set; }

        /// <summary>
        /// RateStructureCode
        /// </summary>
        [ApiMap("RateStructure")]
        public string RateStructureCode { get; set; }

        /// <summary>
        /// RateCode
        /// </summary>
        [ApiMap("RateCode")]
        public string RateCode { get; set; }

        /// <summary>
        /// Line Price
        /// </summary>
        [ApiMap("ActualUnitPrice")]
        public decimal Price { get; set; }

        /// <summary>
        /// StartDate
        /// </summary>
        public DateTime StartDate { get; set; }

        /// <summary>
        /// EndDate
        /// </summary>
        public DateTime EndDate { get; set; }

        /// <summary>
        /// Participant
        /// </summary>
        [ApiMap("ShipCustomer.LabelName")]
        public string Participant { get; set; }

        /// <summary>
        /// Subsystem img
        /// </summary>
        public string SubsystemImageUrl { get; set; }

        /// <summary>
        /// Subsystem code
        /// </summary>
        [ApiMap("Subsystem")]
        public string Subsystem { get; set; }

        /// <summary>
        /// Product Class
        /// </summary>
        [ApiMap("Product.ProductClassCode")]
        public string ProductClass { get; set; }

        /// <summary>
        /// Product Class Code
        /// </summary>
        [ApiMap("Product.ProductClassCode")]
        public string ProductClassCode { get; set; }

        /// <summary>
        /// IsChildCareProduct
        /// </summary>
        [ApiMap("Product.MeetingProduct.DRATATIXCccFlag")]
        public bool? ChildCareProduct { get; set; }

        /// <summary>
        /// Line Index
        /// </summary>
        public int Index { get; set; }

        /// <summary>
        /// Line Index that help to differentiate the existing and the new added line, while saving
        /// </summary>
        public int DisplayIndex { get; set; }

        /// <summary>
        /// For selecting prepline while saving
        /// </summary>
        public bool IsSelected { get; set; }

        /// <summary>
        /// Discount code 
        /// </summary>
        [ApiMap("ProductDiscountId")]
        public string DiscountCode { get; set; }

        /// <summary>
        /// Discount reason
        /// </summary>
        [ApiMap("DRATATIXDiscountReasonCode")]
        public string DiscountReason { get; set; }

        /// <summary>
        /// Auto Pay Info
        /// </summary>
        public string AutoPayInfo { get; set; }

        /// <summary>
        /// Market Code
        /// </summary>
        [ApiMap("MarketCode")]
        public string MarketCode { get; set; }

        /// <summary>
        /// Line Discount
        /// </summary>
        [ApiMap("ActualUnitDiscount")]
        public decimal Discounts { get; set; }

        /// <summary>
        /// Line Total Amount
        /// </summary>
        [ApiMap("ActualTotalAmount")]
        public decimal TotalPrice { get; set; }

        /// <summary>
        /// RateStructore Description
        /// </summary>
        public string RateStructureDesc { get; set; }

        /// <summary>
        /// Rate Code Description
        /// </summary>
        public string RateCodeDesc { get; set; }

        /// <summary>
        /// Discount Reason Description
        /// </summary>
        public string DiscountReasonDesc { get; set; }

        /// <summary>
        /// Branch Descr
        /// </summary>
        public string BranchDesc { get; set; }

        /// <summary>
        /// Is the List contains Questions
        /// </summary>
        public bool IsQuestionExists { get; set; }

        /// <summary>
        /// Gets or sets the ShipToCustomerId
        /// </summary>
        [ApiMap("ShipCustomer.MasterCustomerId")]
        public string ShipToMasterCustomerId { get; set; }

        /// <summary>
        /// Gets or sets the ShipToCustomerId
        /// </summary>
        [ApiMap("ShipCustomer.SubCustomerId")]
        public int ShipToSubCustomerId { get; set; }

        /// <summary>
        /// Not to display the Batch controls for new line
        /// </summary>
        public bool IsNewLine { get; set; }

        /// <summary>
        /// CCC Product Check
        /// </summary>
        [ApiMap("Product.DRATATIXCccFlag")]
        public bool IsCCC { get; set; }

        /// <summary>
        /// Order Line Status
        /// </summary>
        [ApiMap("LineStatusCode")]
        public string LineStatusCode { get; set; }

        /// <summary>
        /// Check whether the line has Associate Products
        /// </summary>
        [ApiMap("Product.IsAssociateProductType")]
        public bool IsAssociateProductType { get; set; }

        /// <summary>
        /// Package Selection TypeCode
        /// </summary>
        [ApiMap("Product.PackageSelectionTypeCode")]
        public string PackageSelectionTypeCode { get; set; }

        /// <summary>
        /// Does validation message exists for the order preparation
        /// </summary>
        public bool IsValidationIssuesExist { get; set; }

        /// <summary>
        /// Depth of the line in the order's line tree; RelatedLineNumber points to the line it
        /// belongs to.
        /// </summary>
        [ApiMap("LineLevel")]
        public int LineLevel { get; set; }

        /// <summary>
        /// RelatedLineNumber 
        /// </summary>
        [ApiMap("RelatedLineNumber")]
        public int RelatedLineNumber { get; set; }

        /// <summary>
        /// Set when at least one of the line's questions must be answered.
        /// </summary>
        public bool IsRequiredQuestionExists { get; set; }
        #endregion
    }
}
