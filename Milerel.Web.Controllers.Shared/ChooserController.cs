/*
 * Concrete chooser controller; the lookup action comes from Base.ChooserController.
 */
namespace Milerel.Web.Controllers.Shared
{
    using System.Web.Mvc;

    public class ChooserController : Base.ChooserController
    {
        public ChooserController()
        {
        }
    }
}
