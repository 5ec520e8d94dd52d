using System;

namespace Milerel.Web.Models.Shared.CustomerAddress.Context
{
    /// <summary>
    /// Unlike the placeholder model, the button and row flags here are plain bool, so a value
    /// absent from the request arrives as false.
    /// </summary>
    [Serializable]
    public class AddNewCustomerAddressPlaceHolderRequestContext : ModuleContext
    {
        /// <summary>
        /// The country code for which the screen should be shown
        /// </summary>
        public string CountryCode { get; set; }

        /// <summary>
        /// Show save cancel button
        /// </summary>
        public bool ShowSaveCancelButton { get; set; }

        /// <summary>
        /// Show address status row or hide it
        /// </summary>
        public bool ShowAddressStatusRow { get; set; }        
    }
}
