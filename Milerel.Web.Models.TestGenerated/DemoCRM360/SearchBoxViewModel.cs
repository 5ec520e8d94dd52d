/*
 * Carries the search box's inputs: a free search string, a name, the customer pair as a string
 * Mcid and an integer Scid, and city, state and postal code.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.TestGenerated.DemoCRM360
{
    [Serializable]
    public class SearchBoxViewModel : BaseViewModel
    {
        public string SearchString { get; set; }
        public string ConstituentName { get; set; }
        public string Mcid { get; set; }
        public int Scid { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string PostalCode { get; set; }
    }
}
