// Stand-in for the TIMSS platform library: rounding of amounts to the precision of their currency.
// The precision is the currency's APP_CURRENCY.CURRENCY_PRECISION, asked of the application server
// once per currency; a currency it does not know rounds to two places.
using System;
using System.Collections.Generic;
using System.Data;
using TIMSS.Messaging;
using TIMSS.Messaging.Delivery;
using TIMSS.Server.BusinessMessages.DataAccess;
using TIMSS.SqlObjects;

namespace TIMSS.Common
{
    public static class Currency
    {
        private static readonly Dictionary<string, int> _precisions = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);

        /// <summary>The amount rounded half away from zero to the currency's number of decimals.</summary>
        public static decimal Round(decimal amount, string currencyCode)
        {
            return Math.Round(amount, Precision(currencyCode), MidpointRounding.AwayFromZero);
        }

        public static int Precision(string currencyCode)
        {
            currencyCode = (currencyCode ?? string.Empty).Trim();
            lock (_precisions)
            {
                int precision;
                if (!_precisions.TryGetValue(currencyCode, out precision))
                {
                    precision = 2;
                    if (currencyCode.Length > 0)
                    {
                        var parameters = new RequestParameters();
                        parameters.Add("code", currencyCode);
                        var response = (QueryRequestExecutionResponse)GlobalMessageDeliveryStrategyContainer.MessageProcessor.ProcessSync(
                            new QueryRequestExecutionRequest { QueryRequest = new QueryRequest(new PrecisionQuery(), parameters) });
                        DataSet data = response.QueryResult.Success ? response.QueryResult.DataSet : null;
                        if (data != null && data.Tables.Count > 0 && data.Tables[0].Rows.Count > 0 && !(data.Tables[0].Rows[0][0] is DBNull))
                            precision = Convert.ToInt32(data.Tables[0].Rows[0][0]);
                    }
                    _precisions[currencyCode] = precision;
                }
                return precision;
            }
        }

        [Serializable]
        private class PrecisionQuery : IBaseRequest
        {
            public string SQL
            {
                get { return "SELECT CURRENCY_PRECISION FROM APP_CURRENCY WHERE CURRENCY_CODE = @code"; }
            }
        }
    }
}
