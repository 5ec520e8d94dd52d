/*
 * MVC authorization filter that checks the current user against a permission key built from the
 * routed controller name and the configured application, for example controller "Orders" with
 * application "Billing" giving "Orders.Billing". The check is made with the attribute's
 * PermissionType. A request to the Account controller, matched ignoring case, is never checked. On
 * a failed check the action result is replaced with a 401.
 */
using Microsoft.AspNet.Identity;
using System;
using System.Web;
using System.Web.Mvc;

namespace Milerel.Owin.Security.MixedAuth.FilterAttributes
{
    public class AuthorizedActionAttribute : AuthorizeAttribute
    {
        private readonly string application;
        private readonly PermissionType permissionType;

        public AuthorizedActionAttribute(string application, PermissionType type)
        {
            this.application = application;
            this.permissionType = type;
        }

        public override void OnAuthorization(AuthorizationContext filterContext)
        {
            var controller = filterContext.RouteData.Values["controller"];
            // The Account controller is let through unchecked, so its actions still run for a user
            // who has no permissions yet.
            if(string.Equals(filterContext.RouteData.Values["controller"].ToString(),"Account",StringComparison.InvariantCultureIgnoreCase))
            {
                //Don't do anything with account controller .....
            }
            else if (!UserHasPermissions(controller + "." + application))
            {

                filterContext.Result = new HttpUnauthorizedResult();
            }



        }

        /// <summary>
        /// Reads the user from HttpContext.Current rather than from the filter context; the
        /// parameter shadows the field of the same name and receives the already combined key.
        /// </summary>
        public bool UserHasPermissions(string application)
        {
            return HttpContext.Current.User.Identity
                .CanAccessApplication(application,permissionType);
        }

    }
}
