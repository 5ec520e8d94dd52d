/*
 * Inherits all behavior of the same-named base controller and adds nothing.
 */
using System.Web.Mvc;
using Milerel.Web.Controllers.Community.Base;

namespace Milerel.Web.Controllers.Community
{
    /// <summary>
    /// Without the Community.Base qualifier, the base name would mean this class.
    /// </summary>
    public class OrderController : Community.Base.OrderController
    {
        public OrderController() : base()
        {
        }
    }
}
