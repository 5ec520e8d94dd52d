/*
 * Builds a map from model class names to the types that define them, drawn from the assemblies
 * listed in the model layers config section. Initialize runs LoadModelAssemblies once under a
 * lock. That method reads ModelAssemblyList, which sorts the config entries by priority, then
 * loads each assembly from its mapped path and adds every type whose namespace equals that layer's
 * root namespace. Layers are visited in the list's key order and only the first entry per name is
 * kept, so a lower-numbered layer overrides same-named types in later layers. The lookup methods
 * read the map and use the priority stored in each entry to get back to that layer's config item.
 */
using Milerel.Logging;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Web.Hosting;
using Milerel.Web.Common.Infrastructure.ConfigSection;

namespace Milerel.Web.Common.Infrastructure
{
    /// <summary>
    /// Same layering scheme as the controller loader, but every type in the root namespace is
    /// mapped, with no name suffix filter and no areas.
    /// </summary>
    public class ModelAssemblyLoader : BaseAssemblyLoader
    {
        private static Logger _logger = LogManager.GetCurrentClassLogger();
        private static object synclockLoadAssemblies = new object();
        /// <summary>
        /// Read and written only inside the lock, so every call to Initialize takes the lock, even
        /// after loading has run.
        /// </summary>
        private static bool _modelAssembliesLoadStarted = false;
        /// <summary>
        /// Stays null until LoadModelAssemblies runs, so any lookup made before Initialize fails on
        /// the null dictionary.
        /// </summary>
        static Dictionary<string, LayerMapItem> ModelLayerMap;
        /// <summary>
        /// Cache for the sorted config list. It stays null when the config returns no list, so the
        /// getter reads config again on the next access.
        /// </summary>
        private static Dictionary<int, LayerItem> _ModelAssemblyList = null;


        public static void Initialize()
        {
            if (synclockLoadAssemblies != null)
            {
                lock (synclockLoadAssemblies)
                {
                    if (!_modelAssembliesLoadStarted)
                    {
                        // Set before loading, so a failure below is not retried on later calls.
                        _modelAssembliesLoadStarted = true;
                        _logger.Debug("\nLoading Model Assemblies..");
                        // If this throws, the map keeps whatever entries earlier layers added, and
                        // later calls to Initialize return without reloading.
                        LoadModelAssemblies();
                        _logger.Debug("Model Assemblies loaded successfully..\n");                       
                    }
                }
            }
        }

        #region Load Model Assemblies

        /// <summary>
        /// MapPath turns the configured virtual path into a physical path under the web application
        /// root. A load failure is logged with the layer name and rethrown, which stops loading at
        /// the first bad layer.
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
        
        private static void LoadModelAssemblies()
        {
            // A fresh dictionary is created, so entries from any earlier run never mix with this
            // one.
            ModelLayerMap = new Dictionary<string, LayerMapItem>();
            #region execute initialize steps only if assembly list was retrieved properly via cache or from config
            // With no configured list the map stays empty, and IsModelClassDefinedInAnyAssembly
            // then returns false for every name.
            if (ModelAssemblyList != null)
            {
                try
                {
                    // Assembly load errors are caught below so that the individual loader
                    // exceptions can be logged before rethrowing.
                    _logger.Debug("\nModel Layer Map {0}============" + Environment.NewLine);
                    // The priority key is stored with each mapped type, and the lookups below use
                    // it to find that type's layer in ModelAssemblyList.
                    foreach (int priorityKey in ModelAssemblyList.Keys)
                    {
                        _logger.Debug("listing all the types in the assembly:");
                        _logger.Debug(ModelAssemblyList[priorityKey].Name);
                        Assembly assembly = LoadAssembly(ModelAssemblyList[priorityKey]);
                        // A failed LoadFrom already throws inside LoadAssembly, so this branch
                        // only handles a null return.
                        if (assembly == null)
                        {
                            string msg = String.Format("ERROR: Configured/Layered Assembly '{0}' not found.", ModelAssemblyList[priorityKey].Name);
                            _logger.Error(msg);
                            throw new System.Exception(msg);
                        }
                        _logger.Debug(String.Format("Working on assembly: {0}, Actual assembly location: {1}", assembly.FullName, assembly.Location));
                        
                        // Unlike the other loaders, this type listing runs regardless of the debug
                        // level, so GetTypes is always called twice per assembly.
                        foreach (Type assemblyType in assembly.GetTypes())
                        {
                            _logger.Debug(assemblyType.Namespace + "." + assemblyType.Name + Environment.NewLine);
                        }
                        _logger.Debug("end of types list");

                        // Only exact root-namespace matches are taken; types in child namespaces
                        // are not mapped.
                        foreach (Type assemblyType in assembly.GetTypes().Where(t => string.Equals(t.Namespace, ModelAssemblyList[priorityKey].RootNamespace)))                            
                        {
                            AddToModelLayerMap(priorityKey, assemblyType);
                        }
                    }
                }
                catch (ReflectionTypeLoadException exception)
                {
                    _logger.Error("ERROR: unable to execute ModelAssemblyLoader.LoadModelAssemblies. Msg: ", exception);
                    // The outer exception alone does not name which types failed; LoaderExceptions
                    // carries each underlying cause.
                    exception.LoaderExceptions.ForEach(o => _logger.Error("Exception: ", o));
                    throw;
                }
                catch (Exception exception)
                {
                    // The general catch logs the full ToString and the chained messages. The bare
                    // throw then rethrows with the original stack trace intact.
                    _logger.Error("ERROR: Unable to load one/more model assemblies. Exception type: " + exception.ToString() + "\n " + exception.GetMessages());
                    _logger.Error("ERROR: unable to execute ModelAssemblyLoader.LoadModelAssemblies. Msg: ", exception);
                    throw;
                }
            }

            #endregion
        }

        /// <summary>
        /// Keys are bare type names, so two models with the same name in one layer collapse to
        /// whichever GetTypes returns first.
        /// </summary>
        private static void AddToModelLayerMap(int PriorityKey, Type t)
        {
            string ClassName = t.Name;
            string Namespace = t.Namespace;
            // The check keeps the first mapping for a name. For example, a Customer type in
            // priority 1 and another in priority 2 maps to the priority 1 type.
            if (!ModelLayerMap.ContainsKey(ClassName))
            {
                _logger.Debug(String.Format("Priority: {0}, Class: {1}, Namespace: {2}", PriorityKey.ToString(), ClassName, Namespace));
                ModelLayerMap.Add(ClassName, new LayerMapItem { Priority = PriorityKey, Namespace = Namespace, ClassType = t });
            }
        }

        /// <summary>
        /// Resolves the stored priority back to its layer. With Customer stored under priority 1,
        /// this returns ModelAssemblyList[1].Name.
        /// </summary>
        public static string GetModelAssemblyNameForClass(string ClassName)
        {
            if (!ModelLayerMap.ContainsKey(ClassName))
            {
                _logger.Error("ERROR: Could not find '" + ClassName + "' in any of the Model Assemblies");
                throw new System.Exception("Could not find '" + ClassName + "' in any of the Model Assemblies");
            }
            return ModelAssemblyList[ModelLayerMap[ClassName].Priority].Name;
        }

        public static string GetModelRootNamespaceForClass(string ClassName)
        {
            if (!ModelLayerMap.ContainsKey(ClassName))
            {
                _logger.Error("ERROR: Could not find '" + ClassName + "' in any of the Model Assemblies");
                throw new System.Exception("Could not find '" + ClassName + "' in any of the Model Assemblies");
            }
            return ModelAssemblyList[ModelLayerMap[ClassName].Priority].RootNamespace;
        }
        /// <summary>
        /// Returns false instead of throwing, so it can be called before the Get methods when a
        /// missing name is acceptable.
        /// </summary>
        public static bool IsModelClassDefinedInAnyAssembly(string ClassName)
        {
            return ModelLayerMap.ContainsKey(ClassName);
        }

        /// <summary>
        /// An unknown name throws KeyNotFoundException.
        /// </summary>
        public static Type GetModelTypeFromLayerMap(string ClassName)
        {
            return ModelLayerMap[ClassName].ClassType;
        }
        #endregion

        /// <summary>
        /// Lazily read from config, ordered by priority; a duplicate priority makes ToDictionary
        /// throw.
        /// </summary>
        public static Dictionary<int, LayerItem> ModelAssemblyList
        {
            get
            {
                if (_ModelAssemblyList == null)
                {
                    try
                    {
                        // Reading the config section may itself throw. Such an error is logged and
                        // rethrown by the catch below.
                        var list = EnvironmentConfig.Instance.ModelLayers;
                        // Sorting before ToDictionary fills the dictionary in ascending order. For
                        // example, config priorities 3, 1, 2 give keys 1, 2, 3, and the load loop
                        // visits them in that order.
                        if (list != null)
                            _ModelAssemblyList = list.OrderBy(o => o.Priority).ToDictionary(o => o.Priority, o => o);
                    }
                    catch (Exception ex)
                    {
                        _logger.Error("ERROR: Model Assemblies are not configured properly in config." + ex.GetMessages());
                        throw;
                    }

                    // A missing or empty section is only logged here. An empty dictionary is
                    // cached and returned, while null is returned without being cached.
                    if (_ModelAssemblyList == null || _ModelAssemblyList.Keys.Count == 0)
                    {
                        _logger.Error(String.Format("ERROR: Model Assemblies are not configured or section is missing in config."));
                    }
                    else
                    {
                        _logger.Debug(@"{0}Model Assemblies {0}===================" + Environment.NewLine);
                        foreach (int key in _ModelAssemblyList.Keys)
                        {
                            // Logged at Warn level, so the list of configured layers appears even
                            // when debug logging is off.
                            _logger.Warn($"Priority:{key}, Assembly: {_ModelAssemblyList[key].FilePath}");
                        }
                    }
                }
                return _ModelAssemblyList;
            }
        }

    }
}
