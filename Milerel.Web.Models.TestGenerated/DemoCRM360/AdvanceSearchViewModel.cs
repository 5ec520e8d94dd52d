/*
 * Collects advanced search criteria: a name, an integer customer pair, and city, state and zip.
 * MasterCustomerId is an int here, unlike the string in the module context.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System.ComponentModel.DataAnnotations;

namespace Milerel.Web.Models.TestGenerated.DemoCRM360
{
    public class AdvanceSearchViewModel : BaseViewModel
    {
        public string ConstituentName { get; set; }

        public int MasterCustomerId { get; set; }

        public int SubCustomerId { get; set; }

        public string City { get; set; }

        public string State { get; set; }

        public string Zip { get; set; }
    }
}
