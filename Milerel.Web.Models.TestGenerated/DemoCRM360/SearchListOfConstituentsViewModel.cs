/*
 * Describes one constituent row in the CRM search results: the customer pair, two name forms,
 * location, class, job title, address, phone and email. Scid is an int, so an unset value reads as
 * 0.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.TestGenerated.DemoCRM360
{
    [Serializable]
    public class SearchListOfConstituentsViewModel : BaseViewModel
    {
        public string Mcid { get; set; }
        public int Scid { get; set; }
        public string LastFirstName { get; set; }
        public string FullName { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Class { get; set; }
        public string PrimaryJobTitle { get; set; }
        public string FormattedAddress { get; set; }
        public string PrimaryPhone { get; set; }
        public string PrimaryEmail { get; set; }
    }
}
