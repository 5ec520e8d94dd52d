using System.Web;
using System.Web.Mvc;
using System.Web.Routing;
using Milerel.Owin.Security.MixedAuth;
using Milerel.Web.App.Framework.Infrastructure;

namespace Milerel.Web.Site
{
    public class MvcApplication : HttpApplication
    {
        /// <summary>
        /// The project's own start-up: the layered model, controller and repository assemblies and
        /// the API (AssemblyLoader), state and the container, the controller factory and model
        /// binder, then the areas of the controller layers and the routes.
        /// </summary>
        protected void Application_Start()
        {
            InfrastructureInitializer.Initialize();
            StateConfigInitializer.Initialize();
            UnityWebActivator.Start();
            ControllerBuilder.Current.SetControllerFactory(new MilerelControllerFactory());
            ModelBinders.Binders.DefaultBinder = new MilerelModelBaseBinder();
            Milerel.Web.Common.Infrastructure.AreaRegistration.RegisterAll();
            RouteConfig.RegisterRoutes(RouteTable.Routes);
        }

        /// <summary>
        /// The Windows sign-in's placeholder status becomes 401.2 at the end of each request.
        /// </summary>
        public override void Init()
        {
            base.Init();
            this.RegisterMixedAuth();
        }

        protected void Application_End()
        {
            UnityWebActivator.Shutdown();
        }
    }
}
