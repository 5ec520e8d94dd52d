/*
 * A serializable set of address fields handed to an address-validation plug-in. Every property is
 * an unchecked auto-property, so any of them may be null.
 */
using System;

namespace Milerel.Contract
{
    /// <summary>
    /// The address an address-validation plug-in checks.
    /// </summary>
    [Serializable]
    public class AddressInput
    {
        public string CompanyName { get; set; }
        public string Address1 { get; set; }
        public string Address2 { get; set; }
        public string Address3 { get; set; }
        public string Address4 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string PostalCode { get; set; }
        public string CountryCode { get; set; }
        /// <summary>
        /// PBBI uses this only when CountryCode is empty, and it reports the address as not valid
        /// when this is empty.
        /// </summary>
        public string BaseCountryCode { get; set; }
        public string ServiceName { get; set; }
        public string UserNeedInfo { get; set; }
        public string dbName { get; set; }
    }
}
