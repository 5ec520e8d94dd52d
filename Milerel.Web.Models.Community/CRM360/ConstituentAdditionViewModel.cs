/*
 * Holds the form state for adding a constituent: name parts, birth date, class, gender, ethnicity,
 * one relationship, phone, mobile, fax and email with their locations, and a default bill-to. The
 * lookup option lists are NonSerialized fields, so serialized copies keep only the chosen codes
 * and not the options.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Community.CRM360
{
    [Serializable]
    public class ConstituentAdditionViewModel : ModuleContext
    {
        /// <summary>
        /// Starts each lookup list empty instead of null. Binary deserialization does not run this
        /// constructor, so a deserialized instance has these NonSerialized fields set to null until
        /// they are refilled.
        /// </summary>
        public ConstituentAdditionViewModel()
        {
            NamePrefixList = new List<LookUpTypeViewModel>();
            NameSuffixList = new List<LookUpTypeViewModel>();
            GenderCodeList = new List<LookUpTypeViewModel>();
            CustomerClassCodeList = new List<LookUpTypeViewModel>();
            EthnicityCodeList = new List<LookUpTypeViewModel>();
            RelationshipTypeList = new List<LookUpTypeViewModel>();
            RelationshipCodeList = new List<LookUpTypeViewModel>();
            ReciprocalCodeList = new List<LookUpTypeViewModel>();
            PhoneLocationList = new List<LookUpTypeViewModel>();
            MobileLocationList = new List<LookUpTypeViewModel>();
            EmailLocationList = new List<LookUpTypeViewModel>();
            FaxLocationList = new List<LookUpTypeViewModel>();
            GenericLookUpViewModel = new Milerel.Web.Common.Models.GenericLookUpViewModel();
        }

        [NonSerialized]
        public List<LookUpTypeViewModel> NamePrefixList;

        [NonSerialized]
        public List<LookUpTypeViewModel> NameSuffixList;

        [NonSerialized]
        public List<LookUpTypeViewModel> GenderCodeList;

        [NonSerialized]
        public List<LookUpTypeViewModel> CustomerClassCodeList;

        [NonSerialized]
        public List<LookUpTypeViewModel> EthnicityCodeList;

        [NonSerialized]
        public List<LookUpTypeViewModel> RelationshipTypeList;

        [NonSerialized]
        public List<LookUpTypeViewModel> RelationshipCodeList;

        [NonSerialized]
        public List<LookUpTypeViewModel> ReciprocalCodeList;

        [NonSerialized]
        public List<LookUpTypeViewModel> PhoneLocationList;

        [NonSerialized]
        public List<LookUpTypeViewModel> MobileLocationList;

        [NonSerialized]
        public List<LookUpTypeViewModel> FaxLocationList;

        [NonSerialized]
        public List<LookUpTypeViewModel> EmailLocationList;

        /// <summary>
        /// ApiMap pairs each tagged property with a name that often differs from its own, as Prefix
        /// with NamePrefix or ConstituentClass with CustomerClassCode.
        /// </summary>
        [ApiMap(propertyName: "NamePrefix")]
        public string Prefix { get; set; }

        [ApiMap(propertyName: "NameSuffix")]
        public string Suffix { get; set; }

        [ApiMap(propertyName: "FirstName")]
        public string FirstName { get; set; }

        [ApiMap(propertyName: "Nickname")]
        public string NickName { get; set; }

        [ApiMap(propertyName: "MiddleName")]
        public string MiddleName { get; set; }

        [ApiMap(propertyName: "DRATATIXMaidenName")]
        public string MaidenName { get; set; }

        [ApiMap(propertyName: "LastName")]
        public string LastName { get; set; }

        /// <summary>
        /// Non-nullable DateTime, so an unset birth date reads as DateTime.MinValue.
        /// FormattedBirthDate holds the text form separately, and nothing here keeps the two in
        /// step.
        /// </summary>
        [ApiMap(propertyName: "BirthDate")]
        public DateTime BirthDate { get; set; }

        public string FormattedBirthDate { get; set; }

        [ApiMap(propertyName: "CustomerClassCode")]
        public string ConstituentClass { get; set; }

        [ApiMap(propertyName: "GenderCode")]
        public string Gender { get; set; }

        /// <summary>
        /// The relationship and reciprocal codes, like the phone, mobile, fax and email location
        /// fields, carry no ApiMap tag, unlike the name fields.
        /// </summary>
        public string RelationshipType { get; set; }

        public string RelationshipCode { get; set; }

        public string ReciprocalCode { get; set; }

        [ApiMap(propertyName: "EthnicityCode")]
        public string Ethnicity { get; set; }

        public string PhoneLocation { get; set; }

        public string MobileLocation { get; set; }

        public string FaxLocation { get; set; }

        public string EmailLocation { get; set; }

        public string PhoneNumber { get; set; }

        public string MobileNumber { get; set; }

        public string FaxNumber { get; set; }

        [ApiMap(propertyName: "PrimaryEmailAddress")]
        public string PrimaryEmail { get; set; }

        /// <summary>
        /// Nullable, so unset, false and true are three distinct states. The bill-to ID, sub ID and
        /// name that follow describe the customer chosen as default.
        /// </summary>
        public bool? DefaultBilltoFlag { get; set; }

        public string DefaultBilltoCustomerID { get; set; }

        /// <summary>
        /// An int, so it reads 0 when no bill-to sub customer has been set.
        /// </summary>
        public int DefaultBilltoCustomerSubID { get; set; }

        public string DefaultBilltoCustomerName { get; set; }

        public string SourceCountryCode { get; set; }

        public string RedirectToChooser { get; set; }

        public bool? DRATATIXAffiliateManager { get; set; }

        public GenericLookUpViewModel GenericLookUpViewModel { get; set; }

        /// <summary>
        /// Nullable, so null, meaning never set, stays distinct from false.
        /// </summary>
        public bool? IsSaved { get; set; }
    }

}
