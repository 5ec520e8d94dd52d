/*
 * Validates an address through a user-defined validator reached via the external address-quality
 * service, and returns the result in the plugin's own response type. Process copies the address,
 * country and three validator-selection fields from the AddressInput into
 * GetValidatedAddressFromUserDefinedValidator. That method builds a
 * UserDefinedAddressValidationRequest with connection settings from GetAdressValidatorSetupInfo
 * and sends it synchronously through Global.App.CurrentDeliveryStrategy. It then maps the
 * service's TIMSS ValidateAddressResponse field by field through ConvertResponseMessages. Any
 * exception, including one from the mapping, is caught and returned as a response with Status "F"
 * and StatusCode "UnableToValidate".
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
    /// A plugin that runs one user-defined validation request per Process call; apart from the
    /// instance's process id, it keeps no per-request state between calls.
    /// </summary>
    public class UserDefinedPBBI : PluginBase
    {

        #region Local Variables
        static private bool _IsInitialized;
        static private Hashtable _AddressInterfaceHandlers; // Stores the interface handlers temporarily
        /// <summary>
        /// Interface code used for every connection-setting lookup in GetAdressValidatorSetupInfo,
        /// so all 15 settings come from the same parameter set.
        /// </summary>
        private const string Const_CDQP_UniversalAddress_Interface_Code = "UNIVERSAL_ADDRESS";
        /// <summary>
        /// Identifier for this plugin instance, returned by ProcessId.
        /// </summary>
        private string _processId;
        private string _context = string.Empty;
        private int _statusPercentage = 0;
        #endregion
        public UserDefinedPBBI()
        {
            // Each instance gets its own new GUID at construction, and that value never changes
            // afterwards.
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
        /// Expects context.Parameter to be an AddressInput. The cast sits outside the try block of
        /// GetValidatedAddressFromUserDefinedValidator, so another parameter type throws instead of
        /// yielding an "F" response.
        /// </summary>
        public override object Process(ProcessContext context)
        {
            //Always get the input values and cast it to the base input, input format is defined in the Milerel.Contract.Interfaces(project) 
            AddressInput input = (AddressInput)context.Parameter;
            ValidateAddressResponse response = null;
            string Address1 = input.Address1;
            string Address2 = input.Address2;
            string Address3 = input.Address3;
            string Address4 = input.Address4;
            string City = input.City;
            string State = input.State;
            // The input's CountryCode is forwarded as the request's Country, unlike the geocoding
            // plugin, which sends no country.
            string Country = input.CountryCode;
            string PostalCode = input.PostalCode;
            string CompanyName = input.CompanyName;
            // These three values choose and configure the user-defined validator: UserNeedInfo
            // becomes UserNeedColumnNames, dbName the validator database name, and ServiceName the
            // validator service name.
            string UserNeedInfo = input.UserNeedInfo;
            string dbName = input.dbName;
            string ServiceName = input.ServiceName;
            //-->>Response format is defined by the AddressResponse (project ->)
            response = GetValidatedAddressFromUserDefinedValidator(Address1, Address2, Address3, Address4, City, State, Country, PostalCode, CompanyName,UserNeedInfo,dbName,ServiceName);

            //Return the response back with it's execution status, SystemResponse.AddressResponse "Status" property is used to identify the 
            //execution status of the validators. Status with empty or null value represent success scenario. INV will be 
            //treated as invalid and NEW will be treated as New otherwise F will be treated as a fatal (exception arise during the service call)
            return response;
        }

        #endregion

        #region Internal Methods

        /// <summary>
        /// Creates a fresh CDQPSetup for every request from the parameters stored under
        /// UNIVERSAL_ADDRESS, so each request sees the values current at that time. Its exceptions
        /// are caught by the caller's try block.
        /// </summary>
        static private CDQPSetup GetAdressValidatorSetupInfo()
        {
            CDQPSetup CDQPSetupInfo = new CDQPSetup();
            // Gets the connection parameters from the interface parameters ...
            CDQPSetupInfo.Host = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "HOST", null);
            CDQPSetupInfo.Port = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "PORT");
            CDQPSetupInfo.ConnectionType = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "CONNECTION_TYPE");
            CDQPSetupInfo.ConnectionTimeout = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "CONNECTION_TIMEOUT");
            CDQPSetupInfo.AccountId = CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_UniversalAddress_Interface_Code, "ACCOUNT_ID");
            // The account id and password are sent inside each request's setup object, together
            // with the connection and matching options around them.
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
        /// Builds the fatal-status response that stands in for a service reply when any step of
        /// validation throws; the exception message goes into StatusDescription.
        /// </summary>
        static private ValidateAddressResponse CustomAddressValidatorResponse(string Message)
        {
            ValidateAddressResponse response = new ValidateAddressResponse();
            // "F" is the status that Process's comment treats as fatal: an exception arose during
            // the service call.
            response.Status = "F"; //Exception 
            response.StatusCode = "UnableToValidate";
            response.StatusDescription = Message;
            return response;
        }
        /// <summary>
        /// Copies every property listed here from the service's TIMSS ValidateAddressResponse into
        /// the plugin's ValidateAddressResponse. A property missing from this list does not reach
        /// the caller, so a field added to either type must also be added here to pass through. A
        /// null OldResponse throws NullReferenceException on the first line, which the caller
        /// converts into an "F" response.
        /// </summary>
        static private ValidateAddressResponse ConvertResponseMessages(TIMSS.Server.CDQP.Messages.ValidateAddressResponse OldResponse)
        {
            ValidateAddressResponse Results = new ValidateAddressResponse();
            Results.AddressLine1 = OldResponse.AddressLine1;
            Results.AddressLine2 = OldResponse.AddressLine2;
            Results.AddressLine3 = OldResponse.AddressLine3;
            Results.AddressLine4 = OldResponse.AddressLine4;
            Results.CAN_DeliveryInstallationAreaName = OldResponse.CAN_DeliveryInstallationAreaName;
            Results.CAN_DeliveryInstallationQualifierName = OldResponse.CAN_DeliveryInstallationQualifierName;
            Results.CAN_DeliveryInstallationType = OldResponse.CAN_DeliveryInstallationType;
            Results.CAN_SERPCode = OldResponse.CAN_SERPCode;
            Results.City = OldResponse.City;
            Results.Confidence = OldResponse.Confidence;
            Results.Country = OldResponse.Country;
            Results.FirmName = OldResponse.FirmName;
            Results.PostalBarCode = OldResponse.PostalBarCode;
            Results.PostalCode = OldResponse.PostalCode;
            Results.PostalCodeAddOn = OldResponse.PostalCodeAddOn;
            Results.PostalCodeBase = OldResponse.PostalCodeBase;
            Results.ProcessedBy = OldResponse.ProcessedBy;
            Results.RDI = OldResponse.RDI;
            Results.StateProvince = OldResponse.StateProvince;
            // Status, StatusCode and StatusDescription are copied unchanged, so the service's own
            // result codes (empty for success, or INV, NEW and so on) reach the caller as the
            // service sent them.
            Results.Status = OldResponse.Status;
            Results.StatusCode = OldResponse.StatusCode;
            Results.StatusDescription = OldResponse.StatusDescription;
            Results.USA_BCCheckDigit = OldResponse.USA_BCCheckDigit;
            Results.USA_CongressionalDistrict = OldResponse.USA_CongressionalDistrict;
            Results.USA_County = OldResponse.USA_County;
            Results.USA_DPV = OldResponse.USA_DPV;
            Results.USA_DPV_NoStat = OldResponse.USA_DPV_NoStat;
            Results.USA_DPV_VACANT = OldResponse.USA_DPV_VACANT;
            Results.USA_DPVCMRACode = OldResponse.USA_DPVCMRACode;
            Results.USA_DPVFootnote = OldResponse.USA_DPVFootnote;
            Results.USA_FinanceNumber = OldResponse.USA_FinanceNumber;
            Results.USA_FIPSCountyNumber = OldResponse.USA_FIPSCountyNumber;
            Results.USA_LACS = OldResponse.USA_LACS;
            Results.USA_LastLineNumber = OldResponse.USA_LastLineNumber;
            Results.USA_PostalCarrierRoute = OldResponse.USA_PostalCarrierRoute;
            Results.USA_UrbanName = OldResponse.USA_UrbanName;
            Results.ValidatedDate = OldResponse.ValidatedDate;
            return Results;
        }
        /// <summary>
        /// Public static, so it can be called without a plugin instance. Everything from reading
        /// the setup to converting the reply runs inside one try block, so any exception becomes a
        /// response object rather than propagating.
        /// </summary>
        static public ValidateAddressResponse GetValidatedAddressFromUserDefinedValidator(string AddressLine1,
                                                                   string AddressLine2,
                                                                   string AddressLine3,
                                                                   string AddressLine4,
                                                                   string City,
                                                                   string State,
                                                                   string Country,
                                                                   string PostalCode,
                                                                   string CompanyName,
                                                                   string UserNeedInfo,
                                                                   string dbName,
                                                                   string ServiceName)
        {
            try
            {
                // The request type is written with its full namespace.
                TIMSS.Server.CDQP.Messages.GeoCoding.UserDefinedAddressValidationRequest req = new TIMSS.Server.CDQP.Messages.GeoCoding.UserDefinedAddressValidationRequest();
                // The setup is read first, so a failing parameter lookup aborts the call before
                // any address field is sent.
                req.CDQPSetupInfo = GetAdressValidatorSetupInfo();
                req.AddressLine1 = AddressLine1;
                req.AddressLine2 = AddressLine2;
                req.AddressLine3 = AddressLine3;
                req.AddressLine4 = AddressLine4;
                req.City = City;
                req.State = State;
                req.PostalCode = PostalCode;
                // The company name travels in the request's FirmName field.
                req.FirmName = CompanyName;
                req.UserNeedColumnNames = UserNeedInfo;
                req.UserDefinedAddressValidatorDBName  = dbName;
                req.UserDefinedAddressValidatorServiceName = ServiceName;
                req.Country =Country;

                // ProcessSync blocks until the service replies. A null reply casts to null and
                // then fails inside ConvertResponseMessages. A reply of another type throws
                // InvalidCastException here. Both end in the catch below.
                TIMSS.Server.CDQP.Messages.ValidateAddressResponse OldResponse = (TIMSS.Server.CDQP.Messages.ValidateAddressResponse)(Global.App.CurrentDeliveryStrategy.ProcessSync(req));
                // The reply is converted before returning, so callers receive the plugin's
                // response type, never the service's.
                return ConvertResponseMessages(OldResponse);
            }
            catch (Exception ex)
            {
                // Only ex.Message is kept; the exception type and stack trace are not part of the
                // returned response.
                return CustomAddressValidatorResponse(ex.Message);
            }
        }
        #endregion
    }
}
