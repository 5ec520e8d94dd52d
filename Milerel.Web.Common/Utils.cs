namespace Milerel.Web.Common
{
    #region NameSpace References

    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Data;
    using System.IO;
    using System.Linq;
    using System.Net;
    using System.Runtime.Serialization.Formatters.Binary;
    using System.Web;
    using System.Web.Configuration;
    using System.Web.Hosting;
    using System.Web.Mvc;

    using System.ComponentModel;
    using System.Configuration;
    using System.Collections.Specialized;
    using Web.Common;
    using Web.Common.Infrastructure.ConfigSection;
    #endregion NameSpace References

    /// <summary>
    /// The Client Web Utils class
    /// </summary>
    public static class Utils
    {
        /// <summary>
        /// Generates the sequential GUID.
        /// </summary>
        /// <returns>Sequential GUID</returns>
        public static Guid GenerateGuidCombo()
        {
            // Builds a GUID whose last six bytes hold a timestamp, so values made later sort after
            // earlier ones under SQL Server's uniqueidentifier ordering, which weighs those
            // trailing bytes most. The first ten bytes stay random.
            var guidArray = Guid.NewGuid().ToByteArray();
                // SQL Server's datetime epoch. Day counts are measured from it so the embedded
                // value lines up with that type's own day numbering.
                var baseDate = new DateTime(1900, 1, 1);
                // Local time, not UTC, so the ordering only holds while the server clock and time
                // zone do not move backwards.
                var today = DateTime.Now;

                // Get the days and milliseconds which will be used to build the byte string 
                var days = new TimeSpan(today.Ticks - baseDate.Ticks);
                // Only the time of day is used here. The whole days are carried separately in
                // daysArray.
                var msecs = today.TimeOfDay;

                // Convert to a byte array 
                // Note that SQL Server is accurate to 1/300th of a millisecond so we divide by 3.333333 
                var daysArray = BitConverter.GetBytes(days.Days);
                // Ticks of about 3.33 ms. At 23:59:59.999 this gives roughly 25,920,000, which
                // still fits in the four bytes copied below.
                var msecsArray = BitConverter.GetBytes((long)(msecs.TotalMilliseconds / 3.333333));

                // Reverse the bytes to match SQL Servers ordering 
                Array.Reverse(daysArray);
                // BitConverter gives little-endian bytes on the usual platforms. Reversing puts
                // the most significant byte first, so the low-order bytes end up at the end of
                // each array.
                Array.Reverse(msecsArray);

                // Copy the bytes into the guid 
                Array.Copy(daysArray, daysArray.Length - 2, guidArray, guidArray.Length - 6, 2);
                // The low four bytes of the time ticks fill guid bytes 12-15, completing the
                // day-then-time sort key.
                Array.Copy(msecsArray, msecsArray.Length - 4, guidArray, guidArray.Length - 4, 4);

                // Two calls within the same ~3.33 ms share a timestamp and keep only random
                // ordering between them.
                return new Guid(guidArray);
        }

        /// <summary>
        /// Gets a value indicating whether application is in debug mode.
        /// </summary>
        /// <returns></returns>
        public static bool IsDebugMode()
        {
             // Reads the compilation section from configuration. A missing section counts as not
             // debug.
             var section = (CompilationSection)ConfigurationManager.GetSection(@"system.web/compilation");
            return section != null && section.Debug;
        }

        /// <summary>
        /// Convert the Name value collection to query string
        /// </summary>
        /// <param name="nvc">The name value collection</param>
        /// <returns>query string</returns>
        public static string ToQueryString(NameValueCollection nvc)
        {
            // A key with several values yields one pair per value. For example, a=1,2 becomes
            // "a=1&a=2". Keys and values are URL-encoded, so spaces become '+'.
            var array = (from key in nvc.AllKeys
                         from value in nvc.GetValues(key)
                         select string.Format("{0}={1}", HttpUtility.UrlEncode(key), HttpUtility.UrlEncode(value))).ToArray();
            // The result always starts with "?", even for an empty collection, which gives just
            // "?".
            return "?" + string.Join("&", array);
        }

        /// <summary>
        /// Retrieve app setting from web config File
        /// </summary>
        /// <typeparam name="T">Type of the value</typeparam>
        /// <param name="appSetting"></param>
        /// <param name="defaultValue"></param>
        /// <returns></returns>
        public static T GetAppConfigValue<T>(string appSetting, T defaultValue = default(T))
        {
            // A missing key and an empty value are treated alike: both return defaultValue, and
            // nothing is converted.
            var value = ConfigurationManager.AppSettings[appSetting];
            
            if (!string.IsNullOrEmpty(value))
            {
               // Conversion uses the current culture and throws FormatException or
               // InvalidCastException when the text doesn't fit T. The default does not guard
               // against either.
               return GetValue<T>(value);
            }
            return defaultValue;
        }

        public static T GetValue<T>(string value)
        {
            // Convert.ChangeType does not handle Nullable<T> or enums and throws for them. It also
            // parses using the current thread culture.
            return (T)Convert.ChangeType(value, typeof(T));
        }

        /// <summary>
        /// Gets logged in client user Id.
        /// </summary>
        public static string LoggedInUserId { get { return HttpContext.Current?.User.Identity.GetUserId(); } }

        /// <summary>
        /// Gets logged in client user  OrgId.
        /// </summary>
        public static string CurrentOrgId { get { return HttpContext.Current?.User.Identity.GetOrgId(); } }

        /// <summary>
        /// Gets logged in client user OrgUnitId.
        /// </summary>
        public static string CurrentOrgUnitId { get { return HttpContext.Current?.User.Identity.GetOrgUnitId(); } }

        /// <summary>
        /// Gets logged-in CLient User's Default Persona.
        /// </summary>
        public static string DefaultPersona { get { return HttpContext.Current?.User.Identity.GetDeaultPersona(); } }

        /// <summary>
        /// Gets logged-in CLient User's Current Branch ID
        /// </summary>
        public static string CurrentBranchId
        {
            // Unlike the getters above, this one has no null-conditional, so it throws outside a
            // request (when HttpContext.Current is null).
            get
            {
                return HttpContext.Current.User.Identity.GetCurrentBranchId();
            }
        }

        /// <summary>
        /// Merge src dictionary to dest
        /// </summary>
        /// <param name="first">Destination Dictionary</param>
        /// <param name="second">Source Dictionary</param>
        /// <param name="allowOverwrite">Over Write Value if exist when source key is exist in Dictionary instance</param>
        public static void Merge<TKey, TValue>(this IDictionary<TKey, TValue> first, IDictionary<TKey, TValue> second, bool allowOverwrite = false)
        {
            // Nothing happens when either dictionary is null. Entries are only added to first or
            // updated in it, never removed.
            if (second == null || first == null) return;
            foreach (var item in second.Keys)
            {
                // When keys collide, first keeps its value unless allowOverwrite is set.
                if (!first.ContainsKey(item))
                {
                    first.Add(item, second[item]);
                }
                else
                {
                    if (allowOverwrite)
                    {
                        // Uses the static Equals, so a null stored in either dictionary is
                        // compared safely when overwriting is on.
                        if (!Equals(first[item], second[item]))
                        {
                            first[item] = second[item];
                        }
                    }
                }
            }
        }

        #region All Applications Commons Methods

        /// <summary>
        /// Convert list of data to data table
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="list"></param>
        /// <param name="colNames">Optional Parameter</param>
        /// <returns>Convert List to Table</returns>
        public static DataTable ConvertToDataTable<T>(IList<T> list, params string[] colNames)
        {
            // Columns come from CreateTable with the same colNames filter, so every name assigned
            // below exists as a column.
            var table = CreateTable<T>(colNames);
            var entityType = typeof(T);
            var properties = TypeDescriptor.GetProperties(entityType);

            foreach (var item in list)
            {
                var row = table.NewRow();

                foreach (PropertyDescriptor prop in properties)
                {
                    // With no names given, every property is copied. Otherwise only the listed
                    // properties are, and unlisted columns stay DBNull.
                    if (colNames != null && colNames.Length > 0)
                    {
                        if (colNames.Contains(prop.Name))
                        {
                            // A DataRow column takes DBNull, not null, so a null property value
                            // (such as an empty Nullable<T>) is stored as DBNull.
                            row[prop.Name] = prop.GetValue(item) ?? DBNull.Value;
                        }
                    }
                    else
                    {
                        row[prop.Name] = prop.GetValue(item) ?? DBNull.Value;
                    }
                }

                // A null list throws in the foreach. An empty list gives a table with columns and
                // no rows.
                table.Rows.Add(row);
            }

            return table;
        }

        /// <summary>
        /// Gets Data Table Json value.
        /// </summary>
        /// <param name="dataTable">Data Table</param>
        /// <returns>Convert DataTable to Json Data</returns>
        public static string ConvertDataTableToJsonString(DataTable dataTable)
        {
            var myDataSet = new DataSet();
            // Merging into a new DataSet copies the table, so the caller's table is not changed.
            myDataSet.Merge(dataTable);

            var jsonString = new System.Text.StringBuilder();
            jsonString.Append("[");
            // Every value is written as a JSON string via ToString(), so numbers and booleans come
            // out quoted and DBNull becomes "". Quotes and backslashes in values are escaped.
            for (var i = 0; i < myDataSet.Tables[0].Rows.Count; i++)
            {
                jsonString.Append("{");
                for (var j = 0; j < myDataSet.Tables[0].Columns.Count; j++)
                {
                    // A comma follows every column except the last, so the final pair in each
                    // object has no trailing comma.
                    if (j < myDataSet.Tables[0].Columns.Count - 1)
                    {
                        jsonString.Append("\"" + myDataSet.Tables[0].Columns[j].ColumnName.ToString() + "\":" + "\"" + HttpUtility.JavaScriptStringEncode(myDataSet.Tables[0].Rows[i][j].ToString()) + "\",");
                    }
                    else if (j == myDataSet.Tables[0].Columns.Count - 1)
                    {
                        jsonString.Append("\"" + myDataSet.Tables[0].Columns[j].ColumnName.ToString() + "\":" + "\"" + HttpUtility.JavaScriptStringEncode(myDataSet.Tables[0].Rows[i][j].ToString()) + "\"");
                    }
                }

                // Same rule for objects: each is followed by a comma except the last. An empty
                // table gives "[]".
                if (i == myDataSet.Tables[0].Rows.Count - 1)
                {
                     jsonString.Append("}");
                }
                else
                {
                     jsonString.Append("},");
                }
            }
            jsonString.Append("]");
            return jsonString.ToString();
        }

        /// <summary>
        /// Creates a table.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="colNames">The column names.</param>
        /// <returns>Returns Data Table </returns>
        public static DataTable CreateTable<T>(params string[] colNames)
        {
            var entityType = typeof(T);
            // The table is named after the type's short name.
            var table = new DataTable(entityType.Name);
            var properties = TypeDescriptor.GetProperties(entityType);

            foreach (PropertyDescriptor prop in properties)
            {
                if (colNames != null && colNames.Length > 0)
                {
                    if (colNames.Contains(prop.Name))
                    {
                        // Nullable property types are added as their underlying type, since
                        // Columns.Add rejects Nullable<T>.
                        table.Columns.Add(prop.Name, Nullable.GetUnderlyingType(prop.PropertyType) ?? prop.PropertyType);
                    }
                }
                else
                {
                    table.Columns.Add(prop.Name, Nullable.GetUnderlyingType(prop.PropertyType) ?? prop.PropertyType);
                }
                
            }

            return table;
        }

        /// <summary>
        /// Deep Clone to copy one instance to another
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="obj">obj</param>
        /// <returns>Instance of Value</returns>
        public static T DeepClone<T>(T obj)
        {
            using (var ms = new MemoryStream())
            {
                // BinaryFormatter requires every object in the graph to be marked [Serializable],
                // or Serialize throws.
                var formatter = new BinaryFormatter();
                formatter.Serialize(ms, obj);
                // Rewind so Deserialize reads from the start of what was just written.
                ms.Position = 0;

                return (T)formatter.Deserialize(ms);
            }
        }

        /// <summary>
        /// Validates the image URL.
        /// </summary>
        /// <param name="url">The URL.</param>
        /// <returns>boolean value</returns>
        public static bool IsValidImageURL(string url)
        {
            try
            {
                // Makes a live HTTP request to the URL and blocks until a response arrives or the
                // request times out.
                var myRequest = WebRequest.Create(url) as HttpWebRequest;
                var myResponse = myRequest.GetResponse() as HttpWebResponse;
                myResponse.Close();

                // The status code is still readable after Close. Non-2xx responses usually throw
                // WebException before this line, landing in the catch.
                return myResponse.StatusCode == HttpStatusCode.OK;
            }
            catch (Exception)
            {
                // Any failure, including a null or malformed URL or a non-HTTP scheme making the
                // cast null, is reported as false.
                return false;
            }
        }

        /// <summary>
        /// Gets the image URL.
        /// </summary>
        /// <param name="imageId">The image id.</param>
        /// <param name="recordType">Type of the record.</param>
        /// <returns>Image Url </returns>
        public static string GetImageUrl(long imageId, string recordType)
        {
            string strImageUrl = string.Empty;
            // The config value is joined directly to the file name, so it needs a trailing slash,
            // as the fallback has.
            var imagePath = GetAppConfigValue<string>("ProfileImagePath", "/Content/images/");
            // Image id 0 means no uploaded image. The configured path is replaced with a relative
            // folder of default pictures.
            if (imageId == 0)
            {
                imagePath = "../Content/images/";
                // "T" and "I" pick the committee and individual defaults. Any other record type
                // gets the company picture. A null recordType throws.
                if (recordType.ToUpper().Equals("T"))
                    strImageUrl = imagePath + "default_committee.svg";
                else if (recordType.ToUpper().Equals("I"))
                    strImageUrl = imagePath + "default_individual.svg";
                else
                    strImageUrl = imagePath + "default_company.svg";
            }
            else
                strImageUrl = imagePath + imageId + ".profile.png";

            return strImageUrl;
        }

        /// <summary>
        /// Gets the product image URL.
        /// </summary>
        /// <param name="subSystem">The product sub system.</param>
        /// <param name="IsChildcareProduct">Whether the product is a childcare product.</param>
        /// <returns>Image Url </returns>
        public static string GetProductImageUrl(string subSystem, bool IsChildcareProduct = false)
        {
            string strImageUrl = string.Empty;
            var imagePath = "../Content/images/";

            // Null, empty or whitespace subsystems fall back to gen.svg.
            if (subSystem?.Trim().Length > 0)
                if (string.Equals(subSystem, "MTG", StringComparison.InvariantCultureIgnoreCase) & IsChildcareProduct)
                {
                    strImageUrl = imagePath + "childcare" + ".svg";
                }
                else
                {
                    // The untrimmed subsystem is used, so surrounding spaces end up in the file
                    // name.
                    strImageUrl = imagePath + subSystem.ToLower() + ".svg";
                }
            else
                strImageUrl = imagePath + "gen" + ".svg";

            return strImageUrl;
        }

        /// <summary>
        /// window title 
        /// </summary>
        public static MvcHtmlString WindowTitleText(string title)
        {
            // JavaScriptStringEncode escapes quotes and angle brackets, so the title cannot close
            // the string literal or the script tag.
            return new MvcHtmlString("<script>" + @"app.utils.setWindowTitleText('" + HttpUtility.JavaScriptStringEncode(title) + "')" + "</script>");
        }

        /// <summary>
        /// load css path 
        /// </summary>
        /// <param name="cssPath"></param>
        /// <returns></returns>
        public static MvcHtmlString LoadCss(string cssPath)
        {
            // The sheet is emitted if it exists under any content layer. Each layer's DebugPath
            // replaces "/Content/" to find the physical file.
            bool exists = EnvironmentConfig.Instance.ContentLayers.Any(layer =>
                File.Exists(HostingEnvironment.MapPath("~" + cssPath.Replace("/Content/", string.Format("/{0}/", layer.DebugPath)))));
            if (exists)
            {
                return new MvcHtmlString(string.Format("<link rel=\"stylesheet\" href=\"..{0}\" />", cssPath));
            }
            // Returns null rather than an empty string when no layer has the file, so Razor
            // renders nothing.
            return null;
        }

        /// <summary>
        /// load style sheet
        /// </summary>
        /// <returns></returns>
        public static MvcHtmlString LoadStyleFiles(params string[] files)
        {
            // Each name becomes ../Content/app/{name}.css, one link per line. The names are
            // inserted without encoding.
            return new MvcHtmlString(string.Join("\n", files.Select(file => string.Format("<link rel=\"stylesheet\" href=\"../Content/app/{0}.css\" />", file))));
        }

        /// <summary>
        /// html decode
        /// </summary>
        /// <param name="encoded"></param>
        /// <returns></returns>
        public static string HtmlDecode(string encoded)
        {
            return HttpUtility.HtmlDecode(encoded);
        }

        /// <summary>
        /// base uri for web application
        /// </summary>
        /// <returns></returns>
        public static string GetBaseUri()
        {
            var uriBuilder = new UriBuilder(HttpContext.Current.Request.Url.AbsoluteUri)
            {
                Path = VirtualPathUtility.ToAbsolute("~/"),
                Query = null
            };
            return uriBuilder.Uri.ToString();
        }


        /// <summary>
        /// for MVC >= 3
        /// require js main file
        /// </summary>
        /// <param name="jsPath"></param>
        /// <param name="extendable"></param>
        /// <returns></returns>
        public static MvcHtmlString Require(object model, string jsPath, bool extendable)
        {
            // jsPath and model.ToString() are concatenated into script unencoded. model must
            // already render as a valid JavaScript expression.
            var result = "<script> require(['" + jsPath + "'], function (mod) { app.ViewManager.loadView(mod, " + model;

            if (extendable) // auto extendable
            {
                var exts = new List<string>();
                foreach (var layer in EnvironmentConfig.Instance.ScriptLayers)
                {
                    // Whether debug or release folders are scanned follows the JS config's
                    // DebugMode, not the compilation setting in IsDebugMode.
                    var dir = EnvironmentConfig.Instance.JSConfig.DebugMode ? layer.DebugPath : layer.ReleasePath;
                    // Matches jsPath followed by any suffix and ".js". For example, "views/member"
                    // finds member.js, memberExt.js and similar files.
                    var path = Path.Combine(HttpContext.Current.Server.MapPath(string.Format("~/{0}/app/", dir)), jsPath + "*.js");
                    
                    var exDir = new DirectoryInfo(Path.GetDirectoryName(path));
                    
                    // Layers without the folder are skipped rather than failing.
                    if (!exDir.Exists)
                    {
                        continue;
                    }
                    var match = exDir.GetFiles(Path.GetFileName(path));

                    string staticPath = jsPath.Remove(jsPath.LastIndexOf('/') + 1);
                    // The main module's own file name. It is excluded below so only extension
                    // files are passed as extras.
                    string match1 = jsPath.Remove(0, jsPath.LastIndexOf('/') + 1) + ".js";

                    foreach (FileInfo item in match)
                    {
                        string name = item.Name;
                        if (name != match1)
                        {
                            // Turns a file name back into a module id in the same folder as
                            // jsPath, without ".js".
                            exts.Add(staticPath + name.Remove(name.LastIndexOf(".js")));
                        }
                    }
                }
                if (exts.Count > 0)  // has extend files
                {
                    // Distinct removes duplicates when the same extension exists in more than one
                    // layer.
                    result += ", ['" + string.Join("', '", exts.Distinct()) + "']";
                }

            }
            result += ")}); </script>";
            return new MvcHtmlString(result);
        }

        /// <summary>
        /// for MVC >= 3
        /// require js main file
        /// </summary>
        /// <param name="jsPath"></param>
        /// <param name="extensions"></param>
        /// <returns></returns>
        public static MvcHtmlString Require(object model, string jsPath, params string[] extensions)
        {
            // Same output as the overload above, but the caller lists the extension modules
            // directly and no file scan is done.
            var result = "<script> require(['" + jsPath + "'], function (mod) { app.ViewManager.loadView(mod, " + model;
            if (extensions != null && extensions.Length > 0)
            {
                result += ", ['" + string.Join("', '", extensions) + "']";
            }
            result += ")}); </script>";
            return new MvcHtmlString(result);
        }
        #endregion All Applications Commons Methods

        #region Invoice specific Commnon Methods 

        /// <summary>
        /// Gets the Cash Operator's  current Open Batch Id
        /// </summary>
        public static string CurrentBatchId
        {
            get
            {
                // Like CurrentBranchId, this throws when there is no current HTTP context.
                return HttpContext.Current.User.Identity.GetCurrentOpenBatchId();
            }
        }

        /// <summary>
        /// Gets whether auto create batch is true or false
        /// </summary>
        public static bool AutoCreateBatchFlag
        {
            get
            {
                return HttpContext.Current.User.Identity.GetAutoCreateBatchFlag();
            }
        }

        #endregion Invoice specific Commnon Methods
    }
}
