/*
 * Serializable result of an address validation: address lines, city, state, postal code parts,
 * country, firm and coordinates, followed by status fields and country-specific blocks prefixed
 * USA_ and CAN_. Every property is a bare wrapper over a private field, with no validation,
 * defaults or derived values, so readers get whatever the producer set, including null. It repeats
 * most of GeoCodeAddressResponse's property names without sharing a base type, so converting
 * between the two means copying property by property.
 */
using System;

namespace Milerel.Contract
{
    /// <summary>
    /// With [Serializable], field-based serializers record the private backing fields by name, so
    /// renaming an underscore field changes the stored shape even if the property keeps its name.
    /// </summary>
    [Serializable]
    public class ValidateAddressResponse
    {
        /// <summary>
        /// AdditionalInputData holds a single string, and any structure inside it is left to
        /// whoever sets and reads it.
        /// </summary>
        private string _AdditionalInputData;
        public string AdditionalInputData
        {
            get { return _AdditionalInputData; }
            set { _AdditionalInputData = value; }
        }
        private string _AddressLine1;
        public string AddressLine1
        {
            get { return _AddressLine1; }
            set { _AddressLine1 = value; }
        }
        private string _AddressLine2;
        public string AddressLine2
        {
            get { return _AddressLine2; }
            set { _AddressLine2 = value; }
        }
        private string _AddressLine3;
        public string AddressLine3
        {
            get { return _AddressLine3; }
            set { _AddressLine3 = value; }
        }
        private string _AddressLine4;
        public string AddressLine4
        {
            get { return _AddressLine4; }
            set { _AddressLine4 = value; }
        }
        private string _City;
        public string City
        {
            get { return _City; }
            set { _City = value; }
        }
        private string _Country;
        public string Country
        {
            get { return _Country; }
            set { _Country = value; }
        }
        private string _FirmName;
        public string FirmName
        {
            get { return _FirmName; }
            set { _FirmName = value; }
        }
        private string _PostalCode;
        public string PostalCode
        {
            get { return _PostalCode; }
            set { _PostalCode = value; }
        }
        private string _PostalCodeAddOn;
        public string PostalCodeAddOn
        {
            get { return _PostalCodeAddOn; }
            set { _PostalCodeAddOn = value; }
        }
        /// <summary>
        /// PostalBarCode is kept as plain text with no length or character check.
        /// </summary>
        private string _PostalBarCode;
        public string PostalBarCode
        {
            get { return _PostalBarCode; }
            set { _PostalBarCode = value; }
        }
        /// <summary>
        /// PostalCodeBase, PostalCode and PostalCodeAddOn are independent, so filling PostalCode
        /// alone leaves the base and add-on null.
        /// </summary>
        private string _PostalCodeBase;
        public string PostalCodeBase
        {
            get { return _PostalCodeBase; }
            set { _PostalCodeBase = value; }
        }
        private string _StateProvince;
        public string StateProvince
        {
            get { return _StateProvince; }
            set { _StateProvince = value; }
        }
        /// <summary>
        /// Decimal coordinates default to 0, so an address never given coordinates reads as
        /// latitude 0, longitude 0 and cannot be told apart from a point at 0, 0.
        /// </summary>
        private decimal _Latitude;
        public decimal Latitude
        {
            get { return _Latitude; }
            set { _Latitude = value; }
        }
        private decimal _Longitude;
        public decimal Longitude
        {
            get { return _Longitude; }
            set { _Longitude = value; }
        }
        /// <summary>
        /// UserNeededColumnValues is one string like AdditionalInputData, and the class does not
        /// split or check its contents.
        /// </summary>
        private string _UserNeededColumnValues;
        public string UserNeededColumnValues
        {
            get { return _UserNeededColumnValues; }
            set { _UserNeededColumnValues = value; }
        }
        /// <summary>
        /// Confidence is text, so comparing levels needs parsing: as strings, "9" sorts after "10".
        /// </summary>
        private string _Confidence;
        public string Confidence
        {
            get { return _Confidence; }
            set { _Confidence = value; }
        }
        /// <summary>
        /// Status, StatusCode and StatusDescription are set separately and nothing keeps them
        /// consistent, so a code can change without its description.
        /// </summary>
        private string _Status;
        public string Status
        {
            get { return _Status; }
            set { _Status = value; }
        }
        private string _StatusCode;
        public string StatusCode
        {
            get { return _StatusCode; }
            set { _StatusCode = value; }
        }
        private string _StatusDescription;
        public string StatusDescription
        {
            get { return _StatusDescription; }
            set { _StatusDescription = value; }
        }
        private string _ProcessedBy;
        public string ProcessedBy
        {
            get { return _ProcessedBy; }
            set { _ProcessedBy = value; }
        }
        /// <summary>
        /// Unset ValidatedDate holds DateTime.MinValue, and its Kind is whatever the producer
        /// supplied.
        /// </summary>
        private DateTime _ValidatedDate;
        public DateTime ValidatedDate
        {
            get { return _ValidatedDate; }
            set { _ValidatedDate = value; }
        }
        /// <summary>
        /// USA_ properties start null and stay so unless set. The class does not tie them to the
        /// Country value, so they can be filled for any country.
        /// </summary>
        private string _USA_County;
        public string USA_County
        {
            get { return _USA_County; }
            set { _USA_County = value; }
        }
        private string _USA_CongressionalDistrict;
        public string USA_CongressionalDistrict
        {
            get { return _USA_CongressionalDistrict; }
            set { _USA_CongressionalDistrict = value; }
        }
        private string _USA_PostalCarrierRoute;
        public string USA_PostalCarrierRoute
        {
            get { return _USA_PostalCarrierRoute; }
            set { _USA_PostalCarrierRoute = value; }
        }
        private string _USA_UrbanName;
        public string USA_UrbanName
        {
            get { return _USA_UrbanName; }
            set { _USA_UrbanName = value; }
        }
        /// <summary>
        /// USA_BCCheckDigit is stored as given; nothing here computes or verifies it against
        /// PostalBarCode.
        /// </summary>
        private string _USA_BCCheckDigit;
        public string USA_BCCheckDigit
        {
            get { return _USA_BCCheckDigit; }
            set { _USA_BCCheckDigit = value; }
        }
        private string _USA_FinanceNumber;
        public string USA_FinanceNumber
        {
            get { return _USA_FinanceNumber; }
            set { _USA_FinanceNumber = value; }
        }
        private string _USA_FIPSCountyNumber;
        public string USA_FIPSCountyNumber
        {
            get { return _USA_FIPSCountyNumber; }
            set { _USA_FIPSCountyNumber = value; }
        }
        private string _USA_LACS;
        public string USA_LACS
        {
            get { return _USA_LACS; }
            set { _USA_LACS = value; }
        }
        private string _USA_LastLineNumber;
        public string USA_LastLineNumber
        {
            get { return _USA_LastLineNumber; }
            set { _USA_LastLineNumber = value; }
        }
        private string _USA_DPV;
        public string USA_DPV
        {
            get { return _USA_DPV; }
            set { _USA_DPV = value; }
        }
        /// <summary>
        /// USA_DPV_VACANT and USA_DPV_NoStat are strings, not booleans, so readers compare text
        /// values.
        /// </summary>
        private string _USA_DPV_VACANT;
        public string USA_DPV_VACANT
        {
            get { return _USA_DPV_VACANT; }
            set { _USA_DPV_VACANT = value; }
        }
        private string _USA_DPV_NoStat;
        public string USA_DPV_NoStat
        {
            get { return _USA_DPV_NoStat; }
            set { _USA_DPV_NoStat = value; }
        }
        private string _USA_DPVFootnote;
        public string USA_DPVFootnote
        {
            get { return _USA_DPVFootnote; }
            set { _USA_DPVFootnote = value; }
        }
        private string _USA_DPVCMRACode;
        public string USA_DPVCMRACode
        {
            get { return _USA_DPVCMRACode; }
            set { _USA_DPVCMRACode = value; }
        }
        /// <summary>
        /// RDI carries no country prefix, unlike its USA_ neighbors, but like them it is an
        /// unchecked string.
        /// </summary>
        private string _RDI;
        public string RDI
        {
            get { return _RDI; }
            set { _RDI = value; }
        }
        /// <summary>
        /// CAN_ properties follow the same rules as the USA_ block: independent strings, null until
        /// set, and not tied to Country by any code here.
        /// </summary>
        private string _CAN_DeliveryInstallationAreaName;
        public string CAN_DeliveryInstallationAreaName
        {
            get { return _CAN_DeliveryInstallationAreaName; }
            set { _CAN_DeliveryInstallationAreaName = value; }
        }
        private string _CAN_DeliveryInstallationQualifierName;
        public string CAN_DeliveryInstallationQualifierName
        {
            get { return _CAN_DeliveryInstallationQualifierName; }
            set { _CAN_DeliveryInstallationQualifierName = value; }
        }
        private string _CAN_DeliveryInstallationType;
        public string CAN_DeliveryInstallationType
        {
            get { return _CAN_DeliveryInstallationType; }
            set { _CAN_DeliveryInstallationType = value; }
        }
        private string _CAN_SERPCode;
        public string CAN_SERPCode
        {
            get { return _CAN_SERPCode; }
            set { _CAN_SERPCode = value; }
        }
    }
}
