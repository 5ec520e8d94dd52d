/*
 * One customer row in a CRM360 search result, with contact, address, image, membership and
 * primary-employer details.
 */
using System;

namespace Milerel.Web.Models.Shared.Search.CRM360
{
    [Serializable]
    public class CRM360SearchResultVM : ModuleContext    
    {
        public string Mcid { get; set; }
        public int Scid { get; set; }
        public string LastFirstName { get; set; }
        public string LabelName { get; set; }
        public string TitleName { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Class { get; set; }
        /// <summary>
        /// This declaration hides the PrimaryJobTitle inherited from ModuleContext and has its own
        /// storage. Code that reaches the object through a ModuleContext reference reads and writes
        /// the base property instead.
        /// </summary>
        public string PrimaryJobTitle { get; set; }
        public string FormattedAddress { get; set; }
        public string AddressTypeCode { get; set; }
        public string JobTitle { get; set; }
        public string PrimaryPhone { get; set; }
        public string PrimaryEmail { get; set; }
        public string PrimaryWebRecord { get; set; }
        public long ImageId { get; set; }
        public string ImageURL { get; set; }
        public string PrimaryMobilePhone { get; set; }
        public string MembershipStatus { get; set; }
        public string PrimaryEmployerMcid { get; set; }
        public int PrimaryEmployerScid { get; set; }
        public string CustomerStatusText { get; set; }
        public string PrimaryEmployerLabelName { get; set; }
        public string ConstituentStatus { get; set; }
        public string MiddleName { get; set; }
        public string Branch { get; set; }
        /// <summary>
        /// The birth date is text here, whereas the search criteria hold it as a DateTime.
        /// </summary>
        public string BirthDate { get; set; }
    }
}
