// A stand-in for Unity.Mvc (not served): MVC's dependency resolver and filter-attribute provider
// over a Unity 5 container.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web.Mvc;

namespace Unity.AspNet.Mvc
{
    /// <summary>
    /// Resolves what MVC asks for from the container. An interface or abstract type with no
    /// registration, or a type the container cannot build, gives null, so MVC uses its own default.
    /// </summary>
    public class UnityDependencyResolver : IDependencyResolver
    {
        private readonly IUnityContainer container;

        public UnityDependencyResolver(IUnityContainer container)
        {
            if (container == null) throw new ArgumentNullException("container");
            this.container = container;
        }

        public object GetService(Type serviceType)
        {
            if ((serviceType.IsInterface || serviceType.IsAbstract) && !container.IsRegistered(serviceType))
            {
                return null;
            }
            try
            {
                return container.Resolve(serviceType);
            }
            catch (ResolutionFailedException)
            {
                return null;
            }
        }

        /// <summary>Every named registration of the type.</summary>
        public IEnumerable<object> GetServices(Type serviceType)
        {
            return container.ResolveAll(serviceType);
        }
    }

    /// <summary>
    /// MVC's filter attributes, with their [Dependency] members filled from the container.
    /// </summary>
    public class UnityFilterAttributeFilterProvider : FilterAttributeFilterProvider
    {
        private readonly IUnityContainer container;

        public UnityFilterAttributeFilterProvider(IUnityContainer container)
        {
            if (container == null) throw new ArgumentNullException("container");
            this.container = container;
        }

        protected override IEnumerable<FilterAttribute> GetControllerAttributes(ControllerContext controllerContext, ActionDescriptor actionDescriptor)
        {
            return BuildUp(base.GetControllerAttributes(controllerContext, actionDescriptor));
        }

        protected override IEnumerable<FilterAttribute> GetActionAttributes(ControllerContext controllerContext, ActionDescriptor actionDescriptor)
        {
            return BuildUp(base.GetActionAttributes(controllerContext, actionDescriptor));
        }

        private IEnumerable<FilterAttribute> BuildUp(IEnumerable<FilterAttribute> attributes)
        {
            List<FilterAttribute> list = attributes.ToList();
            foreach (FilterAttribute attribute in list)
            {
                container.BuildUp(attribute.GetType(), attribute);
            }
            return list;
        }
    }
}
