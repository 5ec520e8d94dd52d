/*
 * Carries MasterCustomerId, SubCustomerId, ORGID, ORGUNITID and UserID, all strings.
 * DetailViewModel inherits them, and its constructor copies them across.
 */
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.TestGenerated.DemoValidations01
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
