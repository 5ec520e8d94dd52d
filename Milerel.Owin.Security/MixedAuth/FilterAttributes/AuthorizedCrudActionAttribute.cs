/*
 * MVC authorization filter that checks permission per form. It takes the module from the first
 * dash-separated segment of the "vmPath" route value and the form id from the request. Both are
 * joined as "module.formId" and tested against the user with the attribute's PermissionType, and
 * the action result becomes a 401 when the check fails.
 */
using Microsoft.AspNet.Identity;
using System;
using System.Web.Mvc;
using System.Web;

namespace Milerel.Owin.Security.MixedAuth.FilterAttributes
{
    public class AuthorizedCrudActionAttribute : AuthorizeAttribute
    {
        private readonly PermissionType type;
        public AuthorizedCrudActionAttribute(PermissionType type)
        {
            this.type = type;
        }

        public override void OnAuthorization(AuthorizationContext filterContext)
        {
            // Empty entries are dropped, so "Sales-Orders-List" and "-Sales--Orders" both give
            // "Sales" as the first element.
            var path = filterContext.RouteData.Values["vmPath"].ToString().Split(new[] { "-" }, StringSplitOptions.RemoveEmptyEntries);

            var modulePath = path[0];

            // The HttpRequest indexer searches the query string, form, cookies and server
            // variables in turn. A missing FormId yields null, which concatenates as empty, giving
            // a key such as "Sales.".
            var formId = filterContext.RequestContext.HttpContext.Request["FormId"];

            //Here we will do a per form basis
            //For Mixed auth, we need to know if the user have the form's claim
            if (!UserHasPermissions(modulePath+"."+formId))
            {
                filterContext.Result = new HttpUnauthorizedResult();
            }
        }

        public bool UserHasPermissions(string application)
        {
            return HttpContext.Current.User.Identity
                .CanAccessApplication(application,type);
        }
    }
}
