/*
 * Plain settable result object for a geocoding call: address lines, city, state, postal code
 * parts, country and firm, plus coordinates and processing status. Every property is a bare
 * wrapper over a private field with no validation, so any value, including null, is stored as
 * given. It shares most property names with ValidateAddressResponse, but neither type derives from
 * the other, so moving data between them means copying each property.
 */
using System;

namespace Milerel.Contract
{
    public class GeoCodeAddressResponse
    {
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
        /// <summary>
        /// Confidence is text, not a number, so ordering by it needs parsing first: as strings, "9"
        /// sorts after "10".
        /// </summary>
        private string _Confidence;
        public string Confidence
        {
            get { return _Confidence; }
            set { _Confidence = value; }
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
        /// <summary>
        /// Latitude and Longitude are decimals, so an unset coordinate reads as 0 and cannot be
        /// told apart from a real 0 value.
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
        private string _PostalCode;
        public string PostalCode
        {
            get { return _PostalCode; }
            set { _PostalCode = value; }
        }
        /// <summary>
        /// PostalCode, PostalCodeAddOn and PostalCodeBase are independent fields, and setting one
        /// never fills or updates the others.
        /// </summary>
        private string _PostalCodeAddOn;
        public string PostalCodeAddOn
        {
            get { return _PostalCodeAddOn; }
            set { _PostalCodeAddOn = value; }
        }
        private string _PostalCodeBase;
        public string PostalCodeBase
        {
            get { return _PostalCodeBase; }
            set { _PostalCodeBase = value; }
        }
        private string _ProcessedBy;
        public string ProcessedBy
        {
            get { return _ProcessedBy; }
            set { _ProcessedBy = value; }
        }
        private string _StateProvince;
        public string StateProvince
        {
            get { return _StateProvince; }
            set { _StateProvince = value; }
        }
        /// <summary>
        /// Status, StatusCode and StatusDescription are separate strings, and nothing here keeps
        /// them consistent with each other.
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
        /// <summary>
        /// An unset ValidatedDate holds DateTime.MinValue, the default for the struct, rather than
        /// null.
        /// </summary>
        private DateTime _ValidatedDate;
        public DateTime ValidatedDate
        {
            get { return _ValidatedDate; }
            set { _ValidatedDate = value; }
        }
    }
}
