using System;
using System.Linq;
using Milerel.API.Core;
using Milerel.Logging;

namespace Milerel.API.Base.Lookups
{
    /// <summary>
    /// Lookup Service override
    /// </summary>
    public class LookupService : Milerel.API.Core.LookupService
    {
        /// <summary>
        /// The shared object
        /// </summary>
        private object _sharedObject = new object();
        /// <summary>
        /// The logger
        /// </summary>
        private static Logger _logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Gets the code list.
        /// </summary>
        /// <param name="businessContext">The business context.</param>
        /// <param name="lookupType">Type of the lookup.</param>
        /// <param name="dataSource">The data source.</param>
        /// <param name="dependencyProperties">Dependency Properties(parameter values) to be used for dynamic queries </param>
        /// <returns></returns>
        public override ICodeItemList GetCodeList(BusinessContext businessContext, LookupEnums.LookupType lookupType, string dataSource, System.Collections.Generic.Dictionary<string, object> dependencyProperties)
        {
            ICodeItemList codeItems = null;

            switch ((int)lookupType)
            {

                case (int)LookupEnums.LookupType.API:
                    _logger.Debug(businessContext, String.Format("Entering GetCodeList for API Property {0}", dataSource));
                    string objectType = dataSource.Substring(0, dataSource.LastIndexOf(".", StringComparison.Ordinal));// To get the Page Type
                    string lookupTypeName = dataSource.Substring(objectType.Length + 1);// To get the property name
                    Type t = Global.GetAPIType(objectType);
                    BusinessObjectCollection pageCol = Global.GetCollection(businessContext, t, t.FullName, null); // Collection object needed to get property information
                    CodePropertyInfo codePropInfo = (CodePropertyInfo)pageCol.Schema.CodeProperties[pageCol.Schema.CodeProperties.get_ItemIndex(lookupTypeName)];

                    if (codePropInfo != null)
                    {
                        codeItems = GetCodeListByCodeInfo(businessContext, codePropInfo, dependencyProperties);
                    }

                    _logger.Debug(businessContext, String.Format("Exiting GetCodeList for API Property {0}", dataSource));

                    break;

                case (int)LookupEnums.LookupType.Query:
                    _logger.Debug(businessContext, "Executing GetCodeList based on database Query");
                    codeItems = GetQueryList(BuildQueryConfig(businessContext, dataSource, dependencyProperties));
                    _logger.Debug(businessContext, "Exiting GetCodeList based on database Query");
                    break;

                case (int)LookupEnums.LookupType.LookupName:
                    _logger.Debug(businessContext, String.Format("Executing GetCodeList based on Lookup Name: {0}", dataSource));
                    codeItems = GetCodeListByLookupName(businessContext, dataSource, dependencyProperties);
                    _logger.Debug(businessContext, String.Format("Exiting GetCodeList based on Lookup Name: {0}", dataSource));
                    break;
            }

            return codeItems;
        }

        public override ICodeItemList GetCodeList(BusinessContext businessContext, CodePropertyInfo codePropertyInfo, System.Collections.Generic.Dictionary<string, object> dependencyProperties)
        {
            _logger.Debug(businessContext, String.Format("Executing GetCodeList based on API code property {0} and lookup : {1}", codePropertyInfo.Name, codePropertyInfo.LookupName));
            return GetCodeListByCodeInfo(businessContext, codePropertyInfo, dependencyProperties);
        }

        public override ICodeItemList GetQueryList(ILookupQueryConfig lookupConfig)
        {
            _logger.Debug(lookupConfig.BusinessContext, "Entering GetQueryList");
            ICodeItemList codeItems = null;
            if (!Global.CacheManager.Provider.Exists(lookupConfig.HashKey))
            {
                lock (_sharedObject)
                {
                    if (!Global.CacheManager.Provider.Exists(lookupConfig.HashKey))
                    {
                        ICodeItemList newCodeItems = GetQueryCodeListFromDatabase(lookupConfig);
                        if (newCodeItems != null)
                        {
                            Global.CacheManager.Provider.AddItem(lookupConfig.HashKey, newCodeItems);
                        }
                    }
                }
            }
            codeItems = Global.CacheManager.Provider.GetItem<ICodeItemList>(lookupConfig.HashKey);

            _logger.Debug(lookupConfig.BusinessContext, "Exiting GetQueryList");
            return codeItems;
        }

        /// <summary>
        /// Gets the code items by API - LookUpTable
        /// </summary>
        /// <param name="businessContext">The business context.</param>
        /// <param name="oCodePropInfo">The code property information.</param>
        /// <param name="dependencyProperties"></param>
        /// <returns></returns>
        private ICodeItemList GetCodeListByCodeInfo(BusinessContext businessContext, CodePropertyInfo oCodePropInfo, System.Collections.Generic.Dictionary<string, object> dependencyProperties)
        {
           
            ICodeItemList codeItems = null;
            Milerel.API.Core.Lookups lookups = Global.Lookups;

            codeItems = (ICodeItemList)lookups.GetType().GetMethod(oCodePropInfo.LookupName).Invoke(lookups, new object[] { businessContext, oCodePropInfo, dependencyProperties });
         
            return codeItems;
        }

        /// <summary>
        /// Gets the code items by - Lookup Name
        /// </summary>
        /// <param name="businessContext">The business context.</param>
        /// <param name="lookupName">Name of the lookup.</param>
        /// <param name="dependencyProperties"></param>
        /// <returns></returns>
        private ICodeItemList GetCodeListByLookupName(BusinessContext businessContext, string lookupName, System.Collections.Generic.Dictionary<string, object> dependencyProperties)
        {
            ICodeItemList codeItems = null;

            Milerel.API.Core.Lookups lookups = Global.Lookups;

            codeItems = (ICodeItemList)lookups.GetType().GetMethod(lookupName).Invoke(lookups, new object[] { businessContext, null, dependencyProperties });
            return codeItems;
        }

        /// <summary>
        /// Builds an SQL query to Lookup and builds configuration for this lookup.
        /// </summary>
        /// <param name="businessContext">The business context.</param>
        /// <param name="databaseQuery">The database query.</param>
        /// <returns></returns>
        private ILookupQueryConfig BuildQueryConfig(BusinessContext businessContext, string databaseQuery, System.Collections.Generic.Dictionary<string, object> dependencyProperties)
        {
            var queryConfig = new LookupQueryConfig();
            queryConfig.DependencyProperties = dependencyProperties != null
                    ? new System.Collections.Generic.Dictionary<string, object>(dependencyProperties, System.StringComparer.CurrentCultureIgnoreCase)
                    : null;
            queryConfig.BusinessContext = businessContext;
            //Need to build a Hashkey
            var hashKeyBuilder = new System.Text.StringBuilder();
            queryConfig.QueryParams = new TIMSS.SqlObjects.ParameterItems();

            string originalHashKey = databaseQuery;
            originalHashKey = queryConfig.DependencyProperties == null ? originalHashKey : queryConfig.DependencyProperties.Keys.Aggregate(originalHashKey, (current, keyName) => current.Replace(string.Format("#{0}#", keyName), queryConfig.DependencyProperties[keyName].ToString().Replace("'", "''")));
            hashKeyBuilder.AppendFormat("{0}.{1}.{2}.{3}.{4}", "QUERYLOOKUP", businessContext.OrgId, businessContext.OrgUnitId, businessContext.UserId, originalHashKey);

            queryConfig.HashKey = hashKeyBuilder.ToString();
            queryConfig.Query = originalHashKey;
            return queryConfig;
        }

        /// <summary>
        /// Helper method to get code list from the database
        /// </summary>
        /// <param name="lookupConfig">The lookup configuration.</param>
        /// <returns></returns>
        private ICodeItemList GetQueryCodeListFromDatabase(ILookupQueryConfig lookupConfig)
        {
            Milerel.DataAccess.SimpleRequest selectRequest = null;
            System.Data.DataSet dataSet = null;
            ICodeItemList codeItems = null;

            selectRequest = new Milerel.DataAccess.SimpleRequest("CODE_REQUEST", lookupConfig.Query);
            dataSet = ReturnDataTableQuery(lookupConfig.BusinessContext, selectRequest);

            var strDefaultCode = string.Empty;
            if (dataSet != null && dataSet.Tables.Count > 0)
            {
                codeItems = new CodeItemList { CodeList = new System.Collections.Generic.List<ICodeItemEntry>() };
                foreach (System.Data.DataRow dr in dataSet.Tables[0].Rows)
                {
                    codeItems.CodeList.Add(new CodeItemEntry { Code = dr[0] != DBNull.Value ? (string)dr[0] : string.Empty, Description = dr[1] != DBNull.Value ? (string)dr[1] : string.Empty, HasPermission = true });
                    if (string.IsNullOrWhiteSpace(strDefaultCode) && dr.ItemArray.Count() > 2 && dr[2] != DBNull.Value)
                    {
                        strDefaultCode = (string)dr[2];
                    }
                }
            }

            // Set the default code
            if (!string.IsNullOrEmpty(strDefaultCode) && codeItems != null && codeItems.CodeList.Any(c=> string.Equals(c.Code, strDefaultCode, StringComparison.InvariantCultureIgnoreCase)))
            {
                codeItems.DefaultCode = strDefaultCode;
            }
            

            return codeItems;
        }

        /// <summary>
        /// Helper method to Return the dataset for a given query
        /// </summary>
        /// <param name="businessContext">The business context.</param>
        /// <param name="pSelectRequest">The p select request.</param>
        /// <returns></returns>
        private System.Data.DataSet ReturnDataTableQuery(BusinessContext businessContext, Milerel.DataAccess.SimpleRequest pSelectRequest)
        {
            Milerel.DataAccess.RequestSet requestSet = null;

            try
            {
                requestSet = new Milerel.DataAccess.RequestSet();
                var resultSet = Global.App.GetData(businessContext, pSelectRequest);
                return resultSet.Unpack();
            }
            finally
            {
                if (requestSet != null)
                {
                    requestSet.Clear();
                }
            }
        }
    }

    /// <summary>
    /// Lookup Manager Class
    /// </summary>
    public class LookupManager
    {
        /// <summary>
        /// Gets the code list.
        /// </summary>
        /// <param name="businessContext">The business context.</param>
        /// <param name="lookupType">Type of the lookup.</param>
        /// <param name="dataSource">The data source.</param>
        /// <returns></returns>
        public static ICodeItemList GetCodeList(BusinessContext businessContext, LookupEnums.LookupType lookupType, string dataSource)
        {
            return Global.LookupService.GetCodeList(businessContext, lookupType, dataSource, null);
        }

        /// <summary>
        /// Gets the code list.
        /// </summary>
        /// <param name="businessContext">The business context.</param>
        /// <param name="lookupType">Type of the lookup.</param>
        /// <param name="dataSource">The data source.</param>
        /// <param name="dependencyProperties">The dependencyProperties to be used for filtering code items</param>
        /// <returns></returns>
        public static ICodeItemList GetCodeList(BusinessContext businessContext, LookupEnums.LookupType lookupType, string dataSource, System.Collections.Generic.Dictionary<string, object> dependencyProperties)
        {
            return Global.LookupService.GetCodeList(businessContext, lookupType, dataSource, dependencyProperties);
        }
    }

}
