/*
 * Geocodes a US address by sending it to an external address-quality service and returning that
 * service's reply as the plugin result. Process copies the fields it needs out of the AddressInput
 * and hands them to GeoCodeUSAddress. GeoCodeAdddress then builds a GeoCodeAddressRequest,
 * attaching connection settings that GetCDQPSetupInfo reads under the UNIVERSAL_ADDRESS interface
 * code. It sends the request synchronously through Global.App.CurrentDeliveryStrategy. Any
 * exception along that path is caught in GeoCodeUSAddress and turned into a response with Status
 * "F", so callers get a response object rather than an exception from the service call.
 */
using System;
using TIMSS.ThirdPartyInterfaces.CDQP;
using Milerel.Contract;
using TIMSS.Server.CDQP.Messages.GeoCoding;
using System.Collections;
using Milerel.CacheStore.Proxy;

namespace Milerel.AddressValidator.Plugin
{
    /// <summary>
    /// A plugin whose Process call performs one geocoding request per invocation; apart from the
    /// instance's process id, it keeps no per-request state between calls.
    /// </summary>
    public class Geocoding : PluginBase
    {

        #region Local Variables
        static private bool _IsInitialized;
        static private Hashtable _AddressInterfaceHandlers; // Stores the interface handlers temporarily
        /// <summary>
        /// Interface code under which all 15 connection settings are looked up, so changing it
        /// switches which parameter set the whole request uses.
        /// </summary>
        private const string Const_CDQP_UniversalAddress_Interface_Code = "UNIVERSAL_ADDRESS";
        /// <summary>
        /// Identifier for this plugin instance, exposed through ProcessId.
        /// </summary>
        private string _processId;
        private string _context = string.Empty;
        private int _statusPercentage = 0;
        #endregion

        public Geocoding()
        {
            // A new GUID is created per instance, so two instances never share an id and an
            // instance's id stays the same for its lifetime.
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
        /// <summary>
        /// Entry point called with a ProcessContext whose Parameter must be an AddressInput. The
        /// cast runs before GeoCodeUSAddress's try block, so a parameter of another type throws
        /// here instead of producing an "F" response.
        /// </summary>
        public override object Process(ProcessContext context)
        {
            //Always get the input values and cast it to the base input, input format is defined in the Milerel.Contract.Interfaces(project) 
            AddressInput input = (AddressInput)context.Parameter;
            GeoCodeAddressResponse response = null;
            // Only the four address lines, city, state, postal code and company name are
            // forwarded. The country fields of the input are not read, because the request built
            // below has no country slot.
            string Address1 = input.Address1;
            string Address2 = input.Address2;
            string Address3 = input.Address3;
            string Address4 = input.Address4;
            string City = input.City;
            string State = input.State;
            string PostalCode = input.PostalCode;
            string CompanyName = input.CompanyName;

            //-->>Response format is defined by the AddressResponse (project ->)
            response = GeoCodeUSAddress(Address1, Address2, Address3, Address4, City, State, PostalCode, CompanyName);

            //Return the response back with it's execution status, SystemResponse.AddressResponse "Status" property is used to identify the 
            //execution status of the validators. Status with empty or null value represent success scenario. INV will be 
            //treated as invalid and NEW will be treated as New otherwise F will be treated as a fatal (exception arise during the service call)
            return response;
        }
        #endregion

        #region Internal Methods

        /// <summary>
        /// Builds a new CDQPSetup on every geocoding call rather than keeping one, so each request
        /// picks up the parameter values current at that moment. An exception from any lookup
        /// propagates to GeoCodeUSAddress's catch.
        /// </summary>
        static private CDQPSetup GetCDQPSetupInfo()
        {
            CDQPSetup CDQPSetupInfo = new CDQPSetup();
            // Gets the connection parameters from the interface parameters ...
            CDQPSetupInfo.Host = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "HOST", null);
            CDQPSetupInfo.Port = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "PORT");
            CDQPSetupInfo.ConnectionType = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "CONNECTION_TYPE");
            CDQPSetupInfo.ConnectionTimeout = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "CONNECTION_TIMEOUT");
            CDQPSetupInfo.AccountId = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "ACCOUNT_ID");
            // The account id and password travel inside each request's setup object, next to the
            // connection and matching options below.
            CDQPSetupInfo.AccountPassword = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "ACCOUNT_PASSWORD");
            CDQPSetupInfo.OutputCasing = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "OUTPUTCASING");
            CDQPSetupInfo.USA_DirectionalMatchStrictness = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "USA_DIRECTIONAL_MATCH_STRICTNESS");
            CDQPSetupInfo.USA_StreeMatchStrictness = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "USA_STREET_MATCH_STRICTNESS");
            CDQPSetupInfo.USA_FirmMatchStrictness = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "USA_FIRM_MATCH_STRICTNESS");
            CDQPSetupInfo.USA_DPVSuccessfulStatusCondition = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "USA_DPV_SUCCESSFUL_STATUS_CONDITION");
            CDQPSetupInfo.USA_PERFORMDPV = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "USA_PERFORMDPV");
            CDQPSetupInfo.USA_PERFORMESM = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "USA_PERFORMESM");
            CDQPSetupInfo.USA_PERFORMEWS = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "USA_PERFORMEWS");
            CDQPSetupInfo.USA_PERFORMRDI = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "USA_PERFORMRDI");
            return CDQPSetupInfo;
        }

        /// <summary>
        /// Wraps an error message in a GeoCodeAddressResponse shaped like a fatal result, so
        /// failures reach callers through the same return type as successes.
        /// </summary>
        static private GeoCodeAddressResponse CustomCDQPResponse(string Message)
        {
            GeoCodeAddressResponse response = new GeoCodeAddressResponse();
            // "F" is the status that Process's comment describes as fatal: an exception during the
            // service call.
            response.Status = "F"; //Exception 
            response.StatusCode = "UnableToGeoCodeAddress";
            response.StatusDescription = Message;
            return response;
        }
        /// <summary>
        /// Does the actual request: it fills the setup and address fields, then blocks on
        /// ProcessSync until the service replies. It has no try block of its own and relies on
        /// GeoCodeUSAddress to catch failures.
        /// </summary>
        static private GeoCodeAddressResponse GeoCodeAdddress(string AddressLine1,
                                                                   string AddressLine2,
                                                                   string AddressLine3,
                                                                   string AddressLine4,
                                                                   string City,
                                                                   string State,
                                                                   string PostalCode,
                                                                   string CompanyName)
        {
            GeoCodeAddressRequest request = new GeoCodeAddressRequest();
            GeoCodeAddressResponse response = null;
            // The setup is read before any address field is set. A failing parameter lookup
            // therefore aborts the call before anything is sent.
            request.CDQPSetupInfo = GetCDQPSetupInfo();
            request.AddressLine1 = AddressLine1;
            request.AddressLine2 = AddressLine2;
            request.AddressLine3 = AddressLine3;
            request.AddressLine4 = AddressLine4;
            request.City = City;
            request.State = State;
            request.PostalCode = PostalCode;
            // The company name is sent in the request's FirmName field.
            request.FirmName = CompanyName;
            // Casting a null reply yields null, which is returned as is. A reply of another type
            // throws InvalidCastException, which GeoCodeUSAddress turns into an "F" response.
            response = (GeoCodeAddressResponse)(Global.App.CurrentDeliveryStrategy.ProcessSync(request));
            return response;
        }


        /// <summary>
        /// Public static wrapper that callers outside Process can also use. It guarantees a
        /// response object for any exception raised while building the setup or calling the
        /// service.
        /// </summary>
        static public GeoCodeAddressResponse GeoCodeUSAddress(string AddressLine1,
                                                                   string AddressLine2,
                                                                   string AddressLine3,
                                                                   string AddressLine4,
                                                                   string City,
                                                                   string State,
                                                                   string PostalCode,
                                                                   string CompanyName)
        {
            try
            {
                return GeoCodeAdddress(AddressLine1, AddressLine2, AddressLine3, AddressLine4, City, State, PostalCode, CompanyName);

            }
            catch (Exception ex)
            {
                // Only the exception's message is kept, in StatusDescription; its type and stack
                // trace are not included in the response.
                return CustomCDQPResponse(ex.Message);
            }
            
        }
        #endregion
    }
}
