/*
 * Holds one badge on an order: the holder's name, company, city, state and job title, its paid
 * status, and its print count and last print date. It also carries lists of badge types, country
 * codes and rate codes for a form to offer as choices. Most properties carry an ApiMap key, and
 * some keys differ from the property name. For example, Paid carries PaidFlag and BadgeType
 * carries BadgeTypeCode, so the key and the property name cannot be assumed to match.
 */
using Milerel.Web.Models.Core;
using System;
using System.Collections.Generic;
using Milerel.Web.Common.Attributes;
namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public partial class BadgeInfo : Milerel.Web.Models.Shared.BaseSharedViewModel
    {
        /// <summary>
        /// Starts all four lists empty, so callers can Add to them or enumerate them at once; a
        /// setter can still replace any of them with null.
        /// </summary>
        public BadgeInfo()
        {
            this.BadgeFields = new List<BadgeFieldsInfo>();
            this.BadgeTypes = new List<LookUpTypeViewModel>();
            this.CountryCodes = new List<LookUpTypeViewModel>();
            this.RateCodes = new List<LookUpTypeViewModel>();
        }

        [ApiMap("BadgeSeq")]
        public Int64 BadgeSeq { get; set; }
        [ApiMap("PaidFlag")]
        public bool Paid { get; set; }
        [ApiMap("BadgeTypeCode")]
        public string BadgeType { get; set; }
        /// <summary>
        /// BadgeProduct, PrintDateStr, the paid-badge quantity and unit price, ProductName,
        /// OrderDate and the four lists carry no ApiMap key, unlike most neighbouring properties.
        /// </summary>
        public string BadgeProduct { get; set; }
        [ApiMap("Nickname")]
        public string Nickname { get; set; }
        [ApiMap("FullName")]
        public string FullName { get; set; }
        [ApiMap("CompanyName")]
        public string CompanyName { get; set; }
        [ApiMap("City")]
        public string City { get; set; }
        [ApiMap("State")]
        public string State { get; set; }
        [ApiMap("PrintCount")]
        public int PrintCount { get; set; }
        /// <summary>
        /// Non-nullable, so a badge that was never printed reads DateTime.MinValue here, not null;
        /// nothing in the class keeps PrintDateStr in step with it.
        /// </summary>
        [ApiMap("PrintDate")]
        public DateTime PrintDate { get; set; }
        public string PrintDateStr { get; set; }
        public int PaidBadgeQuantity { get; set; }
        public decimal PaidBadgeUnitPrice { get; set; }
        public string ProductName { get; set; }
        [ApiMap("FirstName")]
        public string FirstName { get; set; }
        [ApiMap("LastName")]
        public string LastName { get; set; }
        [ApiMap("PrimaryJobTitle")]
        public string PrimaryJobTitle { get; set; }
        [ApiMap("RateCode")]
        public string RateCode { get; set; }
        [ApiMap("CountryCode")]
        public string CountryCode { get; set; }
        [ApiMap("BoothNumber")]
        public string BoothNumber { get; set; }
        [ApiMap("MeetingBadgeConfigMasterId")]
        public long MeetingBadgeConfigMasterId { get; set; }
        [ApiMap("PostalCode")]
        public string PostalCode { get; set; }
        [ApiMap("OrderNumber")]
        public string OrderNumber { get; set; }
        [ApiMap("OrderLineNumber")]
        public int OrderLineNumber { get; set; }
        public DateTime OrderDate { get; set; }
        public List<BadgeFieldsInfo> BadgeFields { get; set; }
        public List<LookUpTypeViewModel> BadgeTypes { get; set; }
        public List<LookUpTypeViewModel> CountryCodes { get; set; }
        public List<LookUpTypeViewModel> RateCodes { get; set; }
        public int ClickedOrderNumberOnOrderSummary { get; set; }
    }
}
