/*
 * Reads and records a user's favorite items. Reads go through the GetFavoriteItems table-valued
 * function wrapper and return its rows, or null after logging if it throws. Writes build a call to
 * usp_InsertUpdateFavoriteItem for the context's user and a product id, then run it through
 * Global.App.Execute, either inline or on a thread-pool task. Both paths share one static logger,
 * and query failures are logged rather than thrown.
 */
using Milerel.API.Core;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.Logging;
using System;
using System.Collections.Generic;
using System.Data;
using System.Threading.Tasks;
using TIMSS.SqlObjects;

namespace Milerel.BusinessHelper
{
    public sealed class FavoriteItemsHelper
    {
        private static Logger _Logger = LogManager.GetLogger("Milerel.SQL");

        public static List<GetFavoriteItemsOutput> GetFavoriteItemsForUser(BusinessContext BizContext, string userID, string orgID, string orgUnitID, string batch)
        {
            // Stays null if the query throws, so callers must handle a null list as well as an
            // empty one.
            List<GetFavoriteItemsOutput> favoriteOutputs = null;

            try
            {
                favoriteOutputs = GetFavoriteItems.GetData(BizContext, userID, orgID, orgUnitID, batch);
            }
            catch(Exception ex)
            { 
                // Null org, unit and batch values print as empty text, so the message still
                // formats when any of them is missing.
                _Logger.Error(BizContext, String.Format("ERROR: getting favorite item for user {0} org {1}|{2} and batch {3} at {4}", userID, orgID ?? "", orgUnitID ?? "", batch ?? "", Global.ServerDateTime.ToLongDateString()), ex);
            }

           

            return favoriteOutputs;
        }

        public static void SaveFavoriteItemsForUserAsync(BusinessContext BizContext, Int64 productId) 
        {
            // Starts the save on the thread pool and returns at once. The task is not kept, so the
            // caller cannot wait on it or see its outcome.
            Task.Run(() => SaveFavoriteItemsForUser(BizContext, productId));
        }

        public static void SaveFavoriteItemsForUser(BusinessContext BizContext, Int64 productId)
        {
            IStoredProcedureRequest favoriteRequest = new StoredProcedureRequest("usp_InsertUpdateFavoriteItem");
            IStoredProcedureParameterItems favoriteParams = favoriteRequest.InvocationParameters;
            // Input Params
            favoriteParams.Add(new StoredProcedureParameterItem("ip_user_id", BizContext.UserId, ParameterDirection.Input));
            // The user comes from BizContext.UserId, not from an argument, so a save always
            // applies to the context's user, unlike the read, which takes userID explicitly.
            favoriteParams.Add(new StoredProcedureParameterItem("ip_product_id", productId, ParameterDirection.Input));

            try
            {
                // Only building the query request and executing it sit inside the try; the
                // parameter setup above runs outside it.
                IQueryRequest qRequest = new QueryRequest(favoriteRequest);
                IQueryResult qResult = Global.App.Execute(BizContext, qRequest);
                // A failed result does not throw. It is logged at error level with the procedure's
                // SQL text.
                if (qResult.Success)
                {
                    _Logger.Debug(BizContext, string.Format("Sucessful execute sql: {0}", favoriteRequest.SQL));
                }
                else
                {
                    _Logger.Error(BizContext, string.Format("Sucessful execute sql: {0}", favoriteRequest.SQL));
                }
            }
            catch (System.Exception ex)
            {
                _Logger.Error(BizContext, "ERROR: trying to execute " + favoriteRequest.SQL, ex);
            }
        }
    }
}
