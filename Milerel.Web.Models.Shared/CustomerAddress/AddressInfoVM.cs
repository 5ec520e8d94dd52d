#region Using directives

using Milerel.Web.Common.Attributes;
using System;

#endregion

namespace Milerel.Web.Models.Shared.CustomerAddress
{
    /// <summary>
    /// To store the lists and other view model details for all the Ctrl in the address details page
    /// </summary>
    [Serializable]
    public class AddressInfoVM : ModuleContext
    {
        /// <summary>
        /// Every property keeps its default: strings null, PrioritySeq and CusAddressID 0, BillTo
        /// and ShipTo false. ApiMap names with a dot, such as Address.City, point into a nested
        /// Address object on the API record, while plain names like MailStop sit on the outer
        /// record. CountryDesc, AddressType, PrioritySeq, FormattedAddress, MailingName, BillTo,
        /// ShipTo and BillToShipToLabel have no ApiMap, so they must be filled by other code.
        /// AddressTypeCode and AddressType are separate properties, and only the first is mapped.
        /// IsEditMode comes from ModuleContext and is pushed down by the placeholder model's
        /// setter.
        /// </summary>
        public AddressInfoVM()
        {
        }

        #region View Model Properties

        /// <summary>
        /// To store address type of this address
        /// </summary>
        [ApiMap("AddressTypeCode")]
        public string AddressTypeCode { get; set; }

        /// <summary>
        /// To store address line of this address
        /// </summary>
        [ApiMap("Address.Address1")]
        public string AddressLine1 { get; set; }

        /// <summary>
        /// To store address line 2 of this address
        /// </summary>
        [ApiMap("Address.Address2")]
        public string AddressLine2 { get; set; }

        /// <summary>
        /// To store address line 3 of this address
        /// </summary>
        [ApiMap("Address.Address3")]
        public string AddressLine3 { get; set; }

        /// <summary>
        /// To store address line 4 of this address
        /// </summary>
        [ApiMap("Address.Address4")]
        public string AddressLine4 { get; set; }

        /// <summary>
        /// To store postal code of this address
        /// </summary>
        [ApiMap("Address.PostalCode")]
        public string PostalCode { get; set; }

        /// <summary>
        /// To store state code of this address
        /// </summary>
        [ApiMap("Address.State")]
        public string State { get; set; }

        /// <summary>
        /// To store county code of this address
        /// </summary>
        [ApiMap("Address.County")]
        public string County { get; set; }

        /// <summary>
        /// To store country code of this address
        /// </summary>
        [ApiMap("Address.CountryCode")]
        public string CountryCode { get; set; }

        /// <summary>
        /// To store city of this address
        /// </summary>
        [ApiMap("Address.City")]
        public string City { get; set; }

        /// <summary>
        /// To store mail stop of this address
        /// </summary>
        [ApiMap("MailStop")]
        public string MailStop { get; set; }

        /// <summary>
        /// To store job title of this address
        /// </summary>
        [ApiMap("JobTitle")]
        public string JobTitle { get; set; }

        /// <summary>
        /// To store company name of this address
        /// </summary>
        [ApiMap("CompanyName")]
        public string CompanyName { get; set; }

        /// <summary>
        /// To store attention line of this address
        /// </summary>
        [ApiMap("AttentionLine")]
        public string AttentionLine { get; set; }

        /// <summary>
        /// To store label name of this address
        /// </summary>
        [ApiMap("LabelName")]
        public string LabelName { get; set; }

        /// <summary>
        /// To store personal line of this address
        /// </summary>
        [ApiMap("PersonalLine")]
        public string PersonalLine { get; set; }

        /// <summary>
        /// To store country description of this address
        /// </summary>
        public string CountryDesc { get; set; }

        /// <summary>
        /// To store address type of this address
        /// </summary>
        public string AddressType { get; set; }

        /// <summary>
        /// To store priority sequence of this address
        /// </summary>
        public int PrioritySeq { get; set; }

        /// <summary>
        /// To store formatted address of this address
        /// </summary>
        public string FormattedAddress { get; set; }

        /// <summary>
        /// To store mailing name of this address
        /// </summary>
        public string MailingName { get; set; }

        /// <summary>
        /// To store address status of this address
        /// </summary>
        [ApiMap("AddressStatusCode")]
        public string AddressStatus { get; set; }

        /// <summary>
        /// To store bill to value of this address
        /// </summary>
        public bool BillTo { get; set; }

        /// <summary>
        /// To store ship to value of this address
        /// </summary>
        public bool ShipTo { get; set; }

        /// <summary>
        /// To store label that has either bill to or ship to value
        /// </summary>
        public string BillToShipToLabel { get; set; }

        /// <summary>
        /// To store address Id of this address
        /// </summary>
        [ApiMap("CustomerAddressId")]
        public long CusAddressID { get; set; }

        #endregion

        /// <summary>
        /// To store the status of the selected radio button on the Manage Secondary Addresses setion
        /// </summary>
        public bool? IsSelected { get; set; }
        /// <summary>
        /// To store the forammatted address using the address control properties
        /// </summary>
        public string CustomFormattedAddress { get; set; }
    }
}
