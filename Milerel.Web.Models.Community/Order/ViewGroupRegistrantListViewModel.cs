/*
 * One registrant in a product group: group name, registrant ids and name, gender, age, grade,
 * buddy request, coach and line status code. ViewGroupVM lists these.
 */
using System;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class ViewGroupRegistrantListViewModel:BaseSharedViewModel
    {
       
        public string GroupName { get; set; }
        public string RegistrantMasterCustomerId { get; set; }
        public int RegistrantSubCustomerId { get; set; }
        public string RegistrantName { get; set; }
        public string Gender { get; set; }
        /// <summary>
        /// Age is a decimal here, unlike the string ages in the facility models.
        /// </summary>
        public decimal Age { get; set; }
        public string Grade { get; set; }
        public string BuddyRequest { get; set; }
        public string Coach { get; set; }
        public string LineStatusCode { get; set; }
    }
}
