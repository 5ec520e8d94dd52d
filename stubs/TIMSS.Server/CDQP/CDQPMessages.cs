// Stand-in for the TIMSS application server's CDQP interface (address validation, geocoding and
// duplicate matching): the connection setup the callers fill in and the request and response
// messages. Plain data; the server's processor does the work (CDQPHandlers.cs).
using System;
using System.Collections.Generic;
using TIMSS.Messaging;

namespace TIMSS.ThirdPartyInterfaces.CDQP
{
    /// <summary>The interface parameters of a CDQP service, as the callers read them.</summary>
    [Serializable]
    public class CDQPSetup
    {
        public string Host { get; set; }
        public string Port { get; set; }
        public string ConnectionType { get; set; }
        public string ConnectionTimeout { get; set; }
        public string AccountId { get; set; }
        public string AccountPassword { get; set; }
        /// <summary>"M" (mixed) gives the validated address in mixed case; anything else upper case.</summary>
        public string OutputCasing { get; set; }
        public string USA_DirectionalMatchStrictness { get; set; }
        public string USA_StreeMatchStrictness { get; set; }
        public string USA_FirmMatchStrictness { get; set; }
        public string USA_DPVSuccessfulStatusCondition { get; set; }
        public string USA_PERFORMDPV { get; set; }
        public string USA_PERFORMESM { get; set; }
        public string USA_PERFORMEWS { get; set; }
        public string USA_PERFORMRDI { get; set; }
        public string DedupCDQPServiceName { get; set; }
    }
}

namespace TIMSS.Server.CDQP.Messages
{
    /// <summary>An address request: the address as entered.</summary>
    [Serializable]
    public abstract class AddressRequest : Message
    {
        public TIMSS.ThirdPartyInterfaces.CDQP.CDQPSetup CDQPSetupInfo { get; set; }
        public string FirmName { get; set; }
        public string AddressLine1 { get; set; }
        public string AddressLine2 { get; set; }
        public string AddressLine3 { get; set; }
        public string AddressLine4 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string PostalCode { get; set; }
        public string Country { get; set; }
    }

    /// <summary>
    /// The validated address. Status is empty when the address is valid, "INV" when it is not
    /// (StatusCode names the fault, StatusDescription tells it).
    /// </summary>
    [Serializable]
    public class ValidateAddressResponse : Message
    {
        public string FirmName { get; set; }
        public string AddressLine1 { get; set; }
        public string AddressLine2 { get; set; }
        public string AddressLine3 { get; set; }
        public string AddressLine4 { get; set; }
        public string City { get; set; }
        public string StateProvince { get; set; }
        public string PostalCode { get; set; }
        public string PostalCodeBase { get; set; }
        public string PostalCodeAddOn { get; set; }
        public string PostalBarCode { get; set; }
        public string Country { get; set; }
        public string Confidence { get; set; }
        public string ProcessedBy { get; set; }
        public string RDI { get; set; }
        public string Status { get; set; }
        public string StatusCode { get; set; }
        public string StatusDescription { get; set; }
        public DateTime ValidatedDate { get; set; }
        public string CAN_DeliveryInstallationAreaName { get; set; }
        public string CAN_DeliveryInstallationQualifierName { get; set; }
        public string CAN_DeliveryInstallationType { get; set; }
        public string CAN_SERPCode { get; set; }
        public string USA_BCCheckDigit { get; set; }
        public string USA_CongressionalDistrict { get; set; }
        public string USA_County { get; set; }
        public string USA_DPV { get; set; }
        public string USA_DPV_NoStat { get; set; }
        public string USA_DPV_VACANT { get; set; }
        public string USA_DPVCMRACode { get; set; }
        public string USA_DPVFootnote { get; set; }
        public string USA_FinanceNumber { get; set; }
        public string USA_FIPSCountyNumber { get; set; }
        public string USA_LACS { get; set; }
        public string USA_LastLineNumber { get; set; }
        public string USA_PostalCarrierRoute { get; set; }
        public string USA_UrbanName { get; set; }
    }

    /// <summary>The geocoding plug-in takes the reply as the contract's response itself.</summary>
    [Serializable]
    public class GeoCodeAddressResponse : Milerel.Contract.GeoCodeAddressResponse, IMessage
    {
    }

    [Serializable]
    public class DuplicateMatchingResponse : Message
    {
        public DuplicateMatchingResponse()
        {
            DuplicateRecords = new List<DuplicateRecord>();
        }

        /// <summary>The customers that match, best match first.</summary>
        public List<DuplicateRecord> DuplicateRecords { get; private set; }
    }

    /// <summary>A customer like the one asked about. MatchScore is 0-100; MatchRecordType is EXACT or POSSIBLE.</summary>
    [Serializable]
    public class DuplicateRecord : DuplicateMatching.CustomerFields
    {
        public string MatchScore { get; set; }
        public string MatchRecordType { get; set; }
    }
}

namespace TIMSS.Server.CDQP.Messages.UniversalAddress
{
    [Serializable]
    public class ValidateAddressRequest : TIMSS.Server.CDQP.Messages.AddressRequest
    {
    }
}

namespace TIMSS.Server.CDQP.Messages.GeoCoding
{
    [Serializable]
    public class GeoCodeAddressRequest : TIMSS.Server.CDQP.Messages.AddressRequest
    {
    }

    /// <summary>Validation by a user-defined service; the service, database and wanted columns are named by the caller.</summary>
    [Serializable]
    public class UserDefinedAddressValidationRequest : TIMSS.Server.CDQP.Messages.AddressRequest
    {
        public string UserNeedColumnNames { get; set; }
        public string UserDefinedAddressValidatorDBName { get; set; }
        public string UserDefinedAddressValidatorServiceName { get; set; }
    }
}

namespace TIMSS.Server.CDQP.Messages.DuplicateMatching
{
    /// <summary>The name, address and contact fields of a customer.</summary>
    [Serializable]
    public abstract class CustomerFields
    {
        public string MasterCustomerId { get; set; }
        public string SubCustomerId { get; set; }
        public string RecordType { get; set; }
        public string NamePrefix { get; set; }
        public string FirstName { get; set; }
        public string MiddleName { get; set; }
        public string LastName { get; set; }
        public string NameSuffix { get; set; }
        public string FirmName { get; set; }
        public string JobTitle { get; set; }
        public string PersonalLine { get; set; }
        public string MailStop { get; set; }
        public string AddressLine1 { get; set; }
        public string AddressLine2 { get; set; }
        public string AddressLine3 { get; set; }
        public string AddressLine4 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string PostalCode { get; set; }
        public string Country { get; set; }
        public string EmailAddress { get; set; }
        public string Option1 { get; set; }
        public string Option2 { get; set; }
        public string Option3 { get; set; }
        public string Option4 { get; set; }
        public string Option5 { get; set; }
    }

    /// <summary>The customer to look for duplicates of; its own record (MasterCustomerId/SubCustomerId) is not reported.</summary>
    [Serializable]
    public class DuplicateMatchingRequest : CustomerFields, IMessage
    {
        public TIMSS.ThirdPartyInterfaces.CDQP.CDQPSetup CDQPSetupInfo { get; set; }
    }
}
