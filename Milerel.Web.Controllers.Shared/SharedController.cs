/*
 * Concrete shared controller that only chains to the base constructor and adds no members.
 */
namespace Milerel.Web.Controllers.Shared
{
    using Milerel.Web.Controllers.Core;
    using System.Web.Mvc;

    public class SharedController : Milerel.Web.Controllers.Shared.Base.SharedController
    {
        public SharedController()
            : base()
        {
        }
    }
}
