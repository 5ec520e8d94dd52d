/*
 * Concrete meeting search controller; both search actions come from its base.
 */
namespace Milerel.Web.Controllers.Shared
{
    public class MeetingSearchController : Base.MeetingSearchController
    {
        public MeetingSearchController()
        {
        }
    }
}
