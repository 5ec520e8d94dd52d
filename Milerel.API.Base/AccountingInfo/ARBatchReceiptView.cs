/*
 * Adds formatted-string versions of a batch receipt row's amounts, building each currency format
 * from the cached symbol and precision. ActualAmount is shown in the row's own currency and
 * BaseAmount in the base currency of the row's organization.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Runtime.Serialization;
using TIMSS.Global;
using TIMSS.Common;
using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated;
using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;

namespace Milerel.API.Base.AccountingInfo
{
    [Serializable()]
    public class ARBatchReceiptView : Milerel.API.Generated.AccountingInfo.ARBatchReceiptView
    {
        #region Constructors
        public ARBatchReceiptView()
            : base()
        {
        }

        public ARBatchReceiptView(BusinessObjectCollection Container)
            : base(Container)
        {
        }

        public ARBatchReceiptView(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        {
        }

        public ARBatchReceiptView(Schema Schema)
            : base(Schema)
        {
        }

        public ARBatchReceiptView(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        #endregion

        public override string ActualAmountString
        {
            get
            {
                // Symbol and precision come from the cached entry for this row's CurrencyCode, and
                // the resulting format is spliced into a composite format item applied to
                // ActualAmount.
                string currencyFormat = TIMSS.Common.Functions.CurrencyFormat(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCurrency.GetCachedData(BusinessContext, this.CurrencyCode).CurrencySymbol, Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCurrency.GetCachedData(BusinessContext, this.CurrencyCode).CurrencyPrecision);
                return string.Format("{0:" + currencyFormat + "}", this.ActualAmount);
            }
        }

        public override string BaseAmountString
        {
            get
            {
                // Here the organization's base currency, not the row's currency, supplies symbol
                // and precision, so BaseAmount is shown in base-currency terms even when the
                // receipt was taken in another currency.
                string baseCurrencyCode = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData(BusinessContext, this.OrganizationId).CurrencyCode;
                string currencyFormat = TIMSS.Common.Functions.CurrencyFormat(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCurrency.GetCachedData(BusinessContext, baseCurrencyCode).CurrencySymbol, Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCurrency.GetCachedData(BusinessContext, baseCurrencyCode).CurrencyPrecision);
                return string.Format("{0:" + currencyFormat + "}", this.BaseAmount);
            }

        }

    }
}  
