/*
 * Loads the controller assemblies listed in configuration and builds static maps from controller
 * class names, and from area registration class names, to the types found in them. Initialize runs
 * the scan once under a lock. LoadControllerAssemblies walks ControllerAssemblyList, whose lazy
 * getter reads and caches the configured layers, loads each file and records matching types
 * through AddToControllerLayerMap. The Get and Is methods and RegisterAreas read the maps
 * afterwards, so Initialize must run first: before that the maps are null and each of these
 * members throws NullReferenceException.
 */
using Milerel.Logging;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Web.Hosting;
using System.Web.Mvc;
using System.Web.Routing;
using Milerel.Web.Common.Infrastructure.ConfigSection;

namespace Milerel.Web.Common.Infrastructure
{
    public class ControllerAssemblyLoader : BaseAssemblyLoader
    {
        private static Logger _logger = LogManager.GetCurrentClassLogger();
        private static object synclockLoadAssemblies = new object();
        /// <summary>
        /// volatile so the unlocked first check in Initialize sees the value written by the thread
        /// that finished loading.
        /// </summary>
        private static volatile bool _controllerAssembliesLoaded;
        /// <summary>
        /// Keyed by controller class name, or by "AreaName.ClassName" for controllers inside an
        /// area; each value carries the priority key of the source layer, the type's namespace and
        /// the type.
        /// </summary>
        static Dictionary<string, LayerMapItem> ControllerLayerMap;
        /// <summary>
        /// Keyed by the simple name of each concrete AreaRegistration subclass found while
        /// scanning; only RegisterAreas reads it.
        /// </summary>
        static Dictionary<string, Type> AreaRegistrationMap;
        /// <summary>
        /// Backing field for ControllerAssemblyList; it stays null until configuration yields a
        /// list, so the getter reads configuration again on every access while it is null.
        /// </summary>
        private static Dictionary<int, LayerItem> _ControllerAssemblyList = null;


        public static void Initialize()
        {
            // Double-checked guard: the flag is set only after loading completes, so later calls
            // skip the lock entirely once loading has succeeded.
            if (!_controllerAssembliesLoaded)
            {
                lock (synclockLoadAssemblies)
                {
                    if (!_controllerAssembliesLoaded)
                    {
                        // Set after loading, so if LoadControllerAssemblies throws, later
                        // calls retry and the map is rebuilt from scratch.
                        _logger.Debug("\nLoading Controller Assemblies..");
                        LoadControllerAssemblies();
                        _controllerAssembliesLoaded = true;
                        _logger.Debug("Controller Assemblies loaded successfully..\n");                       
                    }
                }
            }
        }

        #region Load Controller Assemblies

        /// <summary>
        /// Maps the configured virtual FilePath to a physical path under the web application and
        /// loads that file; a failure is logged with the layer name and rethrown unchanged, which
        /// aborts the whole scan.
        /// </summary>
        private static Assembly LoadAssembly(LayerItem item)
        {
            Assembly retval;
            try
            {
                retval = Assembly.LoadFrom(HostingEnvironment.MapPath(item.FilePath));

            }
            catch (Exception ex)
            {
                _logger.Error("Unable to locate/get assembly " + item.Name, ex);
                throw;
            }
            return retval;
        }
        
        private static void LoadControllerAssemblies()
        {
            // When no layers are configured both maps stay empty and Initialize still marks
            // loading as done, so every later lookup reports the class as missing.
            ControllerLayerMap = new Dictionary<string, LayerMapItem>();
            AreaRegistrationMap = new Dictionary<string, Type>();
            #region execute initialize steps only if assembly list was retrieved properly via cache or from config
            if (ControllerAssemblyList != null)
            {
                _logger.Debug(String.Format("\nController Layer Map {0}============{1}", 0, Environment.NewLine));
                // Layers are visited in the enumeration order of the priority-keyed dictionary;
                // since the map helpers keep the first entry for a name, a class from a layer
                // visited earlier shadows a same-named class from a later one.
                foreach (int key in ControllerAssemblyList.Keys)
                {
                    string assemblyName = ControllerAssemblyList[key].Name;
                    Assembly assembly = LoadAssembly(ControllerAssemblyList[key]);
                    if (assembly == null)
                    {
                        string msg = String.Format("ERROR: Configured/Layered Assembly '{0}' not found.", assemblyName);
                        _logger.Error(msg);
                        throw new System.Exception(msg);
                    }

                    if (_logger.IsDebugEnabled)
                    {
                        _logger.Debug("listing all the types in the assembly:");
                        _logger.Debug(assemblyName);
                        _logger.Debug(String.Format("Actual assembly location: {0}", assembly.Location));
                        foreach (Type assemblyType in assembly.GetTypes())
                        {
                            _logger.Debug(assemblyType.Namespace + "." + assemblyType.Name + Environment.NewLine);
                        }
                        _logger.Debug("end of types list");
                    }

                    // Area registrations are kept for RegisterAreas; as with controllers, the first
                    // class of a name wins.
                    foreach (Type areaType in assembly.GetTypes().Where(t => typeof(System.Web.Mvc.AreaRegistration).IsAssignableFrom(t) && !t.IsAbstract))
                    {
                        if (!AreaRegistrationMap.ContainsKey(areaType.Name))
                            AreaRegistrationMap.Add(areaType.Name, areaType);
                    }

                    // Only types directly in this namespace or under rootNamespace + ".Areas."
                    // qualify; a class in a sub-namespace such as rootNamespace + ".Admin" is
                    // ignored even if its name ends in Controller.
                    string rootNamespace = ControllerAssemblyList[key].RootNamespace;
                    //only Controllers are scanned here,
                    //areas-related controllers also has a "Controllers" directory within areas folder
                    foreach (Type assemblyType in assembly.GetTypes().Where(
                        t => 
                        t.Name.EndsWith("Controller") && 
                        (string.Equals(t.Namespace, rootNamespace) || t.Namespace.StartsWith(rootNamespace + ".Areas."))))
                    {

                        if (assemblyType.Namespace.Contains(".Areas."))
                        {
                            var names = assemblyType.Namespace.Split('.');
                            // The area is the second-to-last namespace segment: for root
                            // "Web.Custom.Controllers" and namespace
                            // "Web.Custom.Controllers.Areas.Community.Controllers" it is
                            // "Community", giving key "Community.HomeController"; a controller
                            // placed directly in "Web.Custom.Controllers.Areas.Community" yields
                            // "Areas" and is skipped below.
                            var partialName = names[names.Length-2];
                            //we also need to exclude "Base" for area named "Base", and "Areas"
                            if (partialName == "Base" || partialName == "Areas")
                                continue;
                            else
                                AddToControllerLayerMap(key, assemblyType, partialName);
                        }
                        else
                            AddToControllerLayerMap(key, assemblyType);
                    }
                }
            
            }
            #endregion
        }

        /// <summary>
        /// For each collected area, obtains an instance of the registration type, reads its
        /// AreaName property to build an AreaRegistrationContext on the global RouteTable.Routes,
        /// and invokes the type's first public method named RegisterArea with that context by
        /// reflection. A type without such a method is passed over silently, and an exception
        /// inside RegisterArea arrives wrapped in TargetInvocationException.
        /// </summary>
        public static void RegisterAreas()
        {
            foreach (var areaRegistration in AreaRegistrationMap.Values)
            {
                _logger.Debug("registering area " + areaRegistration.Name);
                var area = areaRegistration.GetInstance();
                var areaName = area.GetPropValue<string>("AreaName");
                var context = new AreaRegistrationContext(areaName, RouteTable.Routes);
                var area_MethodInfo = areaRegistration.GetMethods().FirstOrDefault(m => m.Name.Equals("RegisterArea"));
                if (area_MethodInfo != null)
                    area_MethodInfo.Invoke(area, new object[] { context });
            }
        }

        /// <summary>
        /// An entry is added only when the key is new, so the first type recorded under a name wins
        /// and later ones are dropped without a log line; an empty areaName gives the bare type
        /// name as key.
        /// </summary>
        private static void AddToControllerLayerMap(int PriorityKey, Type t, string areaName = "")
        {
            var ClassName = string.IsNullOrEmpty(areaName) ? t.Name : areaName + "." + t.Name;

            //we need to prepend area to class name.
            //because, for exmaple, we will have both Web.Custom.Controllers.Areas.Base.HomeController and  Web.Custom.Controllers.Areas.Community.HomeController
            //will create a duplicate key exception when we check for the entry already in cache.
            //previously only one entry of the HomeController was only made and it was not possible to know which namespace is fully qualified
            var Namespace = t.Namespace;
            if (!ControllerLayerMap.ContainsKey(ClassName))
            {
                _logger.Debug(String.Format("Priority: {0}, Class: {1}, Namespace: {2}", PriorityKey.ToString(), ClassName, Namespace));
                ControllerLayerMap.Add(ClassName, new LayerMapItem { Priority = PriorityKey, Namespace = Namespace, ClassType = t });
            }
        }

        /// <summary>
        /// Uses the priority key stored for the class to index ControllerAssemblyList and returns
        /// that layer's configured Name; an unknown name is logged and raised as a plain Exception.
        /// </summary>
        public static string GetControllerAssemblyNameForClass(string ClassName)
        {
            if (!ControllerLayerMap.ContainsKey(ClassName))
            {
                _logger.Error("ERROR: Could not find '" + ClassName + "' in any of the Controller Assemblies");
                throw new System.Exception("Could not find '" + ClassName + "' in any of the Controller Assemblies");
            }
            return ControllerAssemblyList[ControllerLayerMap[ClassName].Priority].Name;
        }

        /// <summary>
        /// Returns the layer's configured RootNamespace, not the type's own namespace, which for an
        /// area controller is longer.
        /// </summary>
        public static string GetControllerRootNamespaceForClass(string ClassName)
        {
            if (!ControllerLayerMap.ContainsKey(ClassName))
            {
                _logger.Error("ERROR: Could not find '" + ClassName + "' in any of the Controller Assemblies");
                throw new System.Exception("Could not find '" + ClassName + "' in any of the Controller Assemblies");
            }
            return ControllerAssemblyList[ControllerLayerMap[ClassName].Priority].RootNamespace;
        }
        /// <summary>
        /// Lets callers test a name before using the Get methods, which throw when it is absent.
        /// </summary>
        public static bool IsControllerClassDefinedInAnyAssembly(string ClassName)
        {
            return ControllerLayerMap.ContainsKey(ClassName);
        }

        /// <summary>
        /// This lookup neither checks nor logs: an unknown name throws KeyNotFoundException from
        /// the dictionary indexer.
        /// </summary>
        public static Type GetControllerTypeFromLayerMap(string ClassName)
        {
            return ControllerLayerMap[ClassName].ClassType;
        }
        #endregion

        /// <summary>
        /// Built on first access from EnvironmentConfig.Instance.ControllerLayers, keyed by each
        /// layer's Priority; two layers with the same Priority make ToDictionary throw
        /// ArgumentException, which is logged and rethrown. A null list leaves the field null for a
        /// later retry, while an empty list is cached as an empty dictionary; both only log an
        /// error.
        /// </summary>
        public static Dictionary<int, LayerItem> ControllerAssemblyList
        {
            get
            {
                if (_ControllerAssemblyList == null)
                {
                    try
                    {
                        var list = EnvironmentConfig.Instance.ControllerLayers;
                        if (list != null)
                            _ControllerAssemblyList = list.OrderBy(o => o.Priority).ToDictionary(o => o.Priority, o => o);
                    }
                    catch (Exception ex)
                    {
                        _logger.Error("ERROR: Controller Assemblies are not configured properly in config." + ex.GetMessages());
                        throw;
                    }

                    if (_ControllerAssemblyList == null || _ControllerAssemblyList.Keys.Count == 0)
                    {
                        _logger.Error(String.Format("ERROR: Controller Assemblies are not configured or section is missing in config."));
                    }
                    else
                    {
                        _logger.Debug(String.Format("{0}Controller Assemblies {0}===================", Environment.NewLine));
                        foreach (int key in _ControllerAssemblyList.Keys)
                        {
                            // Logged at Warn rather than Debug, so the configured layers and file
                            // paths are still written when the Debug header above is suppressed.
                            _logger.Warn(String.Format("Priority:{0}, Assembly: {1}", key, _ControllerAssemblyList[key].FilePath));
                        }
                    }
                }
                return _ControllerAssemblyList;
            }
        }
    }
}
