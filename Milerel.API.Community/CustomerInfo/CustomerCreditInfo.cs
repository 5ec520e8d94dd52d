/*
 * Fills customer credit defaults from organization settings and exposes active order balances and
 * currency-formatted amounts. SetDefaults copies the organization's default credit terms and, for
 * individual or company customers, the organization unit's default credit limit. Each balance
 * getter calls SetActiveOrderBalance, which fetches the balance data set once per instance and
 * stores one value in a shared field. The formatted getters wrap those values and CreditLimit in a
 * format string cached by GetCurrencyFormat.
 */
using System;
using System.Data;

using TIMSS.Interfaces;
using Milerel.API.Base.CustomerInfo;
using Milerel.API.Core;
using Milerel.API.Generated.CustomerInfo;
using TIMSS.Common;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.DataAccess;

namespace Milerel.API.Community.CustomerInfo
{
    [Serializable]
    public class CustomerCreditInfo : Milerel.API.Generated.CustomerInfo.CustomerCreditInfo
    {
        //member variable to hold current string format for currency
        private string _strcurrencyFormat = string.Empty;

        //cached order balances for this record
        private DataSet _oActiveOrderBalance = null;
        /// <summary>
        /// Holds the extracted balance; stays 0 until a fetched data set has exactly two rows.
        /// </summary>
        private decimal _DRATATIXActiveOrderBalance = new decimal();

        public CustomerCreditInfo(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
        {
        }

        public CustomerCreditInfo()
        {
        }

        public CustomerCreditInfo(BusinessObjectCollection Container) : base(Container)
        {
        }

        public CustomerCreditInfo(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
        {
        }

        public CustomerCreditInfo(Schema Schema) : base(Schema)
        {
        }


        public override void SetDefaults()
        {
            base.SetDefaults();

            // These defaults apply only when this record sits under a customer; otherwise only the
            // base defaults are set.
            if (this.Container.ParentObject is Milerel.API.Generated.CustomerInfo.Customer)
            {
                string sCreditTerms = string.Empty;
                Milerel.API.Generated.CustomerInfo.Customer oCust = null;


                oCust = (Milerel.API.Generated.CustomerInfo.Customer)this.Container.ParentObject;

                //default credit limit based on organization level setting
                //default terms based on org settings
                CachedApplicationOrganizationUnit org = CachedApplicationOrganizationUnit.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId, this.BusinessContext.OrgUnitId);
                sCreditTerms = CachedApplicationOrganization.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId).DefaultCreditTerms;

                // Blank default terms leave the base value in place.
                if (sCreditTerms.Trim().Length > 0)
                    this.CreditTermsCode = sCreditTerms;

                this.OrganizationId = this.BusinessContext.OrgId;
                this.OrganizationUnitId = this.BusinessContext.OrgUnitId;

                if (org != null && oCust != null)
                {
                    decimal limit = new decimal();
                    limit = default(decimal);

                    if (oCust.RecordType == "I")
                    {
                        decimal.TryParse(org.DefaultIndivCreditLimit, out limit);

                        this.CreditLimit = limit;
                    }
                    else if (oCust.RecordType == "C")
                    {
                        decimal.TryParse(org.DefaultCompCreditLimit, out limit);

                        this.CreditLimit = limit;
                    }
                }
            }

        }

        public override decimal DRATATIXAllActiveOrderBalance
        {
            get
            {
                SetActiveOrderBalance();
                return _DRATATIXActiveOrderBalance;
            }
        }

        public override decimal DRATATIXMasterAccountActiveOrderBalance
        {
            get
            {
                SetActiveOrderBalance();
                return _DRATATIXActiveOrderBalance;
            }
        }

        public override decimal DRATATIXSubAccountActiveOrderBalance
        {
            get
            {
                SetActiveOrderBalance();
                return _DRATATIXActiveOrderBalance;
            }
        }

        private void SetActiveOrderBalance()
        {
            // Fetched once per instance; later calls reuse this data set.
            if (_oActiveOrderBalance == null)
                _oActiveOrderBalance = CustomerHelper.FetchCurrentOrderBalances(this.MasterCustomerId, this.SubCustomerId, this.OrganizationId, this.OrganizationUnitId, this.BusinessContext);

            //get only sub account value as that is the correct value
            if (_oActiveOrderBalance != null && _oActiveOrderBalance.Tables.Count > 0 && _oActiveOrderBalance.Tables[0].Rows.Count == 2)
            {
                _DRATATIXActiveOrderBalance = Convert.ToDecimal(_oActiveOrderBalance.Tables[0].Rows[1]["ParameterValue"]);
            }
        }

        public override string CreditLimitInCurrencyFormat
        {
            get
            {
                // The cached format is spliced into a composite format string, so a format of C2
                // becomes {0:C2}.
                return string.Format("{0:" + GetCurrencyFormat() + "}", this.CreditLimit);
            }
        }

        public override string DRATATIXAllActiveOrderBalanceInCurrencyFormat
        {
            get
            {
                return string.Format("{0:" + GetCurrencyFormat() + "}", this.DRATATIXAllActiveOrderBalance);
            }
        }

        public override string DRATATIXMasterAccountActiveOrderBalanceInCurrencyFormat
        {
            get
            {
                return string.Format("{0:" + GetCurrencyFormat() + "}", this.DRATATIXMasterAccountActiveOrderBalance);
            }
        }

        public override string DRATATIXSubAccountActiveOrderBalanceInCurrencyFormat
        {
            get
            {
                return string.Format("{0:" + GetCurrencyFormat() + "}", this.DRATATIXSubAccountActiveOrderBalance);
            }
        }

        private string GetCurrencyFormat()
        {

            //Get the currency format value for fraction symbol
            if (string.IsNullOrWhiteSpace(_strcurrencyFormat))
                _strcurrencyFormat = CustomerHelper.GetCurrencyFormat("");

            return _strcurrencyFormat;
        }

    }
}
