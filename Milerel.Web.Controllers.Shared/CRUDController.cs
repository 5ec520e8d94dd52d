/*
 * Concrete CRUD controller with only a constructor; its behaviour is inherited from the base.
 */
using System.Web;
using System.Web.Mvc;
using Milerel.Web.Controllers.Core;

namespace Milerel.Web.Controllers.Shared
{
    public class CRUDController : Base.CRUDController
    {
        public CRUDController()
        {
        }
    }
}
