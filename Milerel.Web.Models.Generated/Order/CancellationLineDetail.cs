/*
 * Describes one order line in a cancellation form: its amounts as decimals with matching display
 * strings, its line and fulfilment status, and its return-to-inventory details. It also holds the
 * reason and recognition method chosen for that line. IsSubline, SubLines and
 * ImmediateParentLineNum relate a line to other lines by number, and the parent flags record the
 * selection and status of the immediate parent line. Lookup lists for recognition methods,
 * warehouses and cancellation reasons travel with each line, so each line carries its own choices.
 */
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public partial class CancellationLineDetail : BaseSharedViewModel
    {
        /// <summary>
        /// A new line starts with IsValid true and all four lists empty, so a line that nothing has
        /// checked counts as valid.
        /// </summary>
        public CancellationLineDetail()
        {
            IsValid = true;
            RecognitionMethodCodeList = new List<LookUpTypeViewModel>();
            WareHouseCodeList = new List<LookUpTypeViewModel>();
            CancellationReasonList = new List<LookUpTypeViewModel>();
            SubLines = new List<int>();
        }

        public int Index { get; set; }
        public string OrderNumber { get; set; }
        public DateTime OrderDate { get; set; }
        public string BillToLabelName { get; set; }
        public long OrderLineNumber { get; set; }
        public string ProdName { get; set; }
        public string IndentedProdName { get; set; }
        /// <summary>
        /// Each decimal amount has a Str twin below, and the class does nothing to keep each pair
        /// in step. Code that changes LineTotal, CancellationFee, SuggestedCredit or WriteOff must
        /// set the matching text as well.
        /// </summary>
        public decimal LineTotal { get; set; }
        public decimal CancellationFee { get; set; }
        public decimal SuggestedCredit { get; set; }
        public decimal WriteOff { get; set; }
        public string SubSystem { get; set; }
        public string LineTotalStr { get; set; }
        public string CancellationFeeStr { get; set; }
        public string SuggestedCreditStr { get; set; }
        public string WriteOffStr { get; set; }
        public bool IsValid { get; set; }
        /// <summary>
        /// A bool? such as this cannot be used directly as a condition, so reads need == true or
        /// GetValueOrDefault(); null stays distinct from an explicit false.
        /// </summary>
        public bool? IsSelected { get; set; }
        public string LineStatusCode { get; set; }
        public string LineStatusDesc { get; set; }
        public string FulfillStatusCode { get; set; }
        public string FulfillStatusDesc { get; set; }
        public long ProductQty { get; set; }
        public bool? ReturnToInventory { get; set; }
        public decimal ShippingFeeAmount { get; set; }
        public string WareHouse { get; set; }
        public string BinLocation { get; set; }
        public string ShippingFeeAmountStr { get; set; }
        public string RefundAmountStr { get; set; }
        public string LineComments { get; set; }
        /// <summary>
        /// Non-nullable, so an unset effective date reads DateTime.MinValue.
        /// </summary>
        public DateTime LineProEffectiveDate { get; set; }
        public string LineCancellationReasonCode { get; set; }
        public string LineCancellationReasonDesc { get; set; }
        public string LineRecognitionMethodCode { get; set; }
        public string LineRecognitionMethodDesc { get; set; }
        public List<LookUpTypeViewModel> RecognitionMethodCodeList { get; set; }
        public List<LookUpTypeViewModel> WareHouseCodeList { get; set; }
        public List<LookUpTypeViewModel> CancellationReasonList { get; set; }
        public GenericLookUpViewModel GenericLookUpViewModel { get; set; }
        public bool? UpdateAPIObjAndLoadDetail { get; set; }
        public long ProductId { get; set; }
        public bool? IsCancellationFeeReadOnly { get; set; }
        public bool? IsSubline { get; set; }
        /// <summary>
        /// Holds child line numbers as int, while OrderLineNumber is long; ImmediateParentLineNum
        /// is int as well. A line with no sub-lines keeps an empty list, not null.
        /// </summary>
        public List<int> SubLines { get; set; }
        public bool? IsPerformaLine { get; set; }
        public int ImmediateParentLineNum { get; set; }
        public bool? IsImmediateParentLineSelected { get; set; }
        public bool? IsImmediateParentLineOfPerformaStatus { get; set; }
        public string CancellationMode { get; set; }
        public bool? CanShowReturnToInventory { get; set; }
        public string InvalidCancellationReason { get; set; }
        public string DRATATIXExitInterviewComments { get; set; }
    }
}
