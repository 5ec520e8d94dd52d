/*
 * Groups one CompanyNameInfoViewModel with a list of ConstituentAliasViewModel. Neither is created
 * here, so both are null until assigned.
 */
using Milerel.Web.Common.Models;
using System.Collections.Generic;

namespace Milerel.Web.Models.Generated.CRM360
{
    public class CompanyNameInfoMainViewModel : BaseViewModel
    {
        public CompanyNameInfoViewModel CompanyNameInfoViewModel { get; set; }
        public List<ConstituentAliasViewModel> ConstituentAliasViewModels { get; set; }
    }
}
