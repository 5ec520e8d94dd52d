/*
 * Reads and records a user's recently viewed items per screen. Reads call the GetRecentItemHistory
 * table-valued wrapper with the given user, org, org unit and screen and pass its result straight
 * back; unlike the favorites lookup, any exception reaches the caller. Writes send the screen
 * name, description and unique key to usp_InsertUpdateRecentItemHistory, taking user, org and org
 * unit from the BusinessContext, and can run inline or on a thread-pool task. A static constructor
 * sets the one logger that every method uses for debug tracing and errors.
 */
using Milerel.API.Core;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.Logging;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using TIMSS.SqlObjects;
using System.Data;

namespace Milerel.BusinessHelper
{
    public sealed class RecentItemHistory
    {
        /// <summary>
        /// Assigned once in the static constructor, before any method can use it.
        /// </summary>
        private static Logger _logger;


        static RecentItemHistory()
        {
            _logger = LogManager.GetCurrentClassLogger();
        }

        public static List<GetRecentItemHistoryOutput> GetRecentItemsForUser(BusinessContext BizContext, string userID, string orgID, string orgUnitID, string screenName)
        {
            // Null arguments format as empty text in this trace.
            _logger.Debug(BizContext, String.Format("Executing GetRecentItemsForUser : params userID : {0}, orgID: {1}, orgUnitID: {2} and screenName: {3}",
                userID, orgID, orgUnitID, screenName));
            List<GetRecentItemHistoryOutput> listRecentItems = null;

            // There is no try/catch here, so errors from the function call propagate, and whatever
            // it returns goes back unchanged.
            listRecentItems = GetRecentItemHistory.GetData(BizContext, userID, orgID, orgUnitID, screenName);
            
            return listRecentItems;
        }

        public static void SaveRecentItemsForUserAsync(BusinessContext BizContext, String screenName, String desc, String uniqueKey) 
        {
            _logger.Debug(BizContext, String.Format("Executing SaveRecentItemsForUserAsync : param screenName: {0}", screenName));
            // The task is discarded, so this method returns before the insert or update runs and
            // the caller never learns its outcome. BizContext is captured and read later on
            // another thread.
            Task.Run(() => SaveRecentItemsForUser(BizContext, screenName, desc, uniqueKey));
        }

        public static void SaveRecentItemsForUser(BusinessContext BizContext, String screenName, String desc, String uniqueKey)
        {
            _logger.Debug(BizContext, String.Format("Executing SaveRecentItemsForUser : param screenName: {0}", screenName));
            IStoredProcedureRequest spRequest = null;
            IQueryRequest qRequest = null;
            IQueryResult qResult = null;

            spRequest = new StoredProcedureRequest("usp_InsertUpdateRecentItemHistory");
            IStoredProcedureParameterItems spParams = spRequest.InvocationParameters;
            // Input Params
            spParams.Add(new StoredProcedureParameterItem("ip_user_id", BizContext.UserId, ParameterDirection.Input));
            // Org and org unit come from the context rather than from arguments, so a save uses
            // the context's scope even though the read takes these as parameters.
            spParams.Add(new StoredProcedureParameterItem("ip_org_id", BizContext.OrgId, ParameterDirection.Input));
            spParams.Add(new StoredProcedureParameterItem("ip_org_unit_id", BizContext.OrgUnitId, ParameterDirection.Input));
            spParams.Add(new StoredProcedureParameterItem("ip_screen_name", screenName, ParameterDirection.Input));
            spParams.Add(new StoredProcedureParameterItem("ip_desc", desc, ParameterDirection.Input));
            spParams.Add(new StoredProcedureParameterItem("ip_unique_key", uniqueKey, ParameterDirection.Input));

            try
            {
                qRequest = new QueryRequest(spRequest);
                qResult = Global.App.Execute(BizContext, qRequest);
                // A failed result is only logged at error level; no exception or status goes back
                // to the caller.
                if (qResult.Success)
                {
                    _logger.Debug(BizContext, String.Format("Sucessful execute sql: {0}", spRequest.SQL));
                }
                else
                {
                    _logger.Error(BizContext, String.Format("Sucessful execute sql: {0}", spRequest.SQL));
                }
            }
            catch (Exception ex)
            {
                // Exceptions from building the query request or executing it are logged with the
                // procedure's SQL and then swallowed.
                _logger.Error(BizContext, String.Format("ERROR: trying to execute {0}", spRequest.SQL), ex);
            }

        }

    }
}
