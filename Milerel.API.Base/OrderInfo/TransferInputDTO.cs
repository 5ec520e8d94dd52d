/*
 * Holds the request for a line transfer: the source line key, transfer date, target customer and
 * product, flags choosing what to carry over, amounts, and source and target rate-structure and
 * rate-code values. Nothing is computed; the sub-product list reuses OrderTransferSubProduct, and
 * RateStructureRateCode, declared alongside, describes one rate option for the two rate lists.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace Milerel.API.Base.OrderInfo
{
    /// <summary>
    /// Transfer  Input DTO
    /// </summary>
    [Serializable]
    public class TransferInputDTO
    {

        public string OrderNumber { get; set; }

        // Use transfer date on the new order
        public int OrderLineNumber { get; set; }
        public DateTime TransferDate { get; set; }
        public Int32 NewSubShipCustomerId { get; set; }
        public string NewShipCustomerId { get; set; }
        public Int64 NewProductId { get; set; }
        public Boolean IsTransferToNewOrderRequested { get; set; }
        public Boolean IsFullTermOrderRequested { get; set; }
        public Boolean IsInitialStartDateResetRequested { get; set; }
        public Boolean IsTransferMarketCode { get; set; }
        public Boolean IsTransferDiscount { get; set; }
        public Boolean IsSourceOrderBillAndShipCustomerSame { get; set; }
        public Boolean UseShipCustomerAsBillCustomerForNewOrder { get; set; }

        // Use transfer date as order transaction date
        public Boolean UseOrderTransactionDate { get; set; }

        public decimal TotalWriteoffAmount { get; set; }
        public decimal ActualRecognizedService { get; set; }
        public decimal RecognizedService { get; set; }
        public decimal OriginalPaidLessRefunded { get; set; }
        public decimal RemainingRecognizedService { get; set; }
        public decimal OriginalLineBalance { get; set; }
        public string CurrencyCode { get; set; }
        public List<OrderTransferSubProduct> SubProductListForTransfer { get; set; }
        public string TargetParentProductCode { get; set; }
        public string TargetProductCode { get; set; }
        public string SourceLineRateStructure { get; set; }
        public string SourceLineRateCode { get; set; }
        public string TargetLineRateStructure { get; set; }
        public string TargetLineRateStructureDesc { get; set; }
        public string TargetLineRateCode { get; set; }
        public string TargetLineRateCodeDesc { get; set; }
        /// <summary>
        /// Kept separate from TargetLineRateStructure and TargetLineRateCode; nothing here copies
        /// the default into the chosen value or compares the two.
        /// </summary>
        public string DefaultTargetLineRateStructure { get; set; }
        public string DefaultTargetLineRateCode { get; set; }
        public string OriginalParentProduct { get; set; }

        public bool CanChangeProrate { get; set; }
        public bool CanProrate { get; set; }
        /// <summary>
        /// Null until assigned, as with the other list properties; source and target options are
        /// kept in separate lists.
        /// </summary>
        public List<RateStructureRateCode> SourceRateStrureRateCodeList { get; set; }
        public List<RateStructureRateCode> TargetRateStrureRateCodeList { get; set; }

        //Transfer Proration
        public DateTime NewEndDate { get; set; }
        public bool CanCopyManualDiscount { get; set; }
        public bool CanCopyMarketCode { get; set; }
        public bool IsDirectPriceUpdateFlag { get; set; }
        public decimal BaseUnitPrice { get; set; }

        public bool CanTransferToNewOrder { get; set; }
        public bool TransferToNewShipToFlag { get; set; }

        //Order Line Transfer Adaptation Replace Product 
        public bool TransferToNewProductFlag { get; set; }
        public bool IsMeetingTransfer { get; set; }
        /// <summary>
        /// Non-generic SortedList: keys and values are typed as object and kept ordered by key, so
        /// keys must be non-null and comparable with each other, and adding a duplicate key throws
        /// ArgumentException.
        /// </summary>
        public SortedList OriginalOrderPayFrequencyCodes { get; set; }
    }

    /// <summary>
    /// RateStructureRateCode
    /// </summary>
    [Serializable]
    public class RateStructureRateCode
    {
        public string RateStructure { get; set; }

        public string RateStructureDesc { get; set; }
        public string RateCode { get; set; }
        public string RateCodeDesc { get; set; }
        /// <summary>
        /// Nothing in this type or in the lists that hold it enforces that only one entry per list
        /// is the default.
        /// </summary>
        public bool IsDefault { get; set; }
        public bool IsProrable { get; set; }
        /// <summary>
        /// Defaults to 0 when not set.
        /// </summary>
        public int NoOfUnits { get; set; }
    }
}
