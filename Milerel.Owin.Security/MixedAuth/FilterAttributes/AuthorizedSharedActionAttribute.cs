/*
 * MVC authorization filter for actions shared across modules. The module comes from the first
 * dash-separated segment of the "vmPath" route value, and the key is that module joined to the
 * fixed application name given to the attribute. When the user lacks the attribute's
 * PermissionType for that key, the action result is replaced with a 401.
 */
using Microsoft.AspNet.Identity;
using System;
using System.Web;
using System.Web.Mvc;

namespace Milerel.Owin.Security.MixedAuth.FilterAttributes
{
    public class AuthorizedSharedActionAttribute : AuthorizeAttribute
    {
        private readonly string application;
        private readonly PermissionType permissionType;

        public AuthorizedSharedActionAttribute(string application, PermissionType type)
        {
            this.application = application;
            this.permissionType = type;
        }

        public override void OnAuthorization(AuthorizationContext filterContext)
        {
            //We need to check the requeeted Module as well.
            var suppliedPath = filterContext.RouteData.Values["vmPath"].ToString().Split(new[] { "-" }, StringSplitOptions.RemoveEmptyEntries);

            // With vmPath "Hr-Staff-Edit" and application "Reports", the checked key becomes
            // "Hr.Reports".
            var modulePath = suppliedPath[0];

            if (!UserHasPermissions(modulePath+"."+application))
            {
                filterContext.Result = new HttpUnauthorizedResult();
            }
        }

        public bool UserHasPermissions(string application)
        {
            return HttpContext.Current.User.Identity
                .CanAccessApplication(application, permissionType);
        }
    }
}
