/*
 * Runs an online report for a user and returns its outcome as an OnlineReportResult instead of
 * throwing. RunReport first checks the VIEW permission on the report, then asks
 * BusinessObjectsInterface for a report URL and appends export parameters to it. It then records
 * the run through a stored procedure that saves favorite and recently-run data. The request's
 * parameters are sent to that procedure as a string of FAVORITEDATA elements built by
 * BuildFavoriteAndRecentlyRunXMLString. Each failure step sets Status false, a ValidationKey, a
 * message and an empty ReportURL.
 */
using System;
using System.Data;
using System.Linq;
using System.Text;

using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.ThirdPartyInterfaces;
using TIMSS.SqlObjects;
using TIMSS.Common;
using System.Resources;
using Milerel.UserManagement;
using Milerel.API.Base.ReportingInfo;
using System.Collections.Specialized;
using Milerel.DataAccess;

namespace Milerel.API.Base.ReportingInfo
{
    [Serializable()]
    public class ReportingCommon
    {
        #region Helper Region

        /// <summary>
        /// Resolves the helper through Global.GetHelperSingleton, keyed by the ReportingInfo
        /// namespace and the name ReportingCommon. Because the report methods are virtual, callers
        /// going through this property get whatever instance that lookup returns.
        /// </summary>
        public static ReportingCommon HelperObject
        {
            get
            {
                return Global.GetHelperSingleton<ReportingCommon>(NamespaceEnum.ReportingInfo, "ReportingCommon");
            }
        }
        #endregion
       

        /// <summary>
        /// Steps run in a fixed order: permission check, URL generation, then saving the
        /// favorite/recent run. The saving step comes last so that a run is recorded only after a
        /// URL has been produced without an error message.
        /// </summary>
        public virtual OnlineReportResult RunReport(BusinessContext Context, 
            string ReportId, 
            string ReportHelpText, 
            string ReportTitle, 
            bool Favorite_Flag, 
            int OnlineMasterReportId, 
            NameValueCollection nvReportParameters)
        {
            #region "DECLARE VARIABLE"

            string sURL = string.Empty;
            string sErrorMessage = string.Empty;


            OnlineReportResult Result = new OnlineReportResult();
            // Checks VIEW, not RUN, on the ONLINEREPORT application for this report id; without
            // it, nothing is generated or saved.
            bool bHasPermission = AuthorizationService.HasApplicationPermission(Context, "ONLINEREPORT", ReportId, "VIEW");
            #endregion

            if (!bHasPermission)
            {
                Result.ValidationKey="Permission";
                Result.ValidationMessage = string.Format("You do not have permission to submit {0}", ReportId);
                Result.Status= false;
                Result.ReportURL = string.Empty;
                return Result;
            }

            try
            {
                // Failure is signalled through sErrorMessage, which is passed by ref; any
                // non-empty text there sends control to the error branch even if a URL came back.
                sURL = BusinessObjectsInterface.OnlineReportGenerateURL(Context, ReportId, nvReportParameters, ref sErrorMessage);
                                
                if (string.IsNullOrEmpty(sErrorMessage))
                {
                    // Adds fixed export command parameters to the generated URL before it is
                    // returned to the caller.
                    sURL = sURL + "&" + "cmd=EXPORT" + "&" + "EXPORT_FMT=U2FPDF:0" + "&" + "sOutputFormat=P";
                   
                    Result.ValidationMessage = string.Empty;
                    Result.Status = true;
                    Result.ReportURL =  sURL;

                    //saving the favorite and recently run details to database
                    if (!ExecuteOnlineReportFavoriteRecentlyRunStoredProcedure(Context, ReportId, ReportHelpText, ReportTitle, nvReportParameters, Favorite_Flag, Context.UserId, OnlineMasterReportId))
                    {
                        // The URL was built, but the result is turned into a failure with an empty
                        // URL when the save step reports false.
                        Result.ValidationKey = "SP_Exception";
                        Result.ValidationMessage = "There are error(s) while inserting data for the Favorite/Recently Run parameters into the tables.";
                        Result.Status = false;
                        Result.ReportURL = string.Empty;
                        return Result;
                    }

                }
                else
                {
                    Result.ValidationKey = "Report_URL_Generation_Error";
                    Result.ValidationMessage = string.Format("Error Running Report. {0}", sErrorMessage);
                    Result.Status= false;
                    Result.ReportURL = string.Empty;
                }

                return Result;


            }
            catch (Exception ex)
            {
                // Catches exceptions from URL generation and from the save step alike, and turns
                // them into a failed result carrying the exception message.
                Result.ValidationKey = "Report_Generation_Error";
                Result.ValidationMessage = string.Format("Operational Report execution failed. {0}",ex.Message);
                Result.Status = false;
                Result.ReportURL = string.Empty;
                return Result;
            }
        }

        /// <summary>
        /// This method executes strored procedure to save the favorite and recently run resport details to database.
        /// </summary>
        /// <param name="businessContext"></param>
        /// <returns></returns>
        public virtual bool ExecuteOnlineReportFavoriteRecentlyRunStoredProcedure(BusinessContext businessContext, string ReportId, string ReportHelpText, string ReportTitle, NameValueCollection nvReportParameters, bool Favorite_Flag, string UserId, int OnlineMasterReportId)
        {
            //convert the report parameters to a string format.
            string reportParameters = string.Empty;
            // A null collection sends an empty string to the procedure, while an empty collection
            // yields null from the builder.
            if (nvReportParameters != null) reportParameters = BuildFavoriteAndRecentlyRunXMLString(nvReportParameters);

            // Sends seven input parameters by name; Favorite_Flag and ONLINE_REPORT_MASTER_ID are
            // passed as bool and int values rather than text.
            IStoredProcedureRequest rStoredProcedure = new StoredProcedureRequest("ONLINE_REPORT_FAVORITES_RECENTLY_RUN_SP");
            IStoredProcedureParameterItems rInvocationParameters = rStoredProcedure.InvocationParameters;

            rInvocationParameters.Add(new StoredProcedureParameterItem("Report_ID", ReportId, ParameterDirection.Input));
            rInvocationParameters.Add(new StoredProcedureParameterItem("Report_Title", ReportTitle, ParameterDirection.Input));
            rInvocationParameters.Add(new StoredProcedureParameterItem("Report_HelpText", ReportHelpText, ParameterDirection.Input));
            rInvocationParameters.Add(new StoredProcedureParameterItem("ReportParam", reportParameters, ParameterDirection.Input));
            rInvocationParameters.Add(new StoredProcedureParameterItem("Favorite_Flag", Favorite_Flag, ParameterDirection.Input));
            rInvocationParameters.Add(new StoredProcedureParameterItem("UserID", UserId, ParameterDirection.Input));
            rInvocationParameters.Add(new StoredProcedureParameterItem("ONLINE_REPORT_MASTER_ID", OnlineMasterReportId, ParameterDirection.Input));

            IQueryRequest queryRequest = new QueryRequest(rStoredProcedure, null);

            // The method's result depends only on queryResult.Success: it returns false when that
            // is false and true otherwise.
            IQueryResult queryResult = Global.App.Execute(businessContext, queryRequest);

            if (!queryResult.Success)
            {
                if (!queryResult.Success)
                {
                    return false;
                }
                return false;
            }


            return true;
            
        }

        /// <summary>
        /// Method to convert the input report parameters to a xml string format as expected by the report for parsing.
        /// </summary>
        /// <returns></returns>
        protected string BuildFavoriteAndRecentlyRunXMLString(NameValueCollection nvReportParameters)
        {
            // Stays null until the first key is seen, which is how an empty collection is told
            // apart from one with entries.
            StringBuilder sbParamString = null;

            foreach (string key in nvReportParameters.AllKeys)
            {
                if (sbParamString == null)
                {
                    sbParamString = new StringBuilder();
                }
                // Each key becomes one self-closing element, and only its first value is used. For
                // example, Region=East and Region=West produce <FAVORITEDATA
                // PARAMETER_NAME="Region" PARAMETER_VALUE="East" />.
                sbParamString.AppendFormat("<{0} ", "FAVORITEDATA");
                // Keys and values are XML escaped before being written as attribute values.
                sbParamString.AppendFormat("PARAMETER_NAME={1}{0}{1}", System.Security.SecurityElement.Escape(key), "\"");
                sbParamString.Append(" ");
                sbParamString.AppendFormat("PARAMETER_VALUE={1}{0}{1}", System.Security.SecurityElement.Escape(nvReportParameters.GetValues(key)[0]), "\"");
                sbParamString.Append(" />");
            }

            // Returns null when there were no keys; otherwise it returns all elements joined with
            // no separator between them.
            return sbParamString == null ? null : sbParamString.ToString();
        }
    }

    /// <summary>
    /// Carries the outcome of RunReport. Status is true only when the URL was generated and the run
    /// was saved; in every failure path ReportURL is an empty string and ValidationKey names the
    /// failed step.
    /// </summary>
    [Serializable()]
    public class OnlineReportResult
    {
        public bool Status
        {
            get;
            set;
        }
        public string ValidationKey
        {
            get;
            set;
        }
        public string ValidationMessage
        {
            get;
            set;
        }
        public string ReportURL
        {
            get;
            set;
        }

    }
}
