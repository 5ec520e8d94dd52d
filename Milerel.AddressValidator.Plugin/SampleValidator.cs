using System;
using TIMSS.ThirdPartyInterfaces.CDQP;
using Milerel.Contract;
using TIMSS.Server.CDQP.Messages.GeoCoding;
using Milerel.CacheStore.Proxy;

namespace Milerel.AddressValidator.Plugin
{
    /// <summary>
    /// Sample validator that makes no external call; it only checks that the required address parts
    /// are present and echoes some of them back.
    /// </summary>
    public class SampleValidator : PluginBase
    {
        //Local Variables
        private string _processId;
        private string _context = string.Empty;
        private int _statusPercentage = 0;
        /// <summary>
        /// Each instance gets its own new GUID, so two plug-in instances never report the same
        /// ProcessId.
        /// </summary>
        public SampleValidator()
        {
            _processId = System.Guid.NewGuid().ToString();
        }

        #region IProcessExecution implementation
        //IproceessExecution  interface's method implementation is mandatory for every plugin. 
        public string ProcessId
        {
            get
            {
                return _processId;
            }
        }
        public override object Process(ProcessContext context)
        {
            //Always get the input values and cast it to the base input, input format is defined in the Milerel.Contract.Interfaces(project) 
            AddressInput input = (AddressInput)context.Parameter;
            //You can also get the input parameter or global parameter using the input.Parameters or gloabalParameters property.for e.g –  input.Parameters["PARAM1"].ToString().
            // Where PARAM1 is configured for that particular validator at Service Interface Parameter Maintenance 
            string BaseCountryCode =input.BaseCountryCode;
            string CompanyName = input.CompanyName;
            string Address1 = input.Address1;
            string Address2 = input.Address2;
            string Address3 = input.Address3;
            string Address4 = input.Address4;
            string City = input.City;
            string State = input.State;
            string PostalCode = input.PostalCode;
            string CountryCode = input.CountryCode;
            //-->>Response format is defined by the ValidateAddressResponse (project -> Milerel.Contract)
            ValidateAddressResponse response = ValidateAddressMethod(BaseCountryCode, CompanyName, Address1, Address2, Address3, Address4, City, State, PostalCode, CountryCode);

            //Return the response back with it's execution status, SystemResponse.AddressResponse "Status" property is used to identify the 
            //execution status of the validators. Status with empty or null value represent success scenario. INV will be 
            //treated as invalid and NEW will be treated as New otherwise F will be treated as a fatal (exception arise during the service call)
            return response;
        }
        #endregion

        #region Internal Methods
        /// <summary>
        /// BaseCountryCode, CompanyName, AddressLine3 and AddressLine4 are accepted but never read.
        /// </summary>
        private ValidateAddressResponse ValidateAddressMethod(string BaseCountryCode, string CompanyName, string AddressLine1, string AddressLine2, string AddressLine3, string AddressLine4, string City, string State, string PostalCode, string Country)
        {
            //Process method refers
            //Create Response format is defined by the ValidateAddressResponse (project -> Milerel.Contract)
            //Populate necessary data into response.
            //callback to the process method or call your custom functions.
            ValidateAddressResponse _response = new ValidateAddressResponse();

            // A null, empty or whitespace part counts as missing, but AddressLine2 only when null,
            // as an address without a second line passes it empty. AddressLine1, AddressLine2,
            // City, State, PostalCode and Country are all required.
            if(!string.IsNullOrWhiteSpace(AddressLine1) && AddressLine2 != null && !string.IsNullOrWhiteSpace(City) && !string.IsNullOrWhiteSpace(State) && !string.IsNullOrWhiteSpace(PostalCode) && !string.IsNullOrWhiteSpace(Country))
            {
                // The result message is written to StatusCode and Status is left unset; callers
                // treat an empty or null Status as success, so both branches look like success to
                // them.
                _response.StatusCode = "The address is not missing any required components."; 
                _response.AddressLine1 = AddressLine1;
                // State is checked but not copied to the response, so StateProvince stays unset.
                _response.AddressLine2 = AddressLine2;
                _response.City = City;
                _response.PostalCode = PostalCode;
                _response.Country = Country;
            }
            else
            {
                // No address fields are copied on this branch, so the response holds only the
                // message.
                _response.StatusCode = "The address is missing at least one required component.";
            }


            return _response;
        }
        #endregion
    }
}
