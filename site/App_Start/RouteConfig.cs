using System.Web.Mvc;
using System.Web.Routing;

namespace Milerel.Web.Site
{
    public static class RouteConfig
    {
        /// <summary>
        /// The controllers' attribute routes, the layered scripts and styles, then
        /// controller/action/id with the constituent screens (CRM360) as the home page.
        /// </summary>
        public static void RegisterRoutes(RouteCollection routes)
        {
            routes.IgnoreRoute("{resource}.axd/{*pathInfo}");
            routes.MapMvcAttributeRoutes();
            routes.MapRoute("Resource", "Resource/{action}/{*pathInfo}", new { controller = "Resource" });
            routes.MapRoute("Default", "{controller}/{action}/{id}", new { controller = "CRM360", action = "Index", id = UrlParameter.Optional });
        }
    }
}
