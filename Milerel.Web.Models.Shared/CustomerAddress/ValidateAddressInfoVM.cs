/*
 * Serializable set of address options beyond the address lines: bill-to and ship-to, directory
 * priority, confidentiality, directory inclusion and a seasonal date range. Most flags are
 * nullable, so unset stays apart from false. DirectoryPriority is the only property with an ApiMap
 * attribute, and IsSeasonalAddressType is a plain bool that reads false until set.
 */
#region Using directives

using Milerel.Web.Common.Attributes;
using System;

#endregion

namespace Milerel.Web.Models.Shared.CustomerAddress
{
    [Serializable]
    public class ValidateAddressInfoVM : ModuleContext
    {
        public ValidateAddressInfoVM()
        {
        }

        public bool? InConstituentCreatonContext { get; set; }

        public bool? BillTo { get; set; }

        public bool? ShipTo { get; set; }

        [ApiMap("DirectoryPriority")]
        public long DirectoryPriority { get; set; }

        public bool? IsConfidential { get; set; }

        public bool? IncludeInPrintDirectory { get; set; }

        public bool? IncludeWebMobileDirectory { get; set; }

        public DateTime? SeasonalAddressBeginDate { get; set; }

        public DateTime? SeasonalAddressEndDate { get; set; }

        public bool? IsSeasonalAddressRecurring { get; set; }
        public bool? EnableFields { get; set; }

        public bool IsSeasonalAddressType { get; set; }
    }
}
