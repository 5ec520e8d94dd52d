using System;

namespace Milerel.Web.Models.Shared.CustomerAddress.Context
{
    /// <summary>
    /// The model that represents the request context for the edit place holder partial
    /// </summary>
    [Serializable]
    public class EditCustomerAddressPlaceHolderRequestContext : ModuleContext
    {
        /// <summary>
        /// The country code for which the screen should be shown
        /// </summary>
        public string CountryCode { get; set; }

        /// <summary>
        /// Validated address details
        /// </summary>
        public string ValidateAddressDetails { get; set; }

        /// <summary>
        /// the id for the customer address (this is being loaded when validate address is not being used)
        /// </summary>
        public string CusAddressId { get; set; }

        /// <summary>
        /// Show Save cancel button
        /// </summary>
        public bool ShowSaveCancelButton { get; set; }

        /// <summary>
        /// Show Address Status row
        /// </summary>
        public bool ShowAddressStatusRow { get; set; }        
    }
}
