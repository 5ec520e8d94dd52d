/*
 * Static helpers for the data services. They resolve the caller's organization from the request
 * and a user cache, with config fallbacks; clean string values for SQL-style literals; read
 * Milerel settings through reflection; cache the upload path and per-service API version checks in
 * static fields behind locks; and stream a file as a download. The request-based members read
 * HttpContext.Current, so they only work inside an HTTP request, while the cached values last for
 * the whole process.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Text;
using Milerel.DataServices.Common.MilerelAPIIntegration;
using Milerel.DataServices.Common.ServiceInfoDefinition;
using Milerel.Logging;
using Milerel.DataServices.Common.Exceptions;
using log4net;
using System.Configuration;
using Newtonsoft.Json;
using System.Xml;
using Milerel.DataServices.Common.Interfaces;
using System.Web;
using System.Linq;


namespace Milerel.DataServices.Common.Helpers
{
    public class Utils
    {
        private static Milerel.Logging.Logger _logger = Milerel.Logging.LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Prefers the cached user's default org. Otherwise it uses the DefaultOrgId app setting,
        /// and when that is missing or empty it uses "STARTUP".
        /// </summary>
        public static string CurrentOrgIdOfAuthnUser
        {
            get
            {
                string orgId = string.Empty;
                // The user key comes from the request's Items and is read again on the next line.
                // An anonymous request gives an empty key.
                if (DataServicesUserCache.IsUserInCache(CurrentAuthenticatedUserFromHttpRequest))
                {
                    orgId = DataServicesUserCache.GetUserData(CurrentAuthenticatedUserFromHttpRequest).DefaultOrgId;
                }
                else
                { 
                    // Appending string.Empty turns a missing setting (null) into an empty string,
                    // so the check below catches both cases.
                    orgId = System.Configuration.ConfigurationManager.AppSettings["DefaultOrgId"] + string.Empty;
                    if (String.IsNullOrEmpty(orgId))
                    { 
                        orgId = "STARTUP";
                    }
                }
                return orgId;                
            }
        }

        /// <summary>
        /// Same lookup order as the org id, using DefaultOrgUnitId and the same "STARTUP" fallback.
        /// </summary>
        public static string CurrentOrgUnitIdOfAuthnUser
        {
            get
            {
                string orgUnitId = string.Empty;
                if (DataServicesUserCache.IsUserInCache(CurrentAuthenticatedUserFromHttpRequest))
                { 
                    orgUnitId = DataServicesUserCache.GetUserData(CurrentAuthenticatedUserFromHttpRequest).DefaultOrgUnitId;
                }
                else
                { 
                    orgUnitId = System.Configuration.ConfigurationManager.AppSettings["DefaultOrgUnitId"] + string.Empty;
                    if (String.IsNullOrEmpty(orgUnitId))
                    { 
                        orgUnitId = "STARTUP";
                    }
                }
                return orgUnitId;                
            }
        }

		/// <summary>
		/// Unwraps an N'...' literal and drops every double quote: "N'Smith'" gives "Smith".
		/// TrimEnd removes all trailing single quotes, so "N'rock''" gives "rock". Null and empty
		/// input come back unchanged.
		/// </summary>
		public static string StripSpecialChars(string s)
		{
			if (String.IsNullOrEmpty(s))
				return s;
			if (s.StartsWith("N'"))
			{
				s = s.Substring(2);
				s = s.TrimEnd("'".ToCharArray());
			}
			return s.Replace("\"", string.Empty);
		}

		/// <summary>
		/// Doubles each single quote the way SQL string literals need it: "O'Neil" becomes
		/// "O''Neil". Escaping an already escaped value doubles the quotes again.
		/// </summary>
		public static string EscapeSingleQuote(string str)
		{
			if (String.IsNullOrEmpty(str))
				return str;

			if (str.Contains("'"))
			{
				str = str.Replace("'", "''");
			}
			return str;
		}

		#region Milerel Logging

		public static ILog Logger { get; set; }

		public static bool IsMilerelLoggingEnabled
		{
			get 
			{
                return true;
			}
		}

		public static void WriteToLog(string s)
		{
		}

		public static void WriteToLog(string s, Exception ex)
		{
		}

		public static void WriteToLog(Exception ex)
		{
		}

		#endregion

		public static string GetUniqueKey()
		{
			return Guid.NewGuid().ToString();
		}

        /// <summary>
        /// Calls the static GetStringValue on TIMSS.Configuration.Settings through reflection. If
        /// the assembly lookup returns null, or the setting comes back null, a
        /// NullReferenceException is thrown. If the method is overloaded, GetMethod throws an
        /// AmbiguousMatchException.
        /// </summary>
        public static string GetMilerelConfigValue(string Section, string ItemName, string ItemAttribute)
        {
            Type t = ReflectionHelper.GetAssembly("TIMSS").GetType("TIMSS.Configuration.Settings");
            System.Reflection.MethodInfo methodInfo = t.GetMethod("GetStringValue");
            // The string array is accepted as the object[] argument list through array covariance,
            // one element per parameter. The null target works because the method is static.
            object obj = methodInfo.Invoke(null, new[] { Section, ItemName, ItemAttribute });
            return obj.ToString();
        }

        /// <summary>
        /// Same reflective call through GetSection, but a result that is not an XmlNode comes back
        /// as null instead of throwing.
        /// </summary>
        public static XmlNode GetMilerelConfigSection(string sectionName)
        {
            Type t = ReflectionHelper.GetAssembly("TIMSS").GetType("TIMSS.Configuration.Settings");
            System.Reflection.MethodInfo methodInfo = t.GetMethod("GetSection");
            object obj = methodInfo.Invoke(null, new[] { sectionName });
            return obj as XmlNode;
        }

		private static object _syncLockDataServicesFileUploadPath = new object();

		/// <summary>
		/// Gets the shared file location from the web.config Settings section.
		/// </summary>
        public static string GetDataServicesFileUploadPath()
        {
			// Double-checked: the unlocked test skips the lock once a path is known, and the
			// second test inside the lock stops two threads from both reading config. An empty
			// result is never kept, so a missing setting is re-read and logged again on every
			// call.
			if (String.IsNullOrEmpty(_DataServicesFileUploadPath))
			{
				lock (_syncLockDataServicesFileUploadPath)
				{
					if (String.IsNullOrEmpty(_DataServicesFileUploadPath))
					{
						_DataServicesFileUploadPath = Utils.GetMilerelConfigValue("DataServices", "FileUploadSharedPath", "Value");
						if (String.IsNullOrEmpty(_DataServicesFileUploadPath))
							_logger.Error("Config value not found for DataServices/FileUploadSharedPath/Value in Web.config");
					}
				}
			}
			return _DataServicesFileUploadPath;
        }
		/// <summary>
		/// Empty means not yet loaded.
		/// </summary>
		private static string _DataServicesFileUploadPath = string.Empty;

        private static object _syncLockCheckAPIFloorVersion = new object();
        /// <summary>
        /// Maps a cache key to an error message, where an empty message means compatible. The
        /// dictionary is created lazily under the lock.
        /// </summary>
        private static Dictionary<string, string> _apiVersionCheckResults;
        public static void CheckAccessPoints(string efModelNamespace, string serviceName)
        { 
        }

        /// <summary>
        /// Returns the "AuthUser" request item, or an empty string when it is absent. Outside a
        /// request, HttpContext.Current is null and this throws.
        /// </summary>
        public static string CurrentAuthenticatedUserFromHttpRequest
        {
            get
            {
                {
                    if (System.Web.HttpContext.Current.Items["AuthUser"] == null)
                    {
                        return string.Empty;
                    }
                    return System.Web.HttpContext.Current.Items["AuthUser"].ToString();
                }
            }
        }
        /// <summary>
        /// Same as the user property, for the "AuthUserData" item.
        /// </summary>
        public static string CurrentAuthenticatedDataFromHttpRequest
        {
            get
            {
                {
                    if (System.Web.HttpContext.Current.Items["AuthUserData"] == null)
                    {
                        return string.Empty;
                    }
                    return System.Web.HttpContext.Current.Items["AuthUserData"].ToString();
                }
            }
        }

        /// <summary>
        /// The AddModOper header wins, and the authenticated user fills in when the header is
        /// empty. With neither present, the result stays null or empty.
        /// </summary>
        public static string ComputedAddModOperFromHttpRequest
        {
            get
            {
                string AddModOper = System.Web.HttpContext.Current.Request.Headers["AddModOper"];
                _logger.Trace("AddModOper received from header: " + AddModOper);
                if (String.IsNullOrEmpty(AddModOper))
                {
                    string authnUser = CurrentAuthenticatedUserFromHttpRequest;
                    if (!string.IsNullOrEmpty(authnUser))
                    { 
                        AddModOper = authnUser;
                    }
                } 
                _logger.Trace("AddModOper computed (before saving through API): " + AddModOper);

                return AddModOper;
            }
        }
        /// <summary>
        /// Throws MilerelAPIVersionNotSupportedException when the running API is older than the
        /// floor version recorded for the entity or operation. It does nothing when either name is
        /// empty.
        /// </summary>
        public static void CheckAPIFloorVersion(string efModelNamespace, string serviceName, ServiceNameType serviceType)
        {
            if (!String.IsNullOrEmpty(efModelNamespace) && !string.IsNullOrEmpty(serviceName))
            {
                //using cache since this method gets accessed multiple times
                string result = "";
                // The enum appends its name, so "Orders" + "GetOrder" + ServiceOperation gives the
                // key "OrdersGetOrderServiceOperation".
                string key = efModelNamespace + serviceName + serviceType;
                string cached;
                bool found;
                lock (_syncLockCheckAPIFloorVersion)
                {
                    if (_apiVersionCheckResults == null)
                    {
                        _apiVersionCheckResults = new Dictionary<string, string>();
                    }
                    found = _apiVersionCheckResults.TryGetValue(key, out cached);
                }
                if (found)
                {
                    result = cached;
                }
                else
                {
                    // The key is checked again inside this lock because another thread may have
                    // stored it after the first lookup. Building under the lock also means only
                    // one service definition is loaded at a time.
                    lock (_syncLockCheckAPIFloorVersion)
                    {
                        if (_apiVersionCheckResults.ContainsKey(key))
                        {
                            result = _apiVersionCheckResults[key];
                        }
                        else
                        { 

                            string floorVersion = "";
                            var serviceInfo = SerializationUtils.GetServiceInformation(efModelNamespace);
                            switch (serviceType)
                            {
                                case ServiceNameType.ServiceOperation:
                                    var operation = serviceInfo.ServiceOperations.Where(c => c.Name == serviceName).FirstOrDefault();
                                    // A missing name throws before anything is stored, so the same
                                    // lookup is retried on the next call.
                                    if (operation == null)
                                        throw new Exception(string.Format("Service operation {0} is not found in data model schema", serviceName));
                                    floorVersion = operation.FloorAPIVersion;
                                    break;
                                case ServiceNameType.EntityName:
                                    var entity = serviceInfo.Entities.Where(c => c.Name == serviceName).FirstOrDefault();
                                    if (entity == null)
                                        throw new Exception(string.Format("Entity {0} is not found in data model schema", serviceName));
                                    floorVersion = entity.FloorAPIVersion;
                                    break;
                            }
                            // A definition with no floor version falls back to 7.4.0. So does a
                            // serviceType that matches neither case.
                            if (String.IsNullOrEmpty(floorVersion))
                            {
                                floorVersion = "7.4.0";  //default
                            }
                            if (!APIVersionController.IsCompatible(floorVersion))
                                result = string.Format("Milerel API version not supported. This web service requires Milerel API version {0} and above. The current Milerel API version is {1}", floorVersion, APIVersionController.CurrentAPIVersion.ToString());

                            // Failures are cached too, so later calls for an unsupported service
                            // throw the same message without loading the definition again.
                            _apiVersionCheckResults.Add(key, result);
                        }
                    }
                }

                if (!String.IsNullOrEmpty(result))
                {
                    _logger.Error(result);
                    throw new MilerelAPIVersionNotSupportedException(result);
                }
            }
        }

        /// <summary>
        /// Sends file to client
        /// </summary>
        /// <param name="fileName"></param>
        /// <param name="contentType"></param>
        public static void SendFileToClient(string fileName, string contentType)
        {
            var application = HttpContext.Current.ApplicationInstance;
            var response = application.Response;

            try
            {
                // clear response
                response.ContentType = contentType;
                response.ContentEncoding = Encoding.UTF8;
                response.Clear();
                // Only the file name goes into the header, not the server path: "C:\share\r.csv"
                // is sent as filename="r.csv".
                var contentDisposition = String.Format("attachment; filename=\"{0}\"", Path.GetFileName(fileName));
                _logger.Trace("SendFileToClient contentDisposition: {0}", contentDisposition);
                _logger.Trace("fileName: {0}", fileName);
                response.AddHeader("Content-Disposition", contentDisposition);
                // The file length is looked up only for trace logging, and any error there is
                // swallowed so that logging never stops the transfer.
                if (_logger.IsTraceEnabled)
                {
                    try
                    {
                        System.IO.FileInfo fi = new System.IO.FileInfo(fileName);
                        var len = fi.Length;
                        _logger.Trace("SendFileToClient file length: {0} bytes", len);
                    }
                    catch (Exception ex)
                    {
                        _logger.Trace("Exception occured while trying to get FileInfo for logging. Swallowing exception.", ex);
                    }

                }
                // TransmitFile writes the file to the response without buffering it in memory. A
                // missing file throws here, and the finally block still runs.
                response.TransmitFile(fileName);
                _logger.Debug("File '{0}' was successfully sent to client.", fileName);
            }
            finally
            {
                // Ends the request straight after the file, on failure as well, so no later
                // pipeline stage adds output. Any exception still propagates.
                application.CompleteRequest();
            }
        }

        /// <summary>
        /// Picks which list in the service definition CheckAPIFloorVersion searches, and its name
        /// becomes part of the cache key.
        /// </summary>
        public enum ServiceNameType
        {
            ServiceOperation = 0,
            EntityName = 1,
        }
    }
}
