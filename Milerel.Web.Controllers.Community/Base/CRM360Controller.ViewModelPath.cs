namespace Milerel.Web.Controllers.Community.Base
{
    public partial class CRM360Controller
    {
        /// <summary>
        /// The view model path a view is built under: the caller's context (dashes for dots, as
        /// the other actions take it), or the view's own name followed by "View".
        /// </summary>
        protected string GetViewModelPath(string context, string viewName)
        {
            return string.IsNullOrEmpty(context) ? viewName + "View" : context.Replace("-", ".");
        }
    }
}
