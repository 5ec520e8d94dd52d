/*
 * Represents a product's cancellation fee and adds defaulting, read-only rules, validation and
 * related-object filters to its base class. SetDefaults runs for a new fee. It decides whether a
 * schedule drives the fee, picks the currency, dates the fee from today, copies the product's
 * organization and then sets which fields are editable. OnFillComplete repeats the organization
 * and read-only steps once row data is loaded. Validate first reconciles amount, percentage and
 * schedule, then checks product, rate code, currency and dates in turn, calling base validation
 * only after every check passes. The create, update and delete filters share one builder keyed on
 * product id, rate structure and rate code.
 */
using System;
using System.Collections.Generic;
using System.Configuration.Provider;
using System.Data;
using System.Runtime.Serialization;
using System.Web;

using TIMSS.API.Core;
using TIMSS.Common;

using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated;
using GlobalDataCacheInfo = Milerel.API.Generated.GlobalDataCacheInfo;

namespace Milerel.API.Base.ProductInfo
{
    [Serializable()]
    public class ProductCancelFee : Milerel.API.Generated.ProductInfo.ProductCancelFee
    {
        public ProductCancelFee(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }

        public ProductCancelFee() : base()
        {
        }
        public ProductCancelFee(BusinessObjectCollection Container) : base(Container)
        {
        }
        public ProductCancelFee(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
        {
        }
        public ProductCancelFee(Schema Schema) : base(Schema)
        {
        }      
        
        #region public overridable methods

        public override void SetDefaults()
        {
            base.SetDefaults();
            
            // True only when the product's subsystem is ADV and its media type code is ISSUE_BASED
            // or TERM_BASED; a missing product or missing media info gives false.
            UseScheduleIDFlag = (ProductInfo != null 
                        && Utilities.StringsEqual(ProductInfo.Subsystem, "ADV")
                        && ProductInfo.AdvertisingMediaInfo != null
                        && Utilities.StringInArr(ProductInfo.AdvertisingMediaInfo.MediaTypeCode, new string[] 
                                                                            { "ISSUE_BASED", "TERM_BASED" }));
            // A product with a currency lock forces that currency. An empty lock falls back to the
            // organization's cached currency.
            if (ProductInfo != null && ProductInfo.CurrencyLockCode.Length > 0)
            {
                CurrencyCode = ProductInfo.CurrencyLockCode;
            }
            else
            {
                CurrencyCode = GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData(BusinessContext, BusinessContext.OrgId).CurrencyCode;
            }

            // Uses only the date part, so a new fee begins at midnight of the server's current
            // date.
            EffectiveBeginDate = Global.App.ServerDateTime.Date;
            SetOrganizationIdForCurrencyCode();
            // Must follow the assignments above, since the read-only flags are derived from
            // UseScheduleIDFlag and the product's currency lock.
            SetReadOnly();
        }

        /// <summary>
        /// Leaves OrganizationId unchanged when no product info resolves.
        /// </summary>
        private void SetOrganizationIdForCurrencyCode()
        {
            if (ProductInfo != null)
            {
                this.OrganizationId = ProductInfo.OrganizationId;
            }
        }
        
        public override void OnFillComplete()
        {
            base.OnFillComplete();
            SetOrganizationIdForCurrencyCode();
            SetReadOnly();            
        }
        
        public override void Validate()
        {
            // Without a schedule, ScheduleId is cleared. With one, only one of amount or
            // percentage is kept. Amount 25 with percentage 10 becomes percentage 0, while amount
            // 0 or less keeps the percentage and sets the amount to 0.
            if (!UseScheduleIDFlag)
            {
                SetNull("ScheduleId");
            }
            else
            {
                if (CancelAmount > 0)
                {
                    CancelPct = 0;
                }
                else
                {
                    CancelAmount = 0;
                }
            }

            // An unset begin date falls back to the full server date and time, not the date-only
            // value used in SetDefaults.
            if (EffectiveBeginDate == DateTime.MinValue)
            {
                EffectiveBeginDate = Global.ServerDateTime;
            }

            // Records an invalid-product issue carrying the product id when no product info
            // resolves.
            ValidationIssues.Assert(ProductInfo == null, new IssueBase("PRODUCT_INVALID_ISSUE",
                                                                                    this, null, 
                                                                                    new string[] { Convert.ToString(ProductId) }));
                        
            // Drops any issue left under this key by an earlier validation pass before the checks
            // run again.
            ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_INVALID_RATESTRUCTURE_CODE",
                                                                                    this, null));
            
            // Only newly added fees have their rate code and currency checked. A failure records
            // an issue and returns early, so the date checks and base validation are skipped.
            if (ObjectState == TIMSS.Enumerations.BusinessObjectState.Added)
            {
                if (!ValidateRateStructureAndCode())
                {
                    // A missing product leaves the product name empty in this message.
                    string strRateStructureMessage = string.Format("Invalid Rate structure {0} and Rate Code {1} for product {2}",
                        RateStructure, RateCode, ProductInfo?.LongName);
                    ValidationIssues.Assert(true, new IssueBase("PRODUCT_INVALID_CURRENCY_CODE",
                                                                                    this, null, new string[] { strRateStructureMessage }));
                    return;
                }                
            }

            // Clears an earlier issue under this key so a fee that now passes no longer carries
            // it.
            ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_INVALID_CURRENCY_CODE",
                                                                                    this, null));

            if (ObjectState == TIMSS.Enumerations.BusinessObjectState.Added)
            {
                if (!ValidateCurrency())
                {
                    ValidationIssues.Assert(true, new IssueBase("PRODUCT_INVALID_CURRENCY_CODE",
                                                                                    this, null, null));
                    return;
                }
            }

            ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_INVALID_DATES_ISSUE",
                                                                                    this, null));

            // Only the first failing date rule is reported. For example, a begin date before the
            // product's available date gives the first message even if the end date is also wrong.
            // An unset end date skips the second rule.
            if (ProductInfo != null && EffectiveBeginDate < ProductInfo.AvailableDate)
            {
                ValidationIssues.Assert(true, new IssueBase("PRODUCT_INVALID_DATES_ISSUE",
                                                                                    this, null,
                                                                                    new string[] { "Cancellation fee begin date cannot be less than product available date." }));
            }
            else if (EffectiveEndDate != DateTime.MinValue && EffectiveEndDate < EffectiveBeginDate)
            {
                ValidationIssues.Assert(true, new IssueBase("PRODUCT_INVALID_DATES_ISSUE",
                                                                                    this, null,
                                                                                    new string[] { "Cancellation fee end date cannot be less than cancellation fee begin date." }));
            }
            else
            base.Validate();
        }

        protected override Milerel.API.Core.Filter FilterForRelatedObjectsOnCreate
        {
            get
            {
                return AppendFilterForRelatedObjects();
            }
        }

        protected override Milerel.API.Core.Filter FilterForRelatedObjectsOnUpdate
        {
            get
            {
                return AppendFilterForRelatedObjects();
            }
        }

        protected override Milerel.API.Core.Filter FilterForRelatedObjectsOnDelete
        {
            get
            {
                return AppendFilterForRelatedObjects();
            }
        }

        /// <summary>
        /// Returns a filter only when this fee is the sole item in a container without a parent
        /// object and both product and rate code info resolve; otherwise it returns null.
        /// </summary>
        protected virtual Milerel.API.Core.Filter AppendFilterForRelatedObjects()
        {
            if (Container.Count == 1 && Container.ParentObject == null && ProductInfo != null && ProductRateCodeInfo != null)
            {
                var filter = new Milerel.API.Core.Filter(Schema);
                filter.Add("ProductId", Convert.ToString(ProductId));
                filter.Add("RateStructure", RateStructure);
                filter.Add("RateCode", RateCode);
                return filter;
            }

            return null;
        }

        /// <summary>
        /// UseScheduleIDFlag is locked when a product exists whose subsystem is neither ADV nor
        /// FAC. CurrencyCode is locked whenever the product carries a currency lock.
        /// </summary>
        protected virtual void SetReadOnly()
        {
            set_ReadOnly("UseScheduleIDFlag", (ProductInfo != null 
                                            && !Utilities.StringInArr(ProductInfo.Subsystem, 
                                                                                    new string[] { "ADV", "FAC" })));
            set_ReadOnly("CancelAmount", UseScheduleIDFlag);
            set_ReadOnly("CancelPct", UseScheduleIDFlag);
            set_ReadOnly("ScheduleId", !UseScheduleIDFlag);
            set_ReadOnly("ScheduleId", UseScheduleIDFlag);
            set_ReadOnly("CancelAmount", UseScheduleIDFlag);
            set_ReadOnly("CurrencyCode", (ProductInfo != null && ProductInfo.CurrencyLockCode.Length > 0));
        }

        public override string Subsystem
        {
            get 
            {
                // Prefers a parent rate code's subsystem, then a parent product's, then the fee's
                // own product info. With none of these it returns an empty string.
                if (Container.ParentObject is ProductRateCode)
                    return ((ProductRateCode)Container.ParentObject).Subsystem;
                else if (Container.ParentObject is Product)
                    return ((Product)Container.ParentObject).Subsystem;
                else if (ProductInfo != null)
                    return ProductInfo.Subsystem;
                else
                    return string.Empty;
            }
        }

        /// <summary>
        /// A currency is accepted when it equals the organization's currency or when a cached
        /// exchange rate exists from it to that currency. For example, a EUR fee under a USD
        /// organization needs a EUR-to-USD rate.
        /// </summary>
        protected virtual bool ValidateCurrency()
        {
            string strFunctionalCurrency = GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData(BusinessContext, BusinessContext.OrgId).CurrencyCode;
            if (Utilities.StringsEqual(CurrencyCode, strFunctionalCurrency))
            {
                return true;
            }                
            else if (GlobalDataCacheInfo.CachedApplicationExchangeRate.GetCachedData(BusinessContext, CurrencyCode, strFunctionalCurrency).Count > 0)
            {
                return true;
            }
            return false;
        }

        protected virtual bool ValidateRateStructureAndCode()
        {
            // The rate structure and code count as valid whenever rate code info resolves for this
            // fee.
            return ProductRateCodeInfo != null;
        }

        #endregion public methods
    }
}
