/*
 * Holds a company name and a prefix string, with no attributes or logic.
 */
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Generated.CRM360
{
    public class CompanyNameInfoViewModel : BaseViewModel
    {
        public string CompanyName { get; set; }

        public string Prefix { get; set; }
    }
}
