using System.Data;
using System;
using System.Globalization;
using System.Linq;
using Milerel.API.Base.CustomerInfo;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated;
using TIMSS.Enumerations;
using TIMSS.Common;
using TIMSS.Interfaces;
using TIMSS.SqlObjects;
using TIMSS.Server.BusinessMessages;
using Milerel.DataAccess;
using System.Text;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Community.OrderInfo;

namespace Milerel.API.Community.CustomerInfo
{
    public class CustomerHelper
    {

        /// <summary>
        /// Forms manage family segment command given below information:
        /// i. Master Customer Id
        /// ii. Sub Customer Id
        /// iii. Organization and Organization Unit
        /// </summary>
        /// <param name="MasterCustomerId">Master Customer Id</param>
        /// <param name="SubCustomerId">Sub Customer Id</param>
        /// <param name="OrgId">Organization Id</param>
        /// <param name="OrgUnitId">Organization Unit Id</param>
        /// <returns>
        /// Forme managed family segmented command
        /// </returns>
        public static string CommandForManageFamilySegment(string MasterCustomerId, string SubCustomerId, string OrgId, string OrgUnitId)
        {
            StringBuilder lsbSQL = new StringBuilder();
            int subCustomerIdValue;
            lsbSQL.Append("USR_USP_Y_ManageFamilySegment ");
            lsbSQL.Append("'TRIGGER',");

            // Text arguments are quoted literals with single quotes doubled; a null value gives an
            // empty literal ('').
            lsbSQL.AppendFormat("'{0}',", EscapeSqlLiteral(MasterCustomerId));
            // The sub customer id goes in unquoted as a number; anything that does not parse as an
            // integer becomes SQL NULL instead of raw text.
            lsbSQL.AppendFormat("{0},", int.TryParse(SubCustomerId, NumberStyles.Integer, CultureInfo.InvariantCulture, out subCustomerIdValue) ? subCustomerIdValue.ToString(CultureInfo.InvariantCulture) : "NULL");

            // Positional arguments in order: mode 'TRIGGER', master id, sub id, NULL, org, org
            // unit, NULL, NULL. Keep this order in line with the procedure's parameter list.
            lsbSQL.Append("NULL,");
            lsbSQL.AppendFormat("'{0}',", EscapeSqlLiteral(OrgId));
            lsbSQL.AppendFormat("'{0}'", EscapeSqlLiteral(OrgUnitId));
            lsbSQL.Append(",NULL");
            lsbSQL.Append(",NULL");

            return lsbSQL.ToString();
        }

        /// <summary>
        /// Doubles single quotes for use inside a T-SQL string literal; null passes through as
        /// null.
        /// </summary>
        private static string EscapeSqlLiteral(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Fetches the data required for calculation of Current Balance based on the below parameters.
        /// MasterCustomerId:Master customer identification of customer as it exist for customer
        /// SubCustomerId:SubCustomerId as it exists for customer
        /// Context:Object to be sent for server side call
        /// </summary>
        /// <param name="MasterCustomerId">MasterCustomerId</param>
        /// <param name="SubCustomerId">SubCustomerId</param>
        /// <param name="OrganizationId">Organization Id</param>
        /// <param name="OrganizationUnitId">Organization Unit Id</param>
        /// <param name="Context">Context</param>
        /// <returns>dataset containg order balance data</returns>
        public static DataSet FetchCurrentOrderBalances(string MasterCustomerId, int SubCustomerId, string OrganizationId, string OrganizationUnitId, Milerel.API.Core.BusinessContext Context)
        {
            IStoredProcedureRequest cmd = null;
            DataSet ResultSet = null;            

            cmd = new StoredProcedureRequest("usp_CustomerOrderBalance");
            cmd.InvocationParameters.Add(new StoredProcedureParameterItem("@ip_MasterCustomerId", MasterCustomerId, ParameterDirection.Input));
            cmd.InvocationParameters.Add(new StoredProcedureParameterItem("@ip_SubCustomerId", SubCustomerId, ParameterDirection.Input));
            cmd.InvocationParameters.Add(new StoredProcedureParameterItem("@ip_OrgId", OrganizationId, ParameterDirection.Input));
            cmd.InvocationParameters.Add(new StoredProcedureParameterItem("@ip_OrgUnitId", OrganizationUnitId, ParameterDirection.Input));
            // The two balance outputs start at 0; their values come back from the procedure call.
            cmd.InvocationParameters.Add(new StoredProcedureParameterItem("@op_OrderBalance", 0, ParameterDirection.Output));
            cmd.InvocationParameters.Add(new StoredProcedureParameterItem("@op_ActiveOrderBalance", 0, ParameterDirection.Output));
            ResultSet = CommunityOrderCommon.HelperObject.ExecuteStoredProcedure(Context, cmd);
            return ResultSet;

        }

        /// <summary>
        ///     Gets currency format.
        /// </summary>
        /// <param name="currencyCode">
        ///     Currency code.
        /// </param>
        /// <returns>
        ///     string.
        /// </returns>
        /// <remarks>
        ///     If currency code is not passed then it is fetched based on logged in user org.
        /// </remarks>
        public static string GetCurrencyFormat(string currencyCode = "")
        {
            BusinessContext context = new Milerel.API.Core.BusinessContext(Milerel.Web.Common.Utils.LoggedInUserId, Milerel.Web.Common.Utils.CurrentOrgId, Milerel.Web.Common.Utils.CurrentOrgUnitId);
            
            // A null or empty code falls back to the currency of the logged-in user's current
            // organization.
            if (string.IsNullOrEmpty(currencyCode))
                currencyCode = CachedApplicationOrganization.GetCachedData(context, Milerel.Web.Common.Utils.CurrentOrgId).CurrencyCode;
                       
            string currencySymbol = CachedApplicationCurrency.GetCachedData(context, currencyCode).CurrencySymbol;
            // Symbol and precision come from the same cached currency record, for example "$" with
            // precision 2.
            int currencyPrecision = CachedApplicationCurrency.GetCachedData(context, currencyCode).CurrencyPrecision;

            return Functions.CurrencyFormat(currencySymbol, currencyPrecision);
        }

    }

}
