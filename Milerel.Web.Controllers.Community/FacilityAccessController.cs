/*
 * Inherits all behavior of the same-named base controller and adds nothing.
 */
using System.Web.Mvc;
using Milerel.Web.Controllers.Community.Base;

namespace Milerel.Web.Controllers.Community
{
    public class FacilityAccessController : Community.Base.FacilityAccessController
    {
        /// <summary>
        /// Only forwards to the base parameterless constructor.
        /// </summary>
        public FacilityAccessController() : base()
        {
        }
    }
}
