/*
 * Validates a postal address by choosing, per country, an address interface code loaded once from
 * the application's country records. The code "UNIVERSAL_ADDRESS" sends a request, built from
 * cached interface parameters, through the application's synchronous delivery strategy and copies
 * the reply into the contract response. The code "NONE" echoes the input lines back unchanged. Any
 * other code, a missing code or a thrown exception during routing yields a response with Status
 * "F" and StatusCode "UnableToValidate". Process unpacks the AddressInput and hands its fields to
 * ValidateAddressMethod, which builds the shared country table on first use.
 */
using System;
using System.Collections;
using System.Data;
using Milerel.Contract;
using Milerel.API.Core;
using BusinessContext = Milerel.API.Core.BusinessContext;
using TIMSS.Enumerations;
using TIMSS.Messaging;
using TIMSS.Server.CDQP.Messages.UniversalAddress;
using Milerel.CacheStore.Proxy;
namespace Milerel.AddressValidator.Plugin
{
    public class PBBI : Milerel.Contract.PluginBase
    {
        /// <summary>
        /// Both fields are static, so the country table built by the first ValidateAddressMethod
        /// call serves every instance and every later call; once the flag is set the table is never
        /// rebuilt.
        /// </summary>
        private static bool _IsInitialized;
        private static Hashtable _AddressInterfaceHandlers;
        /// <summary>
        /// The same code is both the table value that selects the CDQP route in the switch and the
        /// interface key under which GetCDQPSetupInfo looks up its connection settings.
        /// </summary>
        private const string Const_CDQP_UniversalAddress_Interface_Code = "UNIVERSAL_ADDRESS";
        private readonly string _processId;
        private readonly string _context = string.Empty;
        private int _statusPercentage = 0;

        //Constructor
        public PBBI()
        {
            // Each instance gets a new GUID, fixed for that instance's lifetime; it plays no part
            // in routing, which uses only static state.
            _processId = Guid.NewGuid().ToString();
        }

        /// <summary>
        /// Process ID
        /// </summary>
        public string ProcessId
        {
            get
            {
                return _processId;
            }
        }

        public override object Process(ProcessContext context)
        {
            // The cast throws InvalidCastException if the parameter is not an AddressInput; this
            // happens before the try block in ValidateAddressMethod, so it reaches the caller.
            AddressInput mAddress = (AddressInput)context.Parameter;
            Milerel.Contract.ValidateAddressResponse DefaultResponse = null;

            string Country = mAddress.BaseCountryCode;
            string CompanyName = mAddress.CompanyName;
            string Address1 = mAddress.Address1;
            string Address2 = mAddress.Address2;
            string Address3 = mAddress.Address3;
            string Address4 = mAddress.Address4;
            string City = mAddress.City;
            string State = mAddress.State;
            string PostalCode = mAddress.PostalCode;
            string CountryCode = mAddress.CountryCode;

            // BaseCountryCode goes first and CountryCode last; ValidateAddressMethod uses the base
            // code both as the fallback country and as the condition for looking up an interface
            // at all.
            DefaultResponse = ValidateAddressMethod(Country, CompanyName, Address1, Address2, Address3, Address4, City, State, PostalCode, CountryCode);
            return DefaultResponse;
        }

        private static void Initialize()
        {
            if (_IsInitialized)
            {

            }
            else
            {
                // The table is assigned before the flag is set, so a failing lookup leaves the
                // flag false and the next call tries again.
                _AddressInterfaceHandlers = GetCountriesWithAddressInterface();
                _IsInitialized = true;
            }
        }
        // Maps each country code to the address interface configured for it
        private static Hashtable GetCountriesWithAddressInterface()
        {
            Hashtable _tempHashTable = new Hashtable();
            // The search targets the ApplicationCountries collection and turns off its limits, so
            // it is not held to them when reading country rows.
            SearchObject search = Global.GetSearchObject(new BusinessContext());
            search.Target = Global.GetCollection(new BusinessContext(), NamespaceEnum.ApplicationInfo, "ApplicationCountries");
            search.EnforceLimits = false;
            if (search.Parameters.Count > 0)
            {
                // Only the first preset parameter, if one exists, is kept out of the query; later
                // preset parameters are untouched.
                search.Parameters[0].UseInQuery = false;
            }

            SearchProperty searchParameter = new SearchProperty("ADDRESS_INTERFACE");
            searchParameter.UseInQuery = true;
            searchParameter.ShowInResults = true;
            // Only rows with an ADDRESS_INTERFACE value match; COUNTRY_CODE below is returned in
            // results but not used as a filter.
            searchParameter.Operator = QueryOperatorEnum.IsNotNull;
            search.Parameters.Add(searchParameter);


            searchParameter = new SearchProperty("COUNTRY_CODE");
            searchParameter.UseInQuery = false;
            searchParameter.ShowInResults = true;
            search.Parameters.Add(searchParameter);

            search.Search();
            if (search.Results.Table.Rows.Count > 0)
            {
                foreach (DataRow dr in search.Results.Table.Rows)
                {
                    // This repeats the IsNotNull filter row by row, so a row with no interface
                    // never becomes a table entry.
                    if (!dr.IsNull("ADDRESS_INTERFACE"))
                    {
                        // Hashtable.Add throws ArgumentException on a repeated key, so two rows
                        // with the same COUNTRY_CODE would fail the whole build; Initialize runs
                        // outside the try in ValidateAddressMethod, so that exception reaches the
                        // caller.
                        _tempHashTable.Add(dr["COUNTRY_CODE"], dr["ADDRESS_INTERFACE"]);
                    }
                }
            }

            return _tempHashTable;

        }
        private static Milerel.Contract.ValidateAddressResponse CustomCDQPResponse(string Message)
        {
            // Every failure path in ValidateAddressMethod ends here: an unknown interface, a
            // missing one, or any exception raised while routing.
            Milerel.Contract.ValidateAddressResponse _CDQP_Response = new Milerel.Contract.ValidateAddressResponse();
            _CDQP_Response.Status = "F";
            _CDQP_Response.StatusCode = "UnableToValidate";
            _CDQP_Response.StatusDescription = Message;
            return _CDQP_Response;
        }

        private static Milerel.Contract.ValidateAddressResponse CDQPResponse_NoValidate(string Address1, string Address2, string Address3, string Address4, string City, string State, string PostalCode, string Country, string CompanyName)
        {
            // The input is echoed into the response and nothing else is set, so Status and the
            // other result fields keep their defaults.
            Milerel.Contract.ValidateAddressResponse _CDQP_Response = new Milerel.Contract.ValidateAddressResponse();
            _CDQP_Response.AddressLine1 = Address1;
            _CDQP_Response.AddressLine2 = Address2;
            _CDQP_Response.AddressLine3 = Address3;
            _CDQP_Response.AddressLine4 = Address4;
            _CDQP_Response.City = City;
            _CDQP_Response.StateProvince = State;
            _CDQP_Response.PostalCode = PostalCode;
            _CDQP_Response.Country = Country;
            return _CDQP_Response;
        }
        private static Milerel.Contract.ValidateAddressResponse ProcessUniversalAddress_Validate(string Address1, string Address2, string Address3, string Address4, string City, string State, string PostalCode, string Country, string CompanyName)
        {

            ValidateAddressRequest _requestMessage = new ValidateAddressRequest();
            // The connection settings are read from the cached parameters on every call rather
            // than stored in the class as the country table is.
            _requestMessage.CDQPSetupInfo = GetCDQPSetupInfo();

            _requestMessage.FirmName = CompanyName;
            _requestMessage.AddressLine1 = Address1;
            _requestMessage.AddressLine2 = Address2;
            _requestMessage.AddressLine3 = Address3;
            _requestMessage.AddressLine4 = Address4;
            _requestMessage.City = City;
            _requestMessage.State = State;
            _requestMessage.PostalCode = PostalCode;
            _requestMessage.Country = Country;

            // If the delivery strategy does not implement ISynchronousMessageProcessor, or the
            // reply is not the CDQP ValidateAddressResponse, the cast throws; the try in
            // ValidateAddressMethod turns that into an UnableToValidate response carrying the
            // exception message.
            var _response = (TIMSS.Server.CDQP.Messages.ValidateAddressResponse)((ISynchronousMessageProcessor)Global.App.CurrentDeliveryStrategy).ProcessSync(_requestMessage);
            return ConvertResponseMessages(_response);
        }
        private static TIMSS.ThirdPartyInterfaces.CDQP.CDQPSetup GetCDQPSetupInfo()
        {
            TIMSS.ThirdPartyInterfaces.CDQP.CDQPSetup _CDQPSetupInfo = new TIMSS.ThirdPartyInterfaces.CDQP.CDQPSetup();
            // Every setting is read under the UNIVERSAL_ADDRESS interface code, with null passed
            // as the third argument.
            _CDQPSetupInfo.Host = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "HOST", null);
            _CDQPSetupInfo.Port = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "PORT", null);
            _CDQPSetupInfo.ConnectionType = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "CONNECTION_TYPE", null);
            _CDQPSetupInfo.ConnectionTimeout = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "CONNECTION_TIMEOUT", null);
            _CDQPSetupInfo.AccountId = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "ACCOUNT_ID", null);
            _CDQPSetupInfo.AccountPassword = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "ACCOUNT_PASSWORD", null);
            _CDQPSetupInfo.OutputCasing = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "OUTPUTCASING", null);

            _CDQPSetupInfo.USA_DirectionalMatchStrictness = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "USA_DIRECTIONAL_MATCH_STRICTNESS", null);
            _CDQPSetupInfo.USA_StreeMatchStrictness = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "USA_STREET_MATCH_STRICTNESS", null);
            _CDQPSetupInfo.USA_FirmMatchStrictness = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "USA_FIRM_MATCH_STRICTNESS", null);
            _CDQPSetupInfo.USA_DPVSuccessfulStatusCondition = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "USA_DPV_SUCCESSFUL_STATUS_CONDITION", null);
            _CDQPSetupInfo.USA_PERFORMDPV = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "USA_PERFORMDPV", null);
            _CDQPSetupInfo.USA_PERFORMESM = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "USA_PERFORMESM", null);
            _CDQPSetupInfo.USA_PERFORMEWS = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "USA_PERFORMEWS", null);
            _CDQPSetupInfo.USA_PERFORMRDI = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "USA_PERFORMRDI", null);

            return _CDQPSetupInfo;
        }
        private static Milerel.Contract.ValidateAddressResponse ConvertResponseMessages(TIMSS.Server.CDQP.Messages.ValidateAddressResponse OldResponse)
        {
            // The service's reply type and the contract type share field names but are distinct
            // classes, so each field is copied by hand; a field added to either type is carried
            // over only if it is added here. A null reply throws here, and the caller's catch
            // turns that into a failure response.
            var v = new Milerel.Contract.ValidateAddressResponse();
            v.AddressLine1 = OldResponse.AddressLine1;
            v.AddressLine2 = OldResponse.AddressLine2;
            v.AddressLine3 = OldResponse.AddressLine3;
            v.AddressLine4 = OldResponse.AddressLine4;
            v.CAN_DeliveryInstallationAreaName = OldResponse.CAN_DeliveryInstallationAreaName;
            v.CAN_DeliveryInstallationQualifierName = OldResponse.CAN_DeliveryInstallationQualifierName;
            v.CAN_DeliveryInstallationType = OldResponse.CAN_DeliveryInstallationType;
            v.CAN_SERPCode = OldResponse.CAN_SERPCode;
            v.City = OldResponse.City;
            v.Confidence = OldResponse.Confidence;
            v.Country = OldResponse.Country;
            v.FirmName = OldResponse.FirmName;
            v.PostalBarCode = OldResponse.PostalBarCode;
            v.PostalCode = OldResponse.PostalCode;
            v.PostalCodeAddOn = OldResponse.PostalCodeAddOn;
            v.PostalCodeBase = OldResponse.PostalCodeBase;
            v.ProcessedBy = OldResponse.ProcessedBy;
            v.RDI = OldResponse.RDI;
            v.StateProvince = OldResponse.StateProvince;
            v.Status = OldResponse.Status;
            v.StatusCode = OldResponse.StatusCode;
            v.StatusDescription = OldResponse.StatusDescription;
            v.USA_BCCheckDigit = OldResponse.USA_BCCheckDigit;
            v.USA_CongressionalDistrict = OldResponse.USA_CongressionalDistrict;
            v.USA_County = OldResponse.USA_County;
            v.USA_DPV = OldResponse.USA_DPV;
            v.USA_DPV_NoStat = OldResponse.USA_DPV_NoStat;
            v.USA_DPV_VACANT = OldResponse.USA_DPV_VACANT;
            v.USA_DPVCMRACode = OldResponse.USA_DPVCMRACode;
            v.USA_DPVFootnote = OldResponse.USA_DPVFootnote;
            v.USA_FinanceNumber = OldResponse.USA_FinanceNumber;
            v.USA_FIPSCountyNumber = OldResponse.USA_FIPSCountyNumber;
            v.USA_LACS = OldResponse.USA_LACS;
            v.USA_LastLineNumber = OldResponse.USA_LastLineNumber;
            v.USA_PostalCarrierRoute = OldResponse.USA_PostalCarrierRoute;
            v.USA_UrbanName = OldResponse.USA_UrbanName;
            v.ValidatedDate = OldResponse.ValidatedDate;
            return v;
        }
        public static Milerel.Contract.ValidateAddressResponse ValidateAddressMethod(string BaseCountryCode, string CompanyName, string AddressLine1, string AddressLine2, string AddressLine3, string AddressLine4, string City, string State, string PostalCode, string Country)
        {
            // Options stays empty unless a base country is given and the resolved country has a
            // table entry; an empty Options falls through to the "not valid" response at the end.
            string Options = string.Empty;
            if (!_IsInitialized)
            {
                Initialize();
            }
            // The country defaults to the base code only when a base code is present. For example,
            // base "USA" with an empty country resolves to "USA"; an empty base leaves Options
            // empty however the country is set.
            if (!string.IsNullOrEmpty(BaseCountryCode))
            {
                if (string.IsNullOrEmpty(Country))
                {
                    Country = BaseCountryCode;
                }
                // The Hashtable uses default string equality, so "usa" does not match a "USA" key.
                // Country cannot be null here, because an empty value was just replaced by the
                // non-empty base code.
                if (_AddressInterfaceHandlers.Contains(Country))
                {
                    Options = _AddressInterfaceHandlers[Country].ToString();
                }
            }
            try
            {
                if (!string.IsNullOrEmpty(Options))
                {
                    // The match is exact and case-sensitive against the two known codes; any other
                    // stored value leaves the switch without returning.
                    switch (Options)
                    {

                        case Const_CDQP_UniversalAddress_Interface_Code:
                            return ProcessUniversalAddress_Validate(AddressLine1, AddressLine2, AddressLine3, AddressLine4, City, State, PostalCode, Country, CompanyName);
                        case "NONE":
                            return CDQPResponse_NoValidate(AddressLine1, AddressLine2, AddressLine3, AddressLine4, City, State, PostalCode, Country, CompanyName);

                    }
                }
            }
            catch (Exception e)
            {
                return CustomCDQPResponse(e.Message);
            }
            // This covers both an empty Options and an unrecognised one. For example, a table
            // value "XYZ" gives "Interface XYZ is not valid", and an empty Options gives
            // "Interface  is not valid".
            return CustomCDQPResponse(string.Format("Interface {0} is not valid", Options));
        }
    }
}
