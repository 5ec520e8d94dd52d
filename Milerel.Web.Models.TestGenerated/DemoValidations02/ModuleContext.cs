/*
 * Carries MasterCustomerId, SubCustomerId, ORGID, ORGUNITID and UserID as strings. The
 * DetailViewModel in this namespace inherits them and copies them from another context.
 */
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.TestGenerated.DemoValidations02
{
    public class ModuleContext : BaseViewModel
    {
        public string MasterCustomerId { get; set; }
        public string SubCustomerId { get; set; }
        public string ORGID { get; set; }
        public string ORGUNITID { get; set; }
        public string UserID { get; set; }
    }
}
