/*
 * Holds paired source and target values for moving an order line: keys, customers, product, dates,
 * issue ranges, rate and market codes, money figures and a list of sub-products. Nothing is
 * computed except two order-master lookups, which search a stored collection by a stored order
 * number on every read, so both must be set first. OrderTransferSubProduct carries one
 * sub-product's selection flag, price and related line numbers.
 */
using System;
using System.Collections.Generic;
using Milerel.API.Generated.OrderInfo;

namespace Milerel.API.Base.OrderInfo
{
    /// <summary>
    /// Marked serializable, so serializing an instance also serializes the OrderMasters collections
    /// and the sub-product list it holds; each of those types must be serializable as well, or
    /// serialization fails.
    /// </summary>
    [Serializable]
    public class TransferDTO
    {
        /// <summary>
        /// Auto-properties start at their type defaults: false here, DateTime.MinValue for the
        /// dates and 0 for the numbers, so an unset field cannot be told apart from a real false or
        /// zero.
        /// </summary>
        public bool IsTransferSubLines { get; set; }
        public DateTime TransferDate { get; set; }

        public string SourceOrderNumber { get; set; }
        public Int32 SourceOrderLine { get; set; }

        /// <summary>
        /// Searched by OriginalOrderMaster; reading that property while this is null throws a
        /// NullReferenceException.
        /// </summary>
        public OrderMasters OriginalOrderMasters { get; set; }

        /// <summary>
        /// Finds the element whose OrderNumber equals SourceOrderNumber, ignoring case under
        /// invariant-culture rules, so "ab100" matches "AB100". The search runs again on each read
        /// rather than being cached, and the as cast gives null instead of throwing when the
        /// element found is not an OrderMaster.
        /// </summary>
        public OrderMaster OriginalOrderMaster
        { get { return OriginalOrderMasters.Find(a => a.OrderNumber.Equals(this.SourceOrderNumber, StringComparison.InvariantCultureIgnoreCase)) as OrderMaster; } }

        public String SourceShipCustomerId { get; set; }
        public Int32 SourceShipSubCustomerId { get; set; }
        public String SourceShipCustomerName { get; set; }
        public String SourceBillCustomerId { get; set; }
        public Int32 SourceBillSubCustomerId { get; set; }
        public String SourceBillCustomerName { get; set; }
        public String SourceProductName { get; set; }
        public DateTime SourceBeginDate { get; set; }
        public DateTime SourceEndDate { get; set; }
        public long SourceLineEndIssue { get; set; }
        public String SourceRateStructure { get; set; }
        public String SourceRateCode { get; set; }
        public Boolean ProrateOriginalOrder { get; set; }

        public String SourceMarketCode { get; set; }
        public String SourceMarketCodeDesc { get; set; }
        public String SourceDiscount { get; set; }

        public string TargetOrderNumber { get; set; }
        public Int32 TargetOrderLine { get; set; }

        public OrderMasters TargetOrderMasters { get; set; }

        /// <summary>
        /// Same lookup as OriginalOrderMaster, but over TargetOrderMasters and keyed by
        /// TargetOrderNumber; the two collections are set independently.
        /// </summary>
        public OrderMaster TargetOrderMaster
        { get { return TargetOrderMasters.Find(a => a.OrderNumber.Equals(this.TargetOrderNumber, StringComparison.InvariantCultureIgnoreCase)) as OrderMaster; } }


        public String NewShipCustomerId { get; set; }
        public Int32 NewShipSubCustomerId { get; set; }
        public String NewShipCustomerName { get; set; }
        public String NewBillCustomerId { get; set; }
        public Int32 NewBillSubCustomerId { get; set; }
        public String NewBillCustomerName { get; set; }
        public String TargetProductName { get; set; }
        public DateTime TargetBeginDate { get; set; }
        public DateTime TargetEndDate { get; set; }
        public long TargetLineStartIssue { get; set; }
        public long TargetLineEndIssue { get; set; }
        public String TargetRateStructure { get; set; }
        public String TargetRateCode { get; set; }
        public String TargetMarketCode { get; set; }
        public String TargetMarketCodeDesc { get; set; }
        public String TargetDiscount { get; set; }
        public Boolean ProrateNewOrder { get; set; }

        public Int32 NewParentOrderLine { get; set; }
        public Int64 TargetProductId { get; set; }
        public String TargetProductCode { get; set; }
        public String TargetParentProduct { get; set; }


        public Decimal RecognizedService { get; set; }

        /// <summary>
        /// These amounts are only stored; nothing in this type derives one from another, so any
        /// agreement between them must be kept by the code that sets them.
        /// </summary>
        public Decimal OriginalProductTotal { get; set; }
        public Decimal OriginalPaidLessRefunded { get; set; }
        public Decimal CreditToTransfer { get; set; }
        public Decimal CreditTransferred { get; set; }
        public Decimal RemainingOrderBalance { get; set; }
        public Decimal NewOrderBalance { get; set; }
        public Decimal TotalPaidLessRefund { get; set; }
        public Decimal TotalWriteoffAmount { get; set; }
        public Decimal NewProductTotal { get; set; }
        public Decimal TotalActualTaxRecognized { get; set; }
        public Decimal OriginalTotalPayments { get; set; }

        // Add variables for VAT calculation
        public Decimal TaxableAmount { get; set; }
        public Decimal ShippingAmount { get; set; }
        public Decimal TotalTaxAmountRecognized { get; set; }

        //Rev-Rec During Transfer
        public Decimal TotalActualRecognizedRevenue { get; set; }
        /// <summary>
        /// Line-level price; each OrderTransferSubProduct carries its own UpdatedNewLinePrice and
        /// IsPriceUpdateRequired, and nothing here keeps those in step with these values.
        /// </summary>
        public Decimal UpdatedNewLinePrice { get; set; }
        public decimal ActualRecognizedService { get; set; }
        public decimal RemainingRecognizedService { get; set; }

        // Line Transfer improvements for backdating
        public Boolean IsPriceUpdateRequired { get; set; }
        public Boolean CanProrateTransfer { get; set; }
        public Decimal NewUnitPrice { get; set; }

        //Option for adding new product to renewed order
        public bool AddNewProductToRenewedOrder { get; set; }

        //MLM_Parent_Warehouse
        public List<OrderTransferSubProduct> NewSubProductList { get; set; }
        public String TargetLineRateStructureDesc { get; set; }
        public String TargetLineRateCodeDesc { get; set; }
    }


    /// <summary>
    /// One sub-product's transfer record; its three line-number fields are ints that stay 0 until
    /// set, so 0 also means unassigned.
    /// </summary>
    [Serializable]
    public class OrderTransferSubProduct
    {
        public long SubProductID { get; set; }
        public string SubProductName { get; set; }
        public string SubProductCode { get; set; }
        public string ParentProductCode { get; set; }
        public Boolean SelectedForTransfer { get; set; }
        public int TransferredToNewOrderLineNumber { get; set; }
        public int TransferredFromOrderLineNumber { get; set; }
        public int RelatedTransferredFromOrderLineNumber { get; set; }
        public decimal UpdatedNewLinePrice { get; set; }

        // Line Transfer improvements for backdating
        public Boolean IsPriceUpdateRequired { get; set; }
    }
}
