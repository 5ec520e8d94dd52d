/*
 * Resolves business, model and persistence assemblies by name, and reads and writes entity
 * properties through reflection. The static constructor runs LoadAssemblies once. That step
 * indexes the entry assembly and the loadable DLLs in the web bin folder by short name, builds
 * LayerMap from the configured business layers, and maps each data service's .svc name to the
 * assembly of its data source type. The lookup methods then read these static tables. An exception
 * that escapes LoadAssemblies makes type initialization fail, so later uses of the class fail as
 * well.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Web;
using Milerel.DataServices.Common.Interfaces;
using System.Data.Services;
using System.Linq.Expressions;
using Milerel.Logging;

namespace Milerel.DataServices.Common.Helpers
{
	public class ReflectionHelper
	{
        static Logger _logger = LogManager.GetCurrentClassLogger();
		/// <summary>
		/// Serves as both the lock object and the done flag: it is set to null inside the lock
		/// before loading, so the second null check skips a repeat load.
		/// </summary>
		private static object synclockLoadAssemblies = new object();
		#region Constructor

		public ReflectionHelper() { }

		static ReflectionHelper()
		{
			if (synclockLoadAssemblies != null)
			{
				lock (synclockLoadAssemblies)
				{
					if (synclockLoadAssemblies != null)
					{
						synclockLoadAssemblies = null;
						LoadAssemblies();
					}
				}
			}
		}
		#endregion
		#region Private Methods

		static void LoadAssemblies()
		{

			// StringDictionary stores keys in lower case and compares them case-insensitively, so
			// later lookups and the 'milereldataservices' prefix test see lowercase short names
			// mapped to full display names.
			_AssemblyNames = new StringDictionary();

            // Get "entry" assembly that loaded Milerel.DataServices.Common
			Assembly entryAssembly = Assembly.GetEntryAssembly();

			// If found, add it to the collection
			if (null != entryAssembly)
			    _AssemblyNames.Add("", entryAssembly.GetName().FullName);

			#region Load the business-layer assemblies
        
			#region Load all the assemblies from bin if not found in AppDomain
			// Scans only the top level of the bin folder; LoadFrom brings each DLL into the
			// AppDomain, so GetAssembly can then find it among the loaded assemblies.
			DirectoryInfo directory = new DirectoryInfo(GetBinFolderPath());
			foreach (FileInfo fileAssembly in directory.GetFiles("*.dll"))
			{
				try
				{
					// Files that fail to load, such as native DLLs, are logged at debug level and
					// skipped.
					entryAssembly = Assembly.LoadFrom(fileAssembly.FullName);
					AssemblyName name = entryAssembly.GetName();

					if (!_AssemblyNames.ContainsKey(name.Name))
					{
						_AssemblyNames.Add(name.Name, name.FullName);
					}
				}
				catch (Exception ex)
				{
					_logger.Debug("Unable to load assembly: " + fileAssembly.FullName);
				}
			}
			#endregion
        
			// Maps a simple class name to the priority of the business layer that defines it,
			// together with its namespace.
			LayerMap = new Dictionary<string, ConfigSection.LayerMapItem>();

			// With no layer config section the map stays empty, and
			// GetBusinessAssemblyNameForClass then throws for every class.
			if (BusinessAssemblyList != null)
			{
				_logger.Trace("{0}Layer Map {0}============", Environment.NewLine);

				// The list was built from items sorted by priority, and AddToLayerMap keeps the
				// first entry per class name, so a class defined in several layers maps to the
				// layer visited first.
				foreach (int priorityKey in BusinessAssemblyList.Keys)
				{
					_logger.Trace("listing all the types in the assembly:");
					_logger.Trace(BusinessAssemblyList[priorityKey].Name);
					Assembly entryBusinessAssembly = ReflectionHelper.GetBusinessAssembly(BusinessAssemblyList[priorityKey].Name);
					_logger.Debug("Actual assembly location: {0}",entryBusinessAssembly.Location);
					foreach (Type modelType in entryBusinessAssembly.GetTypes())
					{
						_logger.Trace(modelType.Name+modelType.Namespace, Environment.NewLine);
					}
					_logger.Trace("end of types list");

					// Only types whose namespace is exactly RootNamespace plus '.Entities' or
					// '.ServiceOperations' are mapped; a nested namespace such as
					// Root.Entities.Audit does not match under the ordinal comparison.
					foreach (Type entityType in
						ReflectionHelper.GetBusinessAssembly(BusinessAssemblyList[priorityKey].Name).GetTypes().Where(
							t =>
							string.Equals(t.Namespace, BusinessAssemblyList[priorityKey].RootNamespace + ".Entities",
								StringComparison.Ordinal) ||
							string.Equals(t.Namespace, BusinessAssemblyList[priorityKey].RootNamespace + ".ServiceOperations",
								StringComparison.Ordinal)))
					{
						AddToLayerMap(priorityKey, entityType.Name, entityType.Namespace);
					}
				}
			}

			#endregion

			#region load services namespaces
			// Keys are a data service class name, lowercased, plus '.svc'; values are the short
			// name of the assembly that defines the service's data source type.
			ServiceNamespaces = new Dictionary<string, string>();

			foreach (string key in _AssemblyNames.Keys)
			{
				//if this assembly is one of the our business assemblies (do not process this code on third party assemblies)
				if (key.StartsWith("milereldataservices"))
				{
					Assembly assembly;

					try
					{
						// Unlike the bin scan, failures here are logged and rethrown, which aborts
						// type initialization.
						assembly = ReflectionHelper.GetAssembly(key);
					}
					catch (Exception ex)
					{
						_logger.Error<Exception>("Unable to load " + key, ex);
						throw;
					}

					try
					{
						foreach (Type type in assembly.GetTypes())
						{
							// The prefix test matches a closed DataService<T> base. For example,
							// class Orders : DataService<OrdersContext> yields the key
							// 'orders.svc' mapped to the assembly holding OrdersContext; a second
							// service with the same lowercased name makes Add throw.
							if (type.BaseType != null && !string.IsNullOrEmpty(type.BaseType.FullName) && type.BaseType.FullName.StartsWith("System.Data.Services.DataService"))
							{
								// we only want to add items to ServiceNamespace dictionary if we see a Data Service With a BaseType
								ServiceNamespaces.Add(type.Name.ToLower() + ".svc", type.BaseType.GetGenericArguments()[0].Module.Assembly.GetName().Name);
							}
						}
					}
					catch (Exception ex) // types are not accessible
					{
						_logger.Error<Exception>("unable to get types from " + key, ex);
						throw;
					}
				}
			}
			#endregion
		}

		/// <summary>
		/// Adds a class only if it is not yet mapped, so later duplicates are dropped without a log
		/// entry.
		/// </summary>
		private static void AddToLayerMap(int PriorityKey, string ClassName, string NamespaceName)
		{
			if (!LayerMap.ContainsKey(ClassName))
			{
				_logger.Trace("Priority: {0}, Class: {1}, Namespace: {2}", PriorityKey.ToString(), ClassName, NamespaceName);
				LayerMap.Add(ClassName,
								new ConfigSection.LayerMapItem
								{
									Priority = PriorityKey,
									Namespace = NamespaceName
								});
			}
		}
		#endregion

		#region Methods

		public static string GetBinFolderPath()
		{
			string path = HttpRuntime.BinDirectory;

			_logger.Trace("Calculated DS bin folder path: " + path);

			return path;
		}

		public static BusinessEntity GetBusinessEntityInstance(string BusinessEntityName, string AssemblyName)
		{
			// The type name is AssemblyName + '.DataModel.' + entity name, so ('Order',
			// 'Sales.Model') gives 'Sales.Model.DataModel.Order'. CreateInstance needs a public
			// parameterless constructor and returns null for an unknown name; a type that is not a
			// BusinessEntity also yields null through the as cast.
			string efEntityTypeName = string.Format("{0}.DataModel.{1}", AssemblyName, BusinessEntityName);
			
			try
			{
				return GetModelAssembly(AssemblyName).CreateInstance(efEntityTypeName) as BusinessEntity;
			}
			catch (Exception ex)
			{
				_logger.Error<Exception>("Unable to create instance of '" + efEntityTypeName + "'", ex);
				throw;
			}
		}

		/// <summary>
		/// Assembly.GetType returns null rather than throwing when the name is not found, so
		/// callers must check the result.
		/// </summary>
		public static Type GetBusinessEntityType(string BusinessEntityName, string AssemblyName)
		{
			try
			{
				return GetModelAssembly(AssemblyName).GetType(GetBusinessEntityTypeName(BusinessEntityName, AssemblyName));
			}
			catch (Exception ex)
			{
				_logger.Error(string.Format("Unable to get the business entity type '{0}' from assembly '{1}'", GetBusinessEntityTypeName(BusinessEntityName, AssemblyName), AssemblyName));
				throw;
			}
		}

		public static string GetBusinessEntityTypeName(string BusinessEntityName, string AssemblyName)
		{
			return string.Format("{0}.DataModel.{1}", AssemblyName, BusinessEntityName);
		}

		public static void SetBusinessEntityPropertyValue(BusinessEntity o, string propName, string value)
		{
			if (o == null)
			{
				var msg = string.Format("Business entity is null set value {0} for property {1}", value, propName);
				_logger.Trace(msg);
				throw new Exception(msg);
			}

			Type resultType = o.GetType();
			PropertyInfo prop = resultType.GetProperty(propName);

			if (prop == null)
				_logger.Error(string.Format("Unable to find Property '{0}' to set value '{1}' in entity '{2}'", propName, value, resultType.ToString()));

			try
			{
				// Whitespace-only values leave the property unchanged. Otherwise the string is
				// converted with Convert.ChangeType to the property type, or to T for a
				// Nullable<T> property: for an int? property, '42' becomes 42, and 'abc' throws a
				// FormatException that is logged and rethrown.
				if (!string.IsNullOrEmpty(value.Trim()))
					prop.SetValue(o, Convert.ChangeType(value, Nullable.GetUnderlyingType(prop.PropertyType) ?? prop.PropertyType), null);
			}
			catch (Exception ex)
			{
				_logger.Error<Exception>(string.Format("Unable to set value '{0}' to the Property '{1}' in entity '{2}'", value, propName, resultType.ToString()), ex);
				throw;
			}
		}

		/// <summary>
		/// A null entity, a missing property and a null value all return an empty string, which
		/// callers cannot tell apart from a real empty value.
		/// </summary>
		public static string GetBusinessEntityPropertyValue(BusinessEntity o, string propName)
		{
			if (o == null)
			{
				_logger.Trace("Business Entity is null.  Will not be able to extract the value of property:" + propName);
				return string.Empty;
			}

			Type resultType = o.GetType();

			try
			{
				PropertyInfo prop = resultType.GetProperty(propName);

				if (prop != null)
				{
					object value = prop.GetValue(o, null);
					if (value != null) return value.ToString();

					_logger.Trace("The value of property '" + propName + "' is null in BusinessEntity '" + resultType.FullName + "'");
					return string.Empty;
				}

				_logger.Trace("Could not find property '" + propName + "' in BusinessEntity '" + resultType.FullName + "'");
				return string.Empty;
			}
			catch (Exception ex)
			{
				if (resultType != null)
				{
					_logger.Trace("Unable to extract the value of property:" + propName + " from BusinessEntity '" + resultType.FullName + "'");
					try
					{
						// Serializing the entity is only a diagnostic; any failure there is
						// swallowed so that the original exception is the one rethrown.
						_logger.Trace("Business Entity details: " + o.ToSerializedXml());
					}
					catch (Exception) { }
				}

				throw; // throw the Exception, we don't need to log it here, we have done it in ExtensionHelpers
			}
		}

		/// <summary>
		/// Resolves the class name to a priority through LayerMap, then the priority to the
		/// configured assembly name. It throws when the class is not mapped, so call
		/// IsClassDefinedInAnyAssembly first to test without an exception.
		/// </summary>
		public static string GetBusinessAssemblyNameForClass(string ClassName)
		{
			if (!LayerMap.ContainsKey(ClassName))
			{
				_logger.Error("ERROR: Could not find '" + ClassName + "' in any of the Business Assemblies");
				throw new Exception("Could not find '" + ClassName + "' in any of the Business Assemblies");
			}

			return BusinessAssemblyList[LayerMap[ClassName].Priority].Name;
		}

		/// <summary>
		/// Same lookup as GetBusinessAssemblyNameForClass, but returns the layer's root namespace.
		/// </summary>
		public static string GetBusinessRootNamespaceForClass(string ClassName)
		{
			if (!LayerMap.ContainsKey(ClassName))
			{
				_logger.Error("ERROR: Could not find '" + ClassName + "' in any of the Business Assemblies");
				throw new Exception("Could not find '" + ClassName + "' in any of the Business Assemblies");
			}

			return BusinessAssemblyList[LayerMap[ClassName].Priority].RootNamespace;
		}

		public static bool IsClassDefinedInAnyAssembly(string ClassName)
		{
			return LayerMap.ContainsKey(ClassName);
		}

		#endregion

		#region Properties

		/// <summary>
		/// Maps a lowercased short name to a full assembly name, filled by LoadAssemblies; the
		/// entry assembly sits under the empty key.
		/// </summary>
		static StringDictionary _AssemblyNames;

		static StringDictionary AssemblyNames
		{
			get { return _AssemblyNames; }
		}

		public static Assembly GetBusinessAssembly(string AssemblyName)
		{
			return GetAssembly(AssemblyName);
		}

		public static Assembly GetModelAssembly(string AssemblyName)
		{
			return GetAssembly(AssemblyName);
		}

		public static Assembly GetAssembly(string AssemblyName)
		{
			try
			{
				// Searches the AppDomain's loaded assemblies by case-insensitive short name.
				// SingleOrDefault throws when two loaded assemblies share that name, and the
				// exception is logged and rethrown.
				Assembly assemblyFound = AppDomain.CurrentDomain.GetAssemblies().SingleOrDefault(p => String.Compare(p.GetName().Name,AssemblyName, true) == 0 );

				// Falls back to Assembly.Load with the full name recorded during the bin scan; the
				// StringDictionary indexer returns null for an unknown name, so the method then
				// returns null.
				if (assemblyFound != null)
					return assemblyFound;

				// If it doesn't work, try and get it from the list of assemblies that we already loaded
				if (null != AssemblyNames[AssemblyName]) 
					return Assembly.Load(AssemblyNames[AssemblyName]);

			}
			catch(Exception ex)
			{
				_logger.Error<Exception>("Unable to locate/get assembly " + AssemblyName, ex);
				throw;
			}

			return null;

		}

		private static Dictionary<String, ConfigSection.LayerMapItem> LayerMap;
		public static Dictionary<String, String> ServiceNamespaces;

		static Dictionary<Int32, ConfigSection.LayerItem> _BusinessAssemblyList;
		/// <summary>
		/// get our assembly layers, since we removed the milerel-2.productname from the Milerel.DataServices dll, we will always get assemblies. 
		/// </summary>
		public static Dictionary<Int32, ConfigSection.LayerItem> BusinessAssemblyList
		{
			get
			{
				// Read from the "MilerelDataServicesLayer" config section on first access and
				// cached; the value stays null when the section is missing, so callers must check
				// for null. Duplicate priorities throw from ToDictionary.
				if (_BusinessAssemblyList == null)
				{
					var config =
						ConfigurationManager.GetSection("MilerelDataServicesLayer") as ConfigSection.MilerelDataAccessSection;

					if (config != null)
						_BusinessAssemblyList =
							config.LayerItems.OfType<ConfigSection.LayerItem>()
								  .OrderBy(o => o.Priority)
								  .ToDictionary(o => o.Priority, o => o);

                    if (_BusinessAssemblyList == null || _BusinessAssemblyList.Keys.Count == 0)
                    {
                        _logger.Error(string.Format("ERROR: Business Assemblies are not configured or section is missing in config."));
                    }
                    else
                    {
                        _logger.Info("Business Assemblies {0}===================", Environment.NewLine);
                        foreach (int i in _BusinessAssemblyList.Keys)
                        {
                            _logger.Info("Priority:{0}, Assembly: {1}", i, _BusinessAssemblyList[i].FileName);
                        }
                    }
				}

				return _BusinessAssemblyList;
			}
		}

		#endregion

		#region Generic Methods

		/// <summary>
		/// Creates the named type from the Milerel.Persistence assembly; the result is null when
		/// ProvName is not found there.
		/// </summary>
		public static object GetPersistanceProviderInstance(string ProvName)
		{
			Assembly tempAssembly = GetAssembly("Milerel.Persistence");
			if (null == tempAssembly)
				throw new Exception("Milerel.Persistence.dll is not found");

			return tempAssembly.CreateInstance(ProvName);
		}

		#endregion

		/// <summary>
		/// Gets a property name from the given expression, for example: s => s.Message => "Message" which makes refactoring easier and type-safe.
		/// </summary>
		/// <typeparam name="TProperty">The type of the t property.</typeparam>
		/// <typeparam name="TValue">The type of the t value.</typeparam>
		/// <param name="propertyExpression">The property expression.</param>
		/// <returns>The name of the property in TProperty representing by lambda expression.</returns>
		public static string GetPropertyName<TProperty, TValue>(Expression<Func<TProperty, TValue>> propertyExpression)
		{
			LambdaExpression lambda = propertyExpression;
			MemberExpression memberExpression;

			// The unary branch covers conversions such as boxing: with TValue object, s => s.Id
			// for an int Id has the body Convert(s.Id), whose operand is the member access. A
			// unary operand that is not a member access fails the cast.
			if (lambda.Body is MemberExpression)
			{
				memberExpression = (MemberExpression)lambda.Body;
			}
			else if (lambda.Body is UnaryExpression)
			{
				UnaryExpression unaryExpression = (UnaryExpression)lambda.Body;
				memberExpression = (MemberExpression)unaryExpression.Operand;
			}
			else
			{
				throw new InvalidOperationException("A valid member or unary exprssion must be specified");
			}

			// Returns only the last member name, so s => s.Customer.Name gives 'Name'.
			return memberExpression.Member.Name;
		}
	}
}
