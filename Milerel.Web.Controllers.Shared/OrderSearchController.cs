/*
 * Concrete order search controller; both search actions come from its base.
 */
namespace Milerel.Web.Controllers.Shared
{
    public class OrderSearchController : Base.OrderSearchController
    {
        public OrderSearchController()
        {
        }
    }
}
