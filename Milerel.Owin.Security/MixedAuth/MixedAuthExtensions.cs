/*
 * Provides mixed-authentication hooks for the web pipeline and permission checks on identities.
 * RegisterMixedAuth rewrites status 418 to 401.2 when a request ends. ToCookieOptions turns
 * cookie-authentication settings into options for writing a cookie. The permission helpers let
 * super users through at once. Otherwise they check the override list and then the psm_ tables
 * through MilerelRepository, or look up cached persona-security views in the current request's
 * user, organization and unit context. CanAccessSharedApplication builds a qualified application
 * name and defers to CanAccessApplication.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using Microsoft.Owin;
using Microsoft.Owin.Security.Cookies;
using System.Security.Claims;
using System.Web;
using System.Security.Principal;
using Milerel.Web.Common;
using Milerel.API.Generated.PersonaSecurityInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Core;

namespace Milerel.Owin.Security.MixedAuth
{
    public static class MixedAuthExtensions
    {
        /// <summary>
        /// Attaches an EndRequest handler to this HttpApplication instance, so it acts only on
        /// requests served by instances it was called on. A response that still carries 418 when
        /// the request ends is sent as 401 with sub-status 2.
        /// </summary>
        public static void RegisterMixedAuth(this HttpApplication app)
        {
            app.EndRequest += (sender, e) =>
            {
                if (app.Context.Response.StatusCode == MixedAuthConstants.FakeStatusCode)
                {
                    app.Context.Response.StatusCode = 401;
                    app.Context.Response.SubStatusCode = 2;
                }
            };
        }

        /// <summary>
        /// Copies domain, path and HttpOnly from the cookie-authentication options and sets the
        /// given expiry, so a cookie written with the result matches the authentication cookie's
        /// settings. With CookieSecure set to Never, or SameAsRequest outside an HTTP request,
        /// Secure is false.
        /// </summary>
        public static CookieOptions ToCookieOptions(this CookieAuthenticationOptions cookieOptions, DateTime expires)
        {
            var result = new CookieOptions();
            result.Domain = cookieOptions.CookieDomain;
            result.Expires = expires;
            result.HttpOnly = cookieOptions.CookieHttpOnly;
            result.Path = cookieOptions.CookiePath;
            // Secure follows the configured CookieSecure option; SameAsRequest uses the current request's scheme.
            result.Secure = cookieOptions.CookieSecure == CookieSecureOption.Always
                || (cookieOptions.CookieSecure == CookieSecureOption.SameAsRequest
                    && HttpContext.Current != null
                    && HttpContext.Current.Request.IsSecureConnection);
            return result;
        }

        /// <summary>
        /// Returns false when either name is null or empty. Otherwise a super user passes at once.
        /// Other users pass when Controller.Action is in the override list, for example Orders.Edit
        /// for controller Orders and action Edit, and only then fall back to IsActionAllowed. The
        /// identity is read from HttpContext.Current, so a current request with a user is required,
        /// and each call reads the override list from the database again.
        /// </summary>
        public static bool HasControllerAndActionPermission(string controllerName, string actionName)
        {
            bool hasPermission = false;
            if (!string.IsNullOrEmpty(controllerName) && !string.IsNullOrEmpty(actionName))
            {
                MilerelRepository repository = new MilerelRepository();
                if (HttpContext.Current.User.Identity.GetIsSuperUser())
                {
                    return true;
                }

                List<string> lstActiveApplications = repository.GetOverrideApplciations();
                if (lstActiveApplications != null && lstActiveApplications.Count > 0 && lstActiveApplications.Contains(string.Format("{0}.{1}", controllerName, actionName)))
                {
                    hasPermission = true;
                }

                #region Code to use the features exposed by API on demand

                if (!hasPermission)
                {
                    // IsActionAllowed checks the current request's user, organization and unit,
                    // not values passed in here, and splits actionName by its own prefix and
                    // suffix lists.
                    hasPermission = repository.IsActionAllowed(Milerel.Web.Common.Utils.LoggedInUserId,
                                            Milerel.Web.Common.Utils.CurrentOrgId,
                                            Milerel.Web.Common.Utils.CurrentOrgUnitId,
                                            HttpContext.Current.User.Identity.GetIsSuperUser(),
                                            controllerName,
                                            actionName);             
                }

                #endregion
            }
            return hasPermission;
        }

        /// <summary>
        /// Super users pass at once. Otherwise the cached application record decides which name is
        /// checked. When the record is missing or its override flag is set, the first dot-separated
        /// segment plus .Module is checked instead, so Orders.Edit is checked as Orders.Module;
        /// otherwise the exact name is checked. Access is granted when a cached assigned-user view
        /// exists for the WEBPAGE type, the user id, the current organization and unit, that name
        /// and the permission name.
        /// </summary>
        public static bool CanAccessApplication(this IIdentity identity, string applicationName, PermissionType permission)
        {
            if (identity.GetIsSuperUser()) return true;

            var businessContext = new BusinessContext(Milerel.Web.Common.Utils.LoggedInUserId,
            Milerel.Web.Common.Utils.CurrentOrgId,
            Milerel.Web.Common.Utils.CurrentOrgUnitId);
                CachedPersonaSecurityApplication app = CachedPersonaSecurityApplication.GetCachedData(businessContext, applicationName);

                if (app == null || app.OverrideSecurityFlag)
                {
                    //When the user have permission to only parent application but not other seperate applications
                    string moduleAppName = applicationName.Split(new string[] { "." }, StringSplitOptions.RemoveEmptyEntries)[0];
                    CachedPersonaSecurityAssignedUserApplicationView assignedUserApp =
                        CachedPersonaSecurityAssignedUserApplicationView.GetCachedData(businessContext,
                                                                                        Milerel.Web.Common.Utils.CurrentOrgId,
                                                                                        Milerel.Web.Common.Utils.CurrentOrgUnitId,
                                                                                        "WEBPAGE",
                                                                                        identity.GetUserId(),
                                                                                        string.Format("{0}", moduleAppName + ".Module"),
                                                                                        permission.ToString());
                    return assignedUserApp != null;
                }
                else
                {
                    CachedPersonaSecurityAssignedUserApplicationView assignedUserApp =
                      CachedPersonaSecurityAssignedUserApplicationView.GetCachedData(businessContext, 
                                                                                        Milerel.Web.Common.Utils.CurrentOrgId,
                                                                                        Milerel.Web.Common.Utils.CurrentOrgUnitId,
                                                                                        "WEBPAGE",
                                                                                        identity.GetUserId(),
                                                                                        applicationName, 
                                                                                        permission.ToString());
                    return assignedUserApp != null;
                }
        }

        /// <summary>
        /// Super users pass at once. Others pass when a cached assigned-access-point view exists
        /// for the user id, the current organization and unit, and the code; here the user id comes
        /// before the organization, unlike in the application lookup.
        /// </summary>
        public static bool CanAccessAccessPoint(this IIdentity identity, string accessPointCode)
        {
            if (identity.GetIsSuperUser()) return true;

            BusinessContext businessContext = new BusinessContext(Milerel.Web.Common.Utils.LoggedInUserId, Milerel.Web.Common.Utils.CurrentOrgId, Milerel.Web.Common.Utils.CurrentOrgUnitId);

            CachedPersonaSecurityAssignedUserAccesspointView accesspoint =
                CachedPersonaSecurityAssignedUserAccesspointView.GetCachedData(businessContext, 
                                                                                    identity.GetUserId(),
                                                                                    Milerel.Web.Common.Utils.CurrentOrgId,
                                                                                    Milerel.Web.Common.Utils.CurrentOrgUnitId, 
                                                                                    accessPointCode);
            return accesspoint != null;
        }

        /// <summary>
        /// Same entries as the lists in MilerelRepository but a separate copy, so a change to one
        /// list does not reach the other.
        /// </summary>
        private static List<string> actionSuffixList = new List<string> { "CreateView", "EditView", "ListView", "ReadView" };

        private static List<string> actionPrefixList = new List<string> { "Create", "Update", "Delete" };

        /// <summary>
        /// Prefixes applicationName with the first dot-separated segment of vmPath and checks that
        /// name, so vmPath Sales.Orders.ListVM with applicationName Notes checks Sales.Notes.
        /// vmPath must be non-null and hold at least one non-empty segment.
        /// </summary>
        public static bool CanAccessSharedApplication(this IIdentity identity, string applicationName, PermissionType permission, string vmPath)
        {
            string[] splitstrings = vmPath.Split(new string[] { "." }, StringSplitOptions.RemoveEmptyEntries);
            string app = splitstrings[0];
            return identity.CanAccessApplication(app + "." + applicationName, permission);
        }
    }
}
