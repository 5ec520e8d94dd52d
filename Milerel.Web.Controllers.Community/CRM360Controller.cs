/*
 * Inherits all behavior of the same-named base controller and adds nothing.
 */
using System.Web.Mvc;
using Milerel.Web.Controllers.Community.Base;

namespace Milerel.Web.Controllers.Community
{
    /// <summary>
    /// The base is qualified because the bare name would mean this class.
    /// </summary>
    public class CRM360Controller : Community.Base.CRM360Controller
    {
        public CRM360Controller() : base()
        {
        }
    }
}
