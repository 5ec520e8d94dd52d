using System;

namespace Milerel.Web.Models.Shared.CustomerAddress.Context
{
    /// <summary>
    /// CusAddressID is a string here but a long in AddressInfoVM. Converting it can fail on empty
    /// or non-numeric input.
    /// </summary>
    [Serializable]
    public class AddressDetailRequestContext : ModuleContext
    {
        /// <summary>
        /// The country code for which the screen should be shown
        /// </summary>
        public string CountryCode { get; set; }

        /// <summary>
        /// The Address Id for which the address details are to be fetched
        /// </summary>
        public string CusAddressID { get; set; }

        /// <summary>
        /// To store current address type (if user is editimg an existing address details)
        /// </summary>
        public string AddressType { get; set; } 
    }
}
