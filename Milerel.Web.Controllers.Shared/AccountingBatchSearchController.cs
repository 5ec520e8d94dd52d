/*
 * Concrete accounting batch search controller; all behaviour comes from its base class.
 */
namespace Milerel.Web.Controllers.Shared
{
    public class AccountingBatchSearchController : Base.AccountingBatchSearchController
    {
        public AccountingBatchSearchController()
        {
        }
    }
}
