/*
 * Concrete CRM360 search controller; all actions come from its base class.
 */
namespace Milerel.Web.Controllers.Shared
{
    public class CRM360SearchController : Base.CRM360SearchController
    {
        public CRM360SearchController()
        {
        }
    }
}
