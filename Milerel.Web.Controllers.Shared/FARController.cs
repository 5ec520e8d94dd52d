/*
 * Concrete FAR controller that only calls the base constructor and adds nothing.
 */
namespace Milerel.Web.Controllers.Shared
{
    using System.Web.Mvc;
    using Milerel.Web.Controllers.Core;
    
    public class FARController : Base.FARController
    {
        public FARController()
            : base()
        {
        }
    }
}
