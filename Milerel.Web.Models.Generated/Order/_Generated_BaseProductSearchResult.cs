/*
 * Defines the fields shared by product search result rows: identity, subsystem, parent product,
 * type and class, quantity, availability window, schedule times, and age and grade ranges.
 * ECDProductSearchResult, in the same file, adds a pre-order date, ISBN and associated files. The
 * INV, MBR and MISC search result classes also derive from BaseProductSearchResult.
 */
using System;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Attributes;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public partial class BaseProductSearchResult : BaseViewModel
    {
        public int Index { get; set; }
        public long ProductID { get; set; }
        public string Subsystem { get; set; }
        public string SubsystemImageUrl { get; set; }
        public string ParentProductCode { get; set; }
        public string ProductCode { get; set; }
        public string ProductName { get; set; }
        public string ProductType { get; set; }
        public string ProductClass { get; set; }
        public long ProductQty { get; set; }
        public bool MembersOnly { get; set; }
        public bool Returnable { get; set; }
        public string InvoiceDesc { get; set; }
        /// <summary>
        /// AvailableFromStart is non-nullable and reads DateTime.MinValue when unset, while
        /// AvailableFromEnd is nullable, so a missing end stays null. Each has a Str twin that
        /// nothing here keeps in step.
        /// </summary>
        public DateTime AvailableFromStart { get; set; }
        public string AvailableFromStartStr { get; set; }
        public DateTime? AvailableFromEnd { get; set; }
        public long ParentProductId { get; set; }
        public string Branch { get; set; }
        /// <summary>
        /// Start and end times are held only as strings here, with no DateTime form alongside them.
        /// </summary>
        public string StartDateTime { get; set; }
        public string EndDateTime { get; set; }
        public string AgeRange { get; set; }
        public string GradeRange { get; set; }
        public string IndentationText { get; set; }
        public bool ChildCareFlag { get; set; }
		public string AvailableFromEndStr { get; set; }
        public bool IsZeroPrice { get; set; }
    }

    [Serializable]
    public partial class ECDProductSearchResult : BaseProductSearchResult
    {
        /// <summary>
        /// Non-nullable, so a product with no pre-order date reads DateTime.MinValue unless it is
        /// set; PreOrderAvailableStr is kept separately.
        /// </summary>
        public DateTime PreOrderAvailable { get; set; }
        public string PreOrderAvailableStr { get; set; }
        public string ISBN { get; set; }
        public string AssociatedFiles { get; set; }
    }
}
