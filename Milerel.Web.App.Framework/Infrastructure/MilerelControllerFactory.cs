/*
 * Picks controller types from the controller layer map before falling back to the standard MVC
 * lookup, then prepares each created BaseController. For such a controller it sets a state
 * instance from StateConfiguration and, when one can be made, a repository found by name in the
 * repository layer map, which shares that same state.
 */
using System;
using System.Web.Mvc;
using System.Web.Routing;
using Milerel.Web.Common;
using Milerel.Logging;
using Milerel.Web.Common.Infrastructure;
using Milerel.Web.Controllers.Core;

namespace Milerel.Web.App.Framework.Infrastructure
{
    public class MilerelControllerFactory : DefaultControllerFactory
    {
        static Logger _logger = LogManager.GetCurrentClassLogger();

            /// <summary>
            /// The map key is the controller name plus "Controller", prefixed with the area for
            /// area routes: "Home" gives "HomeController", and "Home" in area "Admin" gives
            /// "Admin.HomeController".
            /// </summary>
            protected override Type GetControllerType(RequestContext requestContext, string controllerName)
            {
                //Returned object
                Type controllerTypeReturn = null;
                if (requestContext.RouteData.DataTokens["area"] == null)
                {
                    string controllerFullAppend = controllerName + "Controller";

                    if (ControllerAssemblyLoader.IsControllerClassDefinedInAnyAssembly(controllerFullAppend))
                    {
                        controllerTypeReturn = ControllerAssemblyLoader.GetControllerTypeFromLayerMap(controllerFullAppend);

                        _logger.Debug("Controller found at " + controllerTypeReturn.FullName);
                    }
                    else
                    {
                        _logger.Warn(string.Format("WARNING: Controller '{0}' not found in layer map..falling back to normal MVC controller flow..", controllerName));

                        // Names missing from the map are resolved by the default MVC factory
                        // instead.
                        controllerTypeReturn = base.GetControllerType(requestContext, controllerName);
                    }
                }
                else
                {
                    string controllerForAreaFullAppend = requestContext.RouteData.DataTokens["area"] + "." + controllerName + "Controller";

                    if (ControllerAssemblyLoader.IsControllerClassDefinedInAnyAssembly(controllerForAreaFullAppend))
                    {
                        controllerTypeReturn = ControllerAssemblyLoader.GetControllerTypeFromLayerMap(controllerForAreaFullAppend);

                        _logger.Debug("Area Controller found at " + controllerTypeReturn.FullName);

                    }
                    else
                    {
                        _logger.Warn(string.Format("WARNING: Area Controller '{0}' not found in layer map..falling back to normal MVC controller flow..", controllerName));

                        // The fallback receives only the bare controller name; the area is not
                        // part of it.
                        controllerTypeReturn = base.GetControllerType(requestContext, controllerName);
                    }
                }
                return controllerTypeReturn;
            }

        protected override IController GetControllerInstance(RequestContext requestContext, Type controllerType)
        {
            // Creation is left to the default factory; this override only fills in state and
            // repository afterwards.
            IController controller = base.GetControllerInstance(requestContext, controllerType);

            if (controller is BaseController)
            {
                BaseController basecontroller = controller as BaseController;

                try
                {
                    // State is set first because the repository below is given this same state
                    // object.
                    basecontroller.State = StateConfiguration.GetStateInstance();
                }
                catch (Exception ex)
                {
                    _logger.Error(string.Format("ERROR: Unable to set State at 'MilerelControllerFactory.GetControllerInstance' {0}", ex.GetMessages()));
                    throw;
                }

                try
                {
                    // The repository type name replaces "Controller" with "Repository", so
                    // OrderController looks for OrderRepository.
                    IControllerRepository repository = GetControllerRepository(controllerType.Name, controllerType.Name.Replace("Controller", "Repository"));
                    // Null when no repository applies or its creation failed; the controller is
                    // then returned without a repository being set.
                    if (repository != null)
                    {
                        repository.State = basecontroller.State;
                        basecontroller.Repository = repository;
                    }
                }
                catch (Exception ex)
                {
                    _logger.Error(string.Format("ERROR: Unable to set Repository at 'MilerelControllerFactory.GetControllerInstance' {0}", ex.GetMessages()));
                    throw;
                }
            }
            return controller;
        }

        /// <summary>
        /// controllerName is used only in the error log.
        /// </summary>
        private IControllerRepository GetControllerRepository(string controllerName, string className)
        {
            IControllerRepository repository = null;

            try
            {
                // The lowercase check skips any class name containing "accountrepository" in any
                // casing, so the account controller never gets a repository here.
                if (!string.IsNullOrEmpty(className) && !className.ToLower().Contains("accountrepository"))
                {
                    Type repositoryType = RepositoryAssemblyLoader.GetRepositoryTypeFromLayerMap(className);
                    // The "as" cast gives null for a type that does not implement
                    // IControllerRepository.
                    repository = Activator.CreateInstance(repositoryType) as IControllerRepository;
                }
            }
            catch (Exception ex)
            {
                // Failures are logged and swallowed so the controller can still be created without
                // a repository.
                _logger.Error(string.Format("ERROR: Unable to create repository for controller {0} : {1}", controllerName, ex.GetMessages()));
            }

            return repository;
        }
    }
}
