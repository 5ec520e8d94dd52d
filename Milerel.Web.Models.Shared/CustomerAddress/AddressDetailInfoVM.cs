#region Using directives

using System;
using System.Collections.Generic;

#endregion

namespace Milerel.Web.Models.Shared.CustomerAddress
{
    /// <summary>
    /// The constructor fills every collection and AddressDetail, so none of them is null after
    /// construction.
    /// </summary>
    [Serializable]
    public class AddressDetailInfoVM : ModuleContext
    {
        public AddressDetailInfoVM()
        {
            // Keys combine country code and attribute name, so one dictionary can hold field rules
            // for several countries. Add throws on a duplicate key, while the indexer overwrites
            // it.
            AddressFieldsStructureDetails = new Dictionary<string, AddressFieldStructDetailVM>();
            AllAddressTypes = new List<Core.LookUpTypeViewModel>();
            CountriesDataSource = new List<Core.LookUpTypeViewModel>();
            AllAddressTypes = new List<Core.LookUpTypeViewModel>();
            States = new List<Core.LookUpTypeViewModel>();
            AllAddressStatus = new List<Core.LookUpTypeViewModel>();
            // CustomerAddressPlaceHolderInfoVM.IsEditMode writes through AddressDetail, so it has
            // to be non-null before that setter runs.
            AddressDetail = new AddressInfoVM();
        }

        /// <summary>
        /// To store address field structure (whether a property should be visible on a screen or not) for a particular country
        /// This is a collection of AddressFieldStructDetailVM items and the key is combination of CountryCode and AttributeName
        /// In edit scenario, the field structure would be fetched from API
        /// In add scenario, the default field structure and its behavior would be recieved from the page value
        /// </summary>
        public Dictionary<string, AddressFieldStructDetailVM> AddressFieldsStructureDetails { get; set; }

        /// <summary>
        /// To store address information, this is a sub view model under the AddressDetailInfoVM, 
        /// This would be used to store original address details, it could be assigned when information is read from API, 
        /// or it could also be updated with user input received from client 
        /// </summary>
        public AddressInfoVM AddressDetail { get; set; }

        /// <summary>
        /// To store current address identifier (if user is editimg an existing address details)
        /// </summary>
        public long CurrentAddressId { get; set; }

        /// <summary>
        /// To store current address type (if user is editimg an existing address details)
        /// </summary>
        public string CurrentAddressTypeCode { get; set; }

        /// <summary>
        /// To store current country code (for which address details are being fetched from the server)
        /// </summary>
        public string CurrentCountryCode { get; set; }

        /// <summary>
        /// To store all the states that were fetched from the API server, this will be used to display the details to the user in the custom UI 
        /// structure
        /// </summary>
        public List<Core.LookUpTypeViewModel> States { get; set; }

        /// <summary>
        /// To store all the countries that were fetched from the API server, this will be used to display the details to the user in the custom UI 
        /// structure
        /// </summary>
        public List<Core.LookUpTypeViewModel> CountriesDataSource { get; set; }

        /// <summary>
        /// To store all the address types that were fetched from the API server in getAddress type mode, this will be used to display the details to 
        /// the user in the custom UI structure
        /// </summary>
        public List<Core.LookUpTypeViewModel> AllAddressTypes { get; set; }

        /// <summary>
        /// Address status lookup values, starting empty like the other lists.
        /// </summary>
        public List<Core.LookUpTypeViewModel> AllAddressStatus { get; set; }

        public string DefaulAddressType { get; set; }

        public string DefaulAddressStatus { get; set; }

        /// <summary>
        /// DisableFields and EnableFields are independent nullable flags. Both may be set at once,
        /// and nothing here reconciles them.
        /// </summary>
        public bool? DisableFields { get; set; }

        public bool? EnableFields { get; set; }
    }
}
