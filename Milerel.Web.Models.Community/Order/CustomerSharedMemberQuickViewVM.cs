using System;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.Community.Order
{
    /// <summary>
    /// Contact summary of one shared member for the quick view page.
    /// </summary>
    [Serializable]
    public class CustomerSharedMemberQuickViewVM : BaseSharedViewModel
    {
        /// <summary>
        /// The master customer id associated for which  quick view page to be  loaded
        /// </summary>
        public string MasterCustomerId { get; set; }

        /// <summary>
        /// The sub customer id to be  associated for which quick view page to be  loaded
        /// </summary>
        public int SubCustomerId { get; set; }

        /// <summary>
        /// Customer Name
        /// </summary>
        public string CustomerLabelName { get; set; }
       
        /// <summary>
        /// MailingLabel1 for Buling Address 
        /// </summary>
        public string MailingLabel1 { get; set; }
       
        /// <summary>
        /// MailingLabel2 for Billing Address
        /// </summary>
        public string MailingLabel2 { get; set; }
        
        /// <summary>
        /// MailingLabel1 for Employment and Education Section
        /// </summary>
        public string EmployerLabelName { get; set; }

        public string Phone { get; set; }
        public string Email { get; set; }
        /// <summary>
        /// URL for the Customer
        /// </summary>
        public string URL { get; set; }
        public string Fax { get; set; }
        /// <summary>
        /// The customer type to determine wherher its Member or Non Member
        /// </summary>
        public string CustomerType { get; set; }

        /// <summary>
        /// Customer Order Date
        /// </summary>
        public DateTime OrderDate { get; set; }

        /// <summary> 
        /// String Format Customer Order Date
        /// </summary>
        public string OrderDateString { get; set; }

        /// <summary>
        /// Order the quick view was opened from.
        /// </summary>
        public string OrderNumber { get; set; }
    }
}
