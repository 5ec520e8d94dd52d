/*
 * Carries the context customer pair for the API demo as a master ID string and an integer sub ID.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.TestGenerated.DemoApi01
{
    public class ContextViewModel : BaseViewModel
    {
        public string ContextMasterCustomerId { get; set; }
        public int ContextSubCustomerId { get; set; }
    }
}
