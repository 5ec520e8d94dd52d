/*
 * Concrete picture controller; all four picture actions come from its base.
 */
namespace Milerel.Web.Controllers.Shared
{
    public class PictureController : Base.PictureController
    {
        public PictureController()
        {
        }
    }
}
