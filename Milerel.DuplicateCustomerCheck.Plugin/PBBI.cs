/*
 * Two duplicate-customer plugins derived from PluginBase read a CustomerInput from the process
 * context and return their result as object. PBBI copies the customer fields into a duplicate
 * matching request and fills its connection setup from interface parameters. It sends the request
 * synchronously through the application's current delivery strategy and maps each returned record
 * into the response type it returns. Any exception raised after the input is read becomes a
 * one-record response carrying the error text with a score of "0". SampleCheck reads a smaller set
 * of fields and returns false for every input, so callers get a bool from it and a response object
 * from PBBI.
 */
using Milerel.Contract;
using System;
using System.Collections;
using TIMSS.Server.CDQP.Messages.DuplicateMatching;

namespace Milerel.DuplicateCustomerCheck.Plugin
{
    /// <summary>
    /// Checks one customer against the duplicate matching service. Process and
    /// DuplicateCustomerCheckMethod read no instance fields, and the request path below them is all
    /// static, so the only per-instance state in use is the process id.
    /// </summary>
    public class PBBI : PluginBase
    {
        #region Private Members
        /// <summary>
        /// Set once in the constructor to a new GUID string, so each instance carries its own id,
        /// and it cannot change afterwards because ProcessId has no setter.
        /// </summary>
        private String _processId;
        static bool _IsInitialized = false;
        static Hashtable _DuplicateMatchingHandlers = null;
        string _context = String.Empty;
        int _statusPercentage = 0;
        /// <summary>
        /// Interface code under which GetCDQPSetupInfo looks up each connection parameter of the
        /// matching service.
        /// </summary>
        const string Const_CDQP_DuplicateMatching_Interface_Code = "ADVANCE_DUP_MATCH";
        #endregion
        #region Constructor
        public PBBI()
        {
            _processId = Guid.NewGuid().ToString();
        }
        #endregion
        #region Public Properties
        public string ProcessId
        {
            get { return _processId; }
        }
        #endregion
        #region Public Method
        /// <summary>
        /// Validates the Customer record against Duplicate matching service
        /// </summary>
        /// <param name="context"></param>
        /// <returns></returns>
        public override object Process(ProcessContext context)
        {
            // The cast throws InvalidCastException if the parameter is not a CustomerInput, and a
            // null parameter makes the first property read throw. Both happen before the try block
            // in DuplicateCustomerCheckMethod, so they reach the caller instead of becoming an
            // error response.
            CustomerInput _customerInput = (CustomerInput)context.Parameter;
            string _masterCustomerId_CustomerInput = _customerInput.MasterCustomerId;
            string _subCustomerId_CustomerInput = _customerInput.SubCustomerId;
            string _email_CustomerInput = _customerInput.EmailAddress;
            string _address1_CustomerInput = _customerInput.Address1;
            string _address2_CustomerInput = _customerInput.Address2;
            string _address3_CustomerInput = _customerInput.Address3;
            string _address4_CustomerInput = _customerInput.Address4;
            string _city_CustomerInput = _customerInput.City;
            string _state_CustomerInput = _customerInput.State;
            string _postalCode_CustomerInput = _customerInput.PostalCode;
            string _country_CustomerInput = _customerInput.Country;
            string _phone_CustomerInput = _customerInput.Phone;
            string _labelName_CustomerInput = _customerInput.LabelName;
            string _namePrefix_CustomerInput = _customerInput.NamePrefix;
            string _nameSuffix_CustomerInput = _customerInput.NameSuffix;
            string _firstName_CustomerInput = _customerInput.FirstName;
            string _middleName_CustomerInput = _customerInput.MiddleName;
            string _lastName_CustomerInput = _customerInput.LastName;
            string _firmName_CustomerInput = _customerInput.FirmName;
            string _jobTitle_CustomerInput = _customerInput.JobTitle;
            string _personalLine_CustomerInput = _customerInput.PersonalLine;
            string _mailStop_CustomerInput = _customerInput.MailStop;
            string _recordType_CustomerInput = _customerInput.RecordType;
            string _option1_CustomerInput = _customerInput.Option1;
            string _option2_CustomerInput = _customerInput.Option2;
            string _option3_CustomerInput = _customerInput.Option3;
            string _option4_CustomerInput = _customerInput.Option4;
            string _option5_CustomerInput = _customerInput.Option5;

            // Arguments are positional strings, so their order here must match the parameter list
            // of DuplicateCustomerCheckMethod; swapping two would silently send one field's value
            // under another field's name.
            DuplicateMatchingResponse obj = DuplicateCustomerCheckMethod(_masterCustomerId_CustomerInput, _subCustomerId_CustomerInput,
                                                   _email_CustomerInput, _address1_CustomerInput, _address2_CustomerInput,
                                                        _address3_CustomerInput, _address4_CustomerInput, _city_CustomerInput,
                                                        _state_CustomerInput, _postalCode_CustomerInput, _country_CustomerInput,
                                                        _phone_CustomerInput, _labelName_CustomerInput, _namePrefix_CustomerInput,
                                                        _nameSuffix_CustomerInput, _firstName_CustomerInput, _middleName_CustomerInput,
                                                        _lastName_CustomerInput, _firmName_CustomerInput, _jobTitle_CustomerInput,
                                                        _personalLine_CustomerInput, _mailStop_CustomerInput, _recordType_CustomerInput,
                                                        _option1_CustomerInput, _option2_CustomerInput, _option3_CustomerInput,
                                                        _option4_CustomerInput, _option5_CustomerInput);
            // The response is returned as object, so callers must cast it back to
            // DuplicateMatchingResponse, unlike SampleCheck, which returns a boxed bool.
            return obj;
        }
        #endregion
        #region Private Method

        /// <summary>
        /// For handling exceptions and setting the Response
        /// </summary>
        /// <param name="message"></param>
        /// <returns></returns>
        private static DuplicateMatchingResponse CustomCDQPResponse(string message)
        {
            // Builds a response with exactly one record whose MatchScore is "0" and whose
            // MatchRecordType holds the message, leaving the record's other fields unset here. A
            // caller telling errors from real matches has to look at these two fields, and this
            // relies on the response constructor creating its DuplicateRecords collection.
            DuplicateMatchingResponse response = new DuplicateMatchingResponse();
            DuplicateRecord record = new DuplicateRecord();
            record.MatchScore = "0";
            record.MatchRecordType = message;
            response.DuplicateRecords.Add(record);
            return response;
        }
        /// <summary>
        /// This method contains the logic for the duplicate customer check.
        /// </summary>
        /// <returns>the duplicate records found, or a zero-score record holding the error message</returns>
        private DuplicateMatchingResponse DuplicateCustomerCheckMethod(string MasterCustomerId, string SubCustomerId
            , string EmailAddress, string Address1, string Address2, string Address3, string Address4, string City, string State,
             string PostalCode, string Country, string Phone, string LabelName, string NamePrefix, string NameSuffix,
              string FirstName, string MiddleName, string LastName, string FirmName, string JobTitle, string PersonalLine,
              string MailStop, string RecordType, string Option1, string Option2, string Option3, string Option4, string Option5)
        {
            // Catches every exception from building the request, reading setup parameters, sending
            // and converting, and returns it as an error record instead of throwing; for example,
            // a send failing with message M yields one record with MatchScore "0" and
            // MatchRecordType M.
            try
            {
                // This argument order differs from this method's own parameter list (EmailAddress
                // comes after FirmName, NamePrefix before FirstName), and binding is by position,
                // so both lists must be kept in step when a field is added or moved.
                return ProcessDuplicateMatching_Validate(MasterCustomerId, SubCustomerId, Address1, Address2, Address3,
                                                        Address4, City, State, PostalCode, Country, FirmName, EmailAddress,
                                                        JobTitle, PersonalLine, MailStop, NamePrefix, FirstName, MiddleName,
                                                        LastName, NameSuffix, RecordType, Option1, Option2, Option3, Option4, Option5);
            }
            catch (Exception ex)
            {
                return CustomCDQPResponse(ex.Message);
            }
        }

        /// <summary>
        /// Sends the customer data to the duplicate matching service and returns the converted result
        /// </summary>
        private static DuplicateMatchingResponse ProcessDuplicateMatching_Validate(string MasterCustomerId, string SubCustomerId, string AddressLine1,
        string AddressLine2, string AddressLine3, string AddressLine4, string City, string State, string PostalCode, string Country,
        string FirmName, string EmailAddress, string JobTitle, string PersonalLine, string MailStop, string NamePrefix,
        string FirstName, string MiddleName, string LastName, string NameSuffix, string RecordType, string Option1, string Option2,
        string Option3, string Option4, string Option5)
        {
            // A new request is built on every call, so no request state is shared between calls
            // even though the method is static; its setup info is read afresh each time, so
            // changed parameter values are picked up on the next request.
            DuplicateMatchingRequest _cdqp_request = new DuplicateMatchingRequest();
            //Assign input values to the request object.

            _cdqp_request.CDQPSetupInfo = GetCDQPSetupInfo();
            _cdqp_request.MasterCustomerId = MasterCustomerId;
            _cdqp_request.SubCustomerId = SubCustomerId;
            _cdqp_request.AddressLine1 = AddressLine1;
            _cdqp_request.AddressLine2 = AddressLine2;
            _cdqp_request.AddressLine3 = AddressLine3;
            _cdqp_request.AddressLine4 = AddressLine4;
            _cdqp_request.City = City;
            _cdqp_request.State = State;
            _cdqp_request.PostalCode = PostalCode;
            _cdqp_request.Country = Country;
            _cdqp_request.FirmName = FirmName;
            _cdqp_request.EmailAddress = EmailAddress;
            _cdqp_request.JobTitle = JobTitle;
            _cdqp_request.PersonalLine = PersonalLine;
            _cdqp_request.MailStop = MailStop;
            _cdqp_request.NamePrefix = NamePrefix;
            _cdqp_request.FirstName = FirstName;
            _cdqp_request.MiddleName = MiddleName;
            _cdqp_request.LastName = LastName;
            _cdqp_request.NameSuffix = NameSuffix;
            _cdqp_request.RecordType = RecordType;
            _cdqp_request.Option1 = Option1;
            _cdqp_request.Option2 = Option2;
            _cdqp_request.Option3 = Option3;
            _cdqp_request.Option4 = Option4;
            _cdqp_request.Option5 = Option5;
            // The delivery strategy is cast to ISynchronousMessageProcessor so the call blocks
            // until the service answers. If the strategy does not implement that interface, or the
            // reply is of another type, the cast throws and the catch in
            // DuplicateCustomerCheckMethod turns it into an error record.
            TIMSS.Server.CDQP.Messages.DuplicateMatchingResponse _cdqp_response = (TIMSS.Server.CDQP.Messages.DuplicateMatchingResponse)((TIMSS.Messaging.ISynchronousMessageProcessor)Global.App.CurrentDeliveryStrategy).ProcessSync(_cdqp_request);
            // The unqualified DuplicateMatchingResponse this method returns is a different type
            // from the fully qualified reply, so every reply is converted before it leaves this
            // class.
            return ConvertResponseMessages(_cdqp_response);
        }

        /// <summary>
        /// Converts the service response message to the contract response model
        /// </summary>
        /// <param name="OldResponse"></param>
        /// <returns></returns>
        private static DuplicateMatchingResponse ConvertResponseMessages(TIMSS.Server.CDQP.Messages.DuplicateMatchingResponse OldResponse)
        {
            // Records are copied in the reply's order, so the result has the same count and order.
            // An empty reply gives a response with no records, which is distinct from the single
            // zero-score record of an error, and a null reply throws on the DuplicateRecords read.
            DuplicateMatchingResponse response = new DuplicateMatchingResponse();
            for (int i = 0; i < OldResponse.DuplicateRecords.Count; i++)
            {
                // Each field is copied by plain assignment, so a field added to both record types
                // is not carried over unless a line is added here as well.
                DuplicateRecord x = new DuplicateRecord();
                x.AddressLine1 = OldResponse.DuplicateRecords[i].AddressLine1;
                x.AddressLine2 = OldResponse.DuplicateRecords[i].AddressLine2;
                x.AddressLine3 = OldResponse.DuplicateRecords[i].AddressLine3;
                x.AddressLine4 = OldResponse.DuplicateRecords[i].AddressLine4;
                x.City = OldResponse.DuplicateRecords[i].City;
                x.State = OldResponse.DuplicateRecords[i].State;
                x.PostalCode = OldResponse.DuplicateRecords[i].PostalCode;
                x.Country = OldResponse.DuplicateRecords[i].Country;
                x.FirmName = OldResponse.DuplicateRecords[i].FirmName;
                x.FirstName = OldResponse.DuplicateRecords[i].FirstName;
                x.MiddleName = OldResponse.DuplicateRecords[i].MiddleName;
                x.LastName = OldResponse.DuplicateRecords[i].LastName;
                x.NameSuffix = OldResponse.DuplicateRecords[i].NameSuffix;
                x.NamePrefix = OldResponse.DuplicateRecords[i].NamePrefix;
                x.JobTitle = OldResponse.DuplicateRecords[i].JobTitle;
                x.MailStop = OldResponse.DuplicateRecords[i].MailStop;
                x.EmailAddress = OldResponse.DuplicateRecords[i].EmailAddress;
                x.PersonalLine = OldResponse.DuplicateRecords[i].PersonalLine;
                x.MasterCustomerId = OldResponse.DuplicateRecords[i].MasterCustomerId;
                x.SubCustomerId = OldResponse.DuplicateRecords[i].SubCustomerId;
                x.RecordType = OldResponse.DuplicateRecords[i].RecordType;
                x.MatchScore = OldResponse.DuplicateRecords[i].MatchScore;
                x.MatchRecordType = OldResponse.DuplicateRecords[i].MatchRecordType;
                x.Option1 = OldResponse.DuplicateRecords[i].Option1;
                x.Option2 = OldResponse.DuplicateRecords[i].Option2;
                x.Option3 = OldResponse.DuplicateRecords[i].Option3;
                x.Option4 = OldResponse.DuplicateRecords[i].Option4;
                x.Option5 = OldResponse.DuplicateRecords[i].Option5;
                response.DuplicateRecords.Add(x);
            }
            return response;
        }

        /// <summary>
        /// Used to create the CDQP message setup to send the request
        /// </summary>
        /// <returns></returns>
        private static TIMSS.ThirdPartyInterfaces.CDQP.CDQPSetup GetCDQPSetupInfo()
        {
            // Host, port, connection type, timeout, account id and account password are each read
            // from the ADVANCE_DUP_MATCH interface parameters with null as the third argument. The
            // service name comes from the CUS application parameter DEDUP_CDQPSERVICE, so both
            // parameter sets must be configured for a request to reach the service.
            TIMSS.ThirdPartyInterfaces.CDQP.CDQPSetup _info = new TIMSS.ThirdPartyInterfaces.CDQP.CDQPSetup();
            _info.Host = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_DuplicateMatching_Interface_Code, "HOST", null);
            _info.Port = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_DuplicateMatching_Interface_Code, "PORT", null);
            _info.ConnectionType = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_DuplicateMatching_Interface_Code, "CONNECTION_TYPE", null);
            _info.ConnectionTimeout = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_DuplicateMatching_Interface_Code, "CONNECTION_TIMEOUT", null);
            _info.AccountId = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_DuplicateMatching_Interface_Code, "ACCOUNT_ID", null);
            _info.AccountPassword = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValue(Const_CDQP_DuplicateMatching_Interface_Code, "ACCOUNT_PASSWORD", null);
            _info.DedupCDQPServiceName = Milerel.CacheStore.Proxy.CachedApplicationParameter.GetParameterValue<string>("CUS", "DEDUP_CDQPSERVICE");
            return _info;
        }

        #endregion
    }

    /// <summary>
    /// Plugin with the same per-instance GUID and ProcessId as PBBI, but its check returns false
    /// whatever customer it is given.
    /// </summary>
    public class SampleCheck : PluginBase
    {
        #region Private Members
        static bool _IsInitialized = false;
        static Hashtable _AddressInterfaceHandlers = null;
        private String _processId;
        string _context = String.Empty;
        int _statusPercentage = 0;
        #endregion
        #region Constructor
        public SampleCheck()
        {
            _processId = Guid.NewGuid().ToString();
        }
        #endregion
        #region Public Properties
        public string ProcessId
        {
            get { return _processId; }
        }
        #endregion
        #region Public Method
        /// <summary>
        /// Validates the Customer record against Duplicate Customer check plugin
        /// </summary>
        /// <param name="context"></param>
        /// <returns></returns>
        public override Object Process(ProcessContext context)
        {
            // Same casting rules as PBBI.Process: a parameter that is not a CustomerInput throws.
            // There is no try block on this path, so any exception reaches the caller.
            CustomerInput _customerInput = (CustomerInput)context.Parameter;
            string _email_CustomerInput = _customerInput.EmailAddress;
            string _address1_CustomerInput = _customerInput.Address1;
            string _address2_CustomerInput = _customerInput.Address2;
            string _address3_CustomerInput = _customerInput.Address3;
            string _address4_CustomerInput = _customerInput.Address4;
            string _city_CustomerInput = _customerInput.City;
            string _state_CustomerInput = _customerInput.State;
            string _postalCode_CustomerInput = _customerInput.PostalCode;
            string _phone_CustomerInput = _customerInput.Phone;
            string _labelName_CustomerInput = _customerInput.LabelName;
            string _namePrefix_CustomerInput = _customerInput.NamePrefix;
            string _nameSuffix_CustomerInput = _customerInput.NameSuffix;
            string _firstName_CustomerInput = _customerInput.FirstName;
            string _middleName_CustomerInput = _customerInput.MiddleName;
            string _lastName_CustomerInput = _customerInput.LastName;

            // The positional order here must match DuplicateCustomerCheckMethod's parameter list.
            // No ids, country, firm, job, record type or option fields are passed to it.
            bool obj = DuplicateCustomerCheckMethod(_email_CustomerInput, _address1_CustomerInput, _address2_CustomerInput,
                                                   _address3_CustomerInput, _address4_CustomerInput, _city_CustomerInput,
                                                        _state_CustomerInput, _postalCode_CustomerInput,
                                                        _phone_CustomerInput, _labelName_CustomerInput, _namePrefix_CustomerInput,
                                                        _nameSuffix_CustomerInput, _firstName_CustomerInput, _middleName_CustomerInput,
                                                        _lastName_CustomerInput);
            // The bool is boxed into object, so callers of this plugin receive a boxed bool rather
            // than a response object.
            return obj;
        }
        #endregion
        #region Private Method
        /// <summary>
        /// This method contains the logic for Duplicate Customer check.
        /// </summary>
        /// <returns>return true or false</returns>
        private bool DuplicateCustomerCheckMethod(string EmailAddress, string Address1, string Address2, string Address3,
            string Address4, string City, string State, string PostalCode, string Phone, string LabelName, string NamePrefix,
            string NameSuffix, string FirstName, string MiddleName, string LastName)
        {
            // Result starts false and nothing changes it, so every call returns false regardless
            // of its fifteen arguments.
            bool result = false;
            return result;
        }

        #endregion
    }
}
