/*
 * Serializable view model for one application code row: its code, description, type, subsystem,
 * primary subcode, access point, active flag, display order and option strings.
 */
using System;

namespace Milerel.Web.Models.Core
{
    /// <summary>
    /// Model class to map application code detail properties.
    /// </summary>
    [Serializable]
    public class AppCodeDetailVM : BaseControlViewModel
    {
        public string AccessPointCode { get; set; }
        public bool ActiveFlag { get; set; }
        public string Code { get; set; }
        public string Description { get; set; }

        /// <summary>
        /// If copied through Utility.CopyValues, a DisplayOrder of 0 is written only when
        /// setDefaults is true, while ActiveFlag is always copied.
        /// </summary>
        public int DisplayOrder { get; set; }

        public string Option1 { get; set; }
        public string Option2 { get; set; }
        public string Option3 { get; set; }
        public string Option5 { get; set; }

        public string PrimarySubcode { get; set; }
        public string Subsystem { get; set; }
        public string Type { get; set; }
    }
}
