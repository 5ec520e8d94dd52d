/*
 * Loads the repository assemblies listed in configuration and builds a static map from repository
 * class name to the type, namespace and priority key of the layer that supplied it. Initialize
 * runs LoadRepositoryAssemblies once under a lock; that method walks the lazily configured
 * RepositoryAssemblyList, loads each file and records each type whose name ends in Repository and
 * whose namespace equals the layer's root namespace. The lookup methods read that map and need
 * Initialize to have run, since it is null before. GetAssembly stands apart, finding an assembly
 * by name among those already loaded or in the bin folder.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Web.Hosting;
using Milerel.Logging;
using Milerel.Web.Common.Infrastructure.ConfigSection;

namespace Milerel.Web.Common.Infrastructure
{
    public class RepositoryAssemblyLoader : BaseAssemblyLoader
    {
        private static Logger _logger = LogManager.GetCurrentClassLogger();
        private static object synclockLoadAssemblies = new object();
        private static bool _loadAttempted = false;
        /// <summary>
        /// volatile because it is the only flag read outside the lock, so other threads see
        /// completion.
        /// </summary>
        private static volatile bool _loadFinished = false;
        /// <summary>
        /// Keyed by bare type name; each value holds the layer's priority key, the type's namespace
        /// and the type.
        /// </summary>
        static Dictionary<string, LayerMapItem> RepositoryLayerMap;
        private static Dictionary<int, LayerItem> _RepositoryAssemblyList = null;

        
        public static void Initialize()
        {
            if (!_loadFinished)
            {
                lock (synclockLoadAssemblies)
                {
                    if (!_loadAttempted)
                    {
                        // Set before loading and never cleared, so a load that throws is not
                        // retried: _loadFinished stays false, later calls take the lock and return
                        // at once, and the map keeps whatever entries were added before the
                        // failure.
                        _loadAttempted = true;
                        _logger.Debug("\nLoading Repository Assemblies..");
                        LoadRepositoryAssemblies();
                        _loadFinished = true;
                        _logger.Debug("Repository Assemblies loaded successfully..\n");
                    }
                }
            }
        }

        #region Load Repository Assemblies
        /// <summary>
        /// Returns a loaded assembly whose full display name contains AssemblyName as a substring,
        /// or else loads the file named exactly AssemblyName from the folder GetBinFolderPath
        /// gives. A substring matching several loaded assemblies, such as "Foo" against both "Foo,
        /// Version=..." and "Foo.Data, Version=...", makes SingleOrDefault throw
        /// InvalidOperationException, which is logged and rethrown like a load failure.
        /// </summary>
        public static Assembly GetAssembly(string AssemblyName)
        {
            try
            {
                var assembly =
                    AppDomain.CurrentDomain.GetAssemblies()
                        .SingleOrDefault(p => p.GetName().FullName.Contains(AssemblyName));
                if (assembly != null) return assembly;
                assembly = Assembly.LoadFrom(Path.Combine(GetBinFolderPath(), AssemblyName));
                return assembly;
            }
            catch (Exception ex)
            {
                _logger.Error("Unable to locate/get assembly " + AssemblyName, ex);
                throw;
            }
        }


        /// <summary>
        /// Maps the configured virtual path to a physical one and loads it; on failure the layer
        /// name is logged and the exception rethrown, aborting the scan.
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

        private static void LoadRepositoryAssemblies()
        {
            // The map is replaced before scanning; an empty or missing configuration leaves it
            // empty while Initialize still counts loading as finished.
            RepositoryLayerMap = new Dictionary<string, LayerMapItem>();
            #region execute initialize steps only if assembly list was retrieved properly via cache or from config
            if (RepositoryAssemblyList != null)
            {
                _logger.Debug("\nRepository Layer Map {0}============" + Environment.NewLine);
                // Since AddToRepositoryLayerMap keeps the first entry for a name, a layer
                // enumerated earlier shadows a same-named repository from a later one.
                foreach (int key in RepositoryAssemblyList.Keys)
                {
                    Assembly assembly = LoadAssembly(RepositoryAssemblyList[key]);
                    if (assembly == null)
                    {
                        string msg = String.Format("ERROR: Configured/Layered Assembly '{0}' not found.", RepositoryAssemblyList[key].Name);
                        _logger.Error(msg);
                        throw new System.Exception(msg);
                    }

                    if (_logger.IsDebugEnabled)
                    {
                        _logger.Debug("listing all the types in the assembly:");
                        _logger.Debug(RepositoryAssemblyList[key].Name);
                        _logger.Debug(String.Format("Actual assembly location: {0}", assembly.Location));
                        foreach (Type assemblyType in assembly.GetTypes())
                        {
                            _logger.Debug(assemblyType.Namespace + "." + assemblyType.Name + Environment.NewLine);
                        }
                        _logger.Debug("end of types list");
                    }

                    // Exact namespace match with no area handling: with root "App.Data",
                    // "App.Data.OrderRepository" is recorded but "App.Data.Sql.OrderRepository" is
                    // not.
                    string rootNamespace = RepositoryAssemblyList[key].RootNamespace;
                    foreach (Type assemblyType in assembly.GetTypes())
                    {
                        if (assemblyType.Name.EndsWith("Repository")
                            && string.Equals(assemblyType.Namespace, rootNamespace))
                            AddToRepositoryLayerMap(key, assemblyType);
                    }
                }

            }
            #endregion
        }

        /// <summary>
        /// Adds an entry only when the name is new; LoadRepositoryAssemblies calls it without
        /// areaName, so keys are always bare type names.
        /// </summary>
        private static void AddToRepositoryLayerMap(int PriorityKey, Type t, string areaName = "")
        {
            var ClassName = string.IsNullOrEmpty(areaName) ? t.Name : areaName + "." + t.Name;

            //we need to prepend area to class name.
            //because, for exmaple, we will have both Web.Custom.Controllers.Areas.Base.HomeController and  Web.Custom.Controllers.Areas.Community.HomeController
            //will create a duplicate key exception when we check for the entry already in cache.
            //previously only one entry of the HomeController was only made and it was not possible to know which namespace is fully qualified
            var Namespace = t.Namespace;
            if (!RepositoryLayerMap.ContainsKey(ClassName))
            {
                _logger.Debug(String.Format("Priority: {0}, Class: {1}, Namespace: {2}", PriorityKey.ToString(), ClassName, Namespace));
                RepositoryLayerMap.Add(ClassName, new LayerMapItem { Priority = PriorityKey, Namespace = Namespace, ClassType = t });
            }
        }

        /// <summary>
        /// Indexes RepositoryAssemblyList with the priority key stored for the class and returns
        /// that layer's configured Name; an unknown name is logged and thrown as a plain Exception.
        /// </summary>
        public static string GetRepositoryAssemblyNameForClass(string ClassName)
        {
            if (!RepositoryLayerMap.ContainsKey(ClassName))
            {
                _logger.Error("ERROR: Could not find '" + ClassName + "' in any of the Repository Assemblies");
                throw new System.Exception("Could not find '" + ClassName + "' in any of the Repository Assemblies");
            }
            return RepositoryAssemblyList[RepositoryLayerMap[ClassName].Priority].Name;
        }

        /// <summary>
        /// Returns the layer's configured RootNamespace, which equals the type's namespace because
        /// loading records only exact namespace matches.
        /// </summary>
        public static string GetRepositoryRootNamespaceForClass(string ClassName)
        {
            if (!RepositoryLayerMap.ContainsKey(ClassName))
            {
                _logger.Error("ERROR: Could not find '" + ClassName + "' in any of the Repository Assemblies");
                throw new System.Exception("Could not find '" + ClassName + "' in any of the Repository Assemblies");
            }
            return RepositoryAssemblyList[RepositoryLayerMap[ClassName].Priority].RootNamespace;
        }
        /// <summary>
        /// Returns false for a name missing from the map instead of throwing like the Get methods.
        /// </summary>
        public static bool IsRepositoryClassDefinedInAnyAssembly(string ClassName)
        {
            return RepositoryLayerMap.ContainsKey(ClassName);
        }

        /// <summary>
        /// based on the repository class name, obtain its type from the layermap
        /// </summary>
        /// <param name="ClassName">the repository class name</param>
        /// <returns>the corresponding type if it is declared in a configured assembly, otherwise null</returns>
        public static Type GetRepositoryTypeFromLayerMap(string ClassName)
        {
            Type retVal = null;
            if(RepositoryLayerMap.ContainsKey(ClassName))
            {
                retVal = RepositoryLayerMap[ClassName].ClassType;
            }
            
            return retVal;
        }
        #endregion

        /// <summary>
        /// Built on first access from EnvironmentConfig.Instance.RepositoryLayers, keyed by
        /// Priority; duplicate priorities make ToDictionary throw, which is logged and rethrown. A
        /// null list is read again on the next access, while an empty one is cached and only logged
        /// as an error.
        /// </summary>
        public static Dictionary<int, LayerItem> RepositoryAssemblyList
        {
            get
            {
                if (_RepositoryAssemblyList == null)
                {
                    try
                    {
                        var list = EnvironmentConfig.Instance.RepositoryLayers;
                        if (list != null)
                            _RepositoryAssemblyList = list.OrderBy(o => o.Priority).ToDictionary(o => o.Priority, o => o);
                    }
                    catch (Exception ex)
                    {
                        _logger.Error("ERROR: Repository Assemblies are not configured properly in config." + ex.GetMessages());
                        throw;
                    }

                    if (_RepositoryAssemblyList == null || _RepositoryAssemblyList.Keys.Count == 0)
                    {
                        _logger.Error(String.Format("ERROR: Repository Assemblies are not configured or section is missing in config."));
                    }
                    else
                    {
                        _logger.Debug(@"{0}Repository Assemblies {0}===================" + Environment.NewLine);
                        foreach (int key in _RepositoryAssemblyList.Keys)
                        {
                            // Each layer's priority and file path is logged at Warn level, above
                            // the Debug header.
                            _logger.Warn(String.Format("Priority:{0}, Assembly: {1}", key, _RepositoryAssemblyList[key].FilePath));
                        }
                    }
                }
                return _RepositoryAssemblyList;
            }
        }

    }
}
