/*
 * Full edit model for a meeting product: identity, subsystem, type and class codes, names, flags,
 * availability window, schedule, location, capacity and lookup lists. Nullable properties stay
 * null until set, so an absent value stays distinct from false or zero. The schedule and capacity
 * block matches MeetingSetupModel property for property, tags included.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;

namespace Milerel.Web.Models.Generated.Meeting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class ProductMeetingModel : BaseSharedViewModel
    {
        [ApiMap("ProductId")]
        public long? ProductId { get; set; }
        [ApiMap("Subsystem")]
        public string Subsystem { get; set; }
        /// <summary>
        /// Tagged with the same Subsystem name as the property above plus a true flag;
        /// ProductTypeDesc pairs with ProductType the same way.
        /// </summary>
        [ApiMap("Subsystem", true)]
        public string SubsystemDesc { get; set; }
        [ApiMap("ProductTypeCode")]
        public string ProductType { get; set; }
        [ApiMap("ProductTypeCode", true)]
        public string ProductTypeDesc { get; set; }
        /// <summary>
        /// ProductCode and ParentProduct carry no ApiMap tag.
        /// </summary>
        public string ProductCode { get; set; }
        [ApiMap("ProductClassCode")]
        public string ProductClass { get; set; }
        public string ParentProduct { get; set; }
        [ApiMap("EventFormatCode")]
        public string EventFormat { get; set; }
        /// <summary>
        /// Property and tag names differ here: ProductName is tagged LongName and
        /// InvoiceDescription is tagged ShortName.
        /// </summary>
        [ApiMap("LongName")]
        public string ProductName { get; set; }
        [ApiMap("ShortName")]
        public string InvoiceDescription { get; set; }
        [ApiMap("ProductManagerEmail")]
        public string ProductManagerEmail { get; set; }
        [ApiMap("MembersOnlyFlag")]
        public bool? MembersOnly { get; set; }
        [ApiMap("MasterProductFlag")]
        public bool? MasterProduct { get; set; }
        [ApiMap("ZeroPriceFlag")]
        public bool? ZeroPrice { get; set; }
        [ApiMap("ProductStatusCode")]
        public string ProductStatus { get; set; }
        /// <summary>
        /// AvailableFrom and AvailableThrough are tagged AvailableDate and ExpirationDate.
        /// </summary>
        [ApiMap("AvailableDate")]
        public DateTime? AvailableFrom { get; set; }
        [ApiMap("ExpirationDate")]
        public DateTime? AvailableThrough { get; set; }
        [ApiMap("AvailableToOrdersFlag")]
        public bool? AvailableToOrder { get; set; }
        [ApiMap("TimeZoneCode")]
        public string TimeZone { get; set; }
        [ApiMap("StartDate")]
        public DateTime? BeginDate { get; set; }
        [ApiMap("EndDate")]
        public DateTime? EndDate { get; set; }
        [ApiMap("LastRegistrationDate")]
        public DateTime? LastRegistrationDate { get; set; }
        [ApiMap("LastRefundDate")]
        public DateTime? LastRefundDate { get; set; }
        [ApiMap("Location")]
        public string Location { get; set; }
        [ApiMap("Capacity")]
        public int? Capacity { get; set; }
        [ApiMap("WaitListCapacity")]
        public int? Waitlist { get; set; }

        /// <summary>
        /// Four untagged lookup lists, null until assigned; each shares its name with the tag of a
        /// code property above, such as ProductClassCode for ProductClass.
        /// </summary>
        public List<LookUpTypeViewModel> TimeZoneCode { get; set; }
        public List<LookUpTypeViewModel> ProductClassCode { get; set; }
        public List<LookUpTypeViewModel> EventFormatCode { get; set; }
        public List<LookUpTypeViewModel> ProductStatusCode { get; set; }


    }
}
