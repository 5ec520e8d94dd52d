/*
 * A serializable record of one existing customer that a duplicate check matched. It carries much
 * of the name and address data CustomerInput has, plus a match score and match record type. All
 * properties are unchecked and start out null.
 */
using System;

namespace Milerel.Contract
{
    /// <summary>
    /// One existing customer that a duplicate check found, with its match score.
    /// </summary>
    [Serializable]
    public class DuplicateRecord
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
        /// <summary>
        /// The score is text, so sorting records by it as-is orders them as strings and puts "9"
        /// after "10"; parse it to a number before comparing.
        /// </summary>
        public string MatchScore { get; set; }
        public string MatchRecordType { get; set; }
        /// <summary>
        /// Option1 to Option5 mirror the five option values on CustomerInput.
        /// </summary>
        public string Option1 { get; set; }
        public string Option2 { get; set; }
        public string Option3 { get; set; }
        public string Option4 { get; set; }
        public string Option5 { get; set; }
    }
}
