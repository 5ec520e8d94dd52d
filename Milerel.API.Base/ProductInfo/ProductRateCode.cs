/******* Base class for ProductRateCode *******/
/******* Business logic module for product rate codes *******/

using System;   
using System.Data;   
using System.Runtime.Serialization;
using System.Text;
using System.Collections.Generic;
using TIMSS.Common;   
using TIMSS.Enumerations;   
using Milerel.Contract;
using Milerel.API.Core;   
using Milerel.API.Core.Validation;
using Milerel.API.Generated; 
using Milerel.API.Generated.ApplicationInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.ProductInfo;
using Milerel.DataAccess;
using TIMSS.Interfaces;
using TIMSS.SqlObjects;
using RowCountRequest = TIMSS.SqlObjects.RowCountRequest;

namespace Milerel.API.Base.ProductInfo
{   
    /// <summary>
    /// Adds product rate code rules on top of the generated rate code class: setting defaults,
    /// validating, checking whether a row may be deleted, and locking or clearing pricing fields.
    /// The parent product's subsystem (MBR, SUB, MTG, XBT, ADV, FND, TRN) picks which defaults and
    /// checks apply. The sibling rate codes in Container and in ProductInfo.RateCodes are read and
    /// changed to keep sort order and the default and web-default flags in line within each rate
    /// structure. The single-field Set methods, Validate and the delete checks clear and re-post
    /// keyed issues in ValidationIssues. The rows in PricingList get values and read-only states
    /// driven by PercentFeeFlag and ShortPayProcCode.
    /// </summary>
    [Serializable]
    public class ProductRateCode : API.Generated.ProductInfo.ProductRateCode
    {
        #region constructors
        /// <summary>
        /// Each constructor only forwards its arguments to the generated base class and adds no
        /// logic of its own.
        /// </summary>
        public ProductRateCode(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context){}
        public ProductRateCode() : base() {}
        public ProductRateCode(BusinessObjectCollection Container) : base(Container) { }
        public ProductRateCode(BusinessObjectCollection Container, DataRow Row) : base(Container, Row) {}
        public ProductRateCode(Schema Schema) : base(Schema) { } 
        #endregion

        public override string OrganizationId
        {
            get
            {
                // With no business context this returns an empty string, so callers get "" rather
                // than a null reference.
                return BusinessContext != null ? BusinessContext.OrgId : string.Empty;
            }
        }

        public override string OrganizationUnitId
        {
            get
            {
                // This uses the same fallback as OrganizationId: an empty string when there is no
                // business context.
                return BusinessContext != null ? BusinessContext.OrgUnitId : string.Empty;
            }
        }

        // Local Hook Methods 
        #region From ProductRateCode.CoreMethods

        #region Override
        public override void SetDefaults()
        {
            // The base defaults are applied first, so the subsystem-specific assignments below
            // overwrite any field they share with it.
            base.SetDefaults();



            // Without a parent product every product-dependent default is skipped, and only the
            // pricing lock at the end runs.
            if (ProductInfo != null)
            {
                // This loads the product's stored rate code rows, filtered by ProductId, into
                // ProductInfo.RateCodes, so the count below and later sibling scans see them.
                ProductInfo.RateCodes.Append(AppendFilterForRelatedObjects(), true, true);

                // The subsystem default structure and code are taken only when this new row is the
                // product's sole rate code. For example, a product with two saved codes gives a
                // count of 3 and skips this step.
                if (ProductInfo.RateCodes.Expand().Count == 1 && ProductInfo.RateCodes[0].ObjectState == BusinessObjectState.Added )
                {
                    SetDefaultRateInfo();
                }


                // A new row starts as both default and web default. When Validate sees these flags
                // as changed, it calls ChangeDefaultRateFlag to clear them on siblings in the same
                // rate structure.
                DefaultRateFlag = true;
                DefaultRateWebFlag = true;

                // This runs after SetDefaultRateInfo because the MBR and SUB branches copy the
                // current RateCode and RateStructure into the renew-as fields.
                SetDefaultsBySubsystem();


                // This overwrites the WaiveShippingFlag = true that the ADV branch just set, so
                // for every subsystem the flag ends up mirroring the product's zero-price flag.
                WaiveShippingFlag = ProductInfo.ZeroPriceFlag;
                // This locks WaiveShippingFlag when the product is zero-priced, matching the value
                // just copied.
                SetFieldsReadonly();

                // Only ADV products take the percent fee flag from their advertising product.
                // Every other subsystem gets false.
                PercentFeeFlag = (TIMSS.Common.Utilities.StringsEqual(ProductInfo.Subsystem, "ADV") ? ProductInfo.AdvertisingProduct.PercentFeeFlag : false);
            }

            // This runs even without a product, so pricing percent fields are cleared and locked
            // according to PercentFeeFlag.
            SetPricingListReadOnly();
        }

        /// <summary>
        /// Returns the Price of the first pricing row active now: its begin date is strictly before
        /// now, and its end date is either DateTime.MinValue (open-ended) or after now. For
        /// example, a row that began yesterday with no end date yields its price, while a row
        /// starting tomorrow is skipped. The result is -1 when the list is empty or no row is
        /// active.
        /// </summary>
        public override decimal CurrentPrice
        {
            get
            {
                if (PricingList.Expand().Count > 0)
                {
                    foreach (ProductPricing objProdPricingDO in PricingList)
                    {
                        if (objProdPricingDO.PriceBeginDate < DateTime.Now && (objProdPricingDO.PriceEndDate == DateTime.MinValue || objProdPricingDO.PriceEndDate > DateTime.Now))
                        {
                            return objProdPricingDO.Price;
                        }
                    }
                }
                else
                {
                    return -1;
                }
                return -1;
            }
        }
        public override bool ZeroPriceFlag
        {
            get
            {
                // The product's flag takes precedence over this row's stored value when a product
                // is attached.
                if (ProductInfo != null)
                {
                    return ProductInfo.ZeroPriceFlag;
                }
                else
                {
                    return base.ZeroPriceFlag;
                }
            }
        }
        public override DateTime EndDate
        {
            get
            {
                // This uses the same active-row test as CurrentPrice. DateTime.MinValue comes back
                // both for an active open-ended row and when no row is active.
                foreach (ProductPricing objProdPricingDO in PricingList)
                {
                    if (objProdPricingDO.PriceBeginDate < DateTime.Now && (objProdPricingDO.PriceEndDate == DateTime.MinValue || objProdPricingDO.PriceEndDate > DateTime.Now))
                    {
                        return objProdPricingDO.PriceEndDate;
                    }
                }
                return DateTime.MinValue;
            }
        }

        public override string Subsystem
        {
            get
            {
                // The product's subsystem takes precedence over the stored value whenever a
                // product is attached.
                if (ProductInfo !=null)
                    return ProductInfo.Subsystem;
                else
                    return base.Subsystem;
            }
        }

        public override void OnFillComplete()
        {
            base.OnFillComplete();
            // Read-only states depend on the parent product's subsystem and type, so they are
            // recomputed once the row's data has been loaded.
            SetFieldsReadonly();
        } 
        #endregion

        #region Delete
        public override bool CanDelete
        {
            get
            {
                bool bDoDealete = true;
                // When the base class refuses deletion, the three checks are not run. Otherwise
                // all three run without stopping early, so each failing check posts its own issue.
                // For example, a default rate that has orders yields two issues.
                if (base.CanDelete)
                {
                    if (IsOrderExistsForRate())
                    {
                        bDoDealete = false;
                    }

                    if (IsCancellationFeeExists)
                    {
                        bDoDealete = false;
                    }

                    if (!IsCanDelete)
                    {
                        bDoDealete = false;
                    }
                }
                else
                {
                    bDoDealete = false;
                }

                return bDoDealete;
            }
        } 
        #endregion

        #region Setters
        public override void Validate()
        {
            // Base validation runs before the product-specific rules below.
            base.Validate();

            if (ProductInfo == null)
            {
                // A row without a product gets SortOrder 1, and no subsystem rule applies.
                SortOrder = 1;
                return;
            }

            // An unknown structure or a missing or inactive code has already posted
            // PRODUCT_INVALID_RATE_SETUP_ISSUE, and every remaining rule is skipped.
            if (!IsRateStructureAndRateCodeValidForSubSystem())
            {
                return;
            }

            // The condition reduces to: a new row, or RateCode changed, or RateStructure changed.
            // For example, a saved row whose only change is DefaultRateFlag skips the sort-order
            // and default-flag recomputation.
            if (!(ObjectState != BusinessObjectState.Added && !get_IsPropertyValueChanged("RateCode")) || get_IsPropertyValueChanged("RateStructure"))
            {
                SortOrder = GetSortOrder(RateStructure);
                SetDefaultRateFlag();
            }

            // A default flag newly turned on clears the same flag on the other rows of this rate
            // structure. The argument true selects DefaultRateFlag, and false selects
            // DefaultRateWebFlag.
            if (get_IsPropertyValueChanged("DefaultRateFlag") && DefaultRateFlag == true)
            {
                ChangeDefaultRateFlag(true);
            }
            if (get_IsPropertyValueChanged("DefaultRateWebFlag") && DefaultRateWebFlag)
            {
                ChangeDefaultRateFlag(false);
            }


            // Each subsystem check is an independent if on the product's single subsystem value.
            if (TIMSS.Common.Utilities.StringsEqual(ProductInfo.Subsystem, "FND"))
            {
                ValidateFndProduct();
            }

            if (TIMSS.Common.Utilities.StringsEqual(ProductInfo.Subsystem, "MTG"))
            {
                ValidateMtgProduct();
            }

            if (TIMSS.Common.Utilities.StringsEqual(ProductInfo.Subsystem, "SUB"))
            {
                ValidateSubProduct();
            }

            if (TIMSS.Common.Utilities.StringsEqual(ProductInfo.Subsystem, "MBR"))
            {
                // Membership rows drop audit settings before the overridable ValidateMbrProduct
                // hook runs.
                AuditTypeCode = string.Empty;
                IncludeInAuditFlag = false;
                ValidateMbrProduct();
            }

            if (TIMSS.Common.Utilities.StringsEqual(ProductInfo.Subsystem, "ADV"))
            {
                ValidateAdvProduct();
            }
            // Renewal, audit and unit fields are kept only for MBR and SUB. Every other subsystem
            // has them wiped, including units set earlier by SetDefaultRateFlag or
            // SetDefaultsBySubsystem.
            if (!TIMSS.Common.Utilities.StringsEqual(ProductInfo.Subsystem, "MBR") &&
                !TIMSS.Common.Utilities.StringsEqual(ProductInfo.Subsystem, "SUB"))
            {
                RenewAsProductCode = string.Empty;
                RenewAsRateCode = string.Empty;
                RenewAsRateStructure = string.Empty;
                AuditTypeCode = string.Empty;
                NumberOfUnits = 0;
                IncludeInAuditFlag = false;
            }
            // A changed short-pay code re-derives min, max and fair market value on the matching
            // pricing rows.
            if (get_IsPropertyValueChanged("ShortPayProcCode"))
            {
                SetReadOnlyPricingControls();
            }
        }

        public override void SetAsDefaultWebRate()
        {
            // Setting the flag before calling ChangeDefaultRateFlag(false) leaves this row as the
            // only web default among its non-deleted siblings in the structure.
            this.DefaultRateWebFlag = true;
            this.ChangeDefaultRateFlag(false);
        }

        public override void SetAsDefaultRate()
        {
            // This mirrors SetAsDefaultWebRate for the standard default flag. Sibling rows in the
            // same structure lose DefaultRateFlag.
            this.DefaultRateFlag = true;
            this.ChangeDefaultRateFlag(true);
        }

        public override void SetPercentFee(bool selectedValue)
        {
            // The prior value is kept so a rejected selection can be rolled back below.
            bool oldvalue = PercentFeeFlag;
            PercentFeeFlag = selectedValue;
            // The earlier percent-fee issue is cleared first, so an issue is posted only when this
            // call rejects the value.
            ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_INVALID_PERCENT_FEE_FLAG_ISSUE", this, null));
            // Turning the flag on is refused for an ADV product whose advertising product has
            // IncludeInPercentFeeFlag set. The issue is posted and the old value restored. Turning
            // it off is not checked.
            if (selectedValue && TIMSS.Common.Utilities.StringsEqual(ProductInfo.Subsystem, "ADV")
                && ProductInfo.AdvertisingProduct != null && ProductInfo.AdvertisingProduct.IncludeInPercentFeeFlag)
            {
                ValidationIssues.Assert(true, new IssueBase("PRODUCT_INVALID_PERCENT_FEE_FLAG_ISSUE", this, null));
                PercentFeeFlag = oldvalue;
            }

            if (PricingList != null)
            {
                 // The pricing rows are re-cleared and re-locked for whatever PercentFeeFlag ends
                 // up as after the rollback check.
                 SetPricingListReadOnly();
            }
        }
        public override void SetRateStructure(string ChangeRateStructure)
        {
            // Both rate-setup issues are cleared before re-checking, so a corrected value removes
            // stale messages.
            ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_RATESTRUCTURE_RATECODE_EXISTS_ISSUE", this, null));
            ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_INVALID_RATE_SETUP_ISSUE", this, null));

            // An unknown structure only posts an issue. The structure is still assigned below when
            // the pair is not a duplicate.
            if (!IsRateStructureValid(ChangeRateStructure))
            {
                // Show Validation Issues
                ValidationIssues.Assert(true,
                    new IssueBase("PRODUCT_INVALID_RATE_SETUP_ISSUE", this, null, "Structure "));
            }

            // Passing the new structure with the current code tests the pair this row would hold,
            // while the row's own entry is excluded by Guid in IsKeyExists.
            bool bRateCodeExists = IsKeyExists(ChangeRateStructure, RateCode);
            string message = string.Empty;
            // This raises the duplicate issue when another row already holds this structure and
            // code pair.
            ValidationIssues.Assert(bRateCodeExists, new IssueBase("PRODUCT_RATESTRUCTURE_RATECODE_EXISTS_ISSUE", this, null));

            // A duplicate pair blocks the assignment, leaving RateStructure unchanged.
            if (!bRateCodeExists)
            {
                RateStructure = ChangeRateStructure;
                // A structure change moves the row to a different sibling group, so the sort order
                // and default flags are recomputed for that group.
                SortOrder = GetSortOrder(RateStructure);
                SetDefaultRateFlag();

                // Default Renewal Rate Structure and Renewal Rate Code....
                RenewAsRateStructure = ChangeRateStructure;
            }
        }

        public override void SetRateCode(string ChangeRateCode)
        {
            // Only the setup issue is removed up front.
            ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_INVALID_RATE_SETUP_ISSUE", this, null));

            // An invalid or inactive code posts an issue but does not block the assignment.
            if (!IsRateCodeValid(ChangeRateCode))
            {
                ValidationIssues.Assert(true, new IssueBase("PRODUCT_INVALID_RATE_SETUP_ISSUE", this, null, "Code "));
            }

            // The current structure is paired with the proposed code to test for a duplicate among
            // other rows.
            bool bRateCodeExists = IsKeyExists(RateStructure, ChangeRateCode);
            string message = string.Empty;
            ValidationIssues.Assert(bRateCodeExists, new IssueBase("PRODUCT_RATESTRUCTURE_RATECODE_EXISTS_ISSUE", this, null));


            if (!bRateCodeExists)
            {
                // Once assigned, the default flags are re-evaluated, and the renewal code defaults
                // to the same code.
                RateCode = ChangeRateCode;
                SetDefaultRateFlag();

                // Default Renewal Rate Structure and Renewal Rate Code....
                RenewAsRateCode = ChangeRateCode;
            }
        }

        public override void SetShortPayCode(string ChangeShortPayCode)
        {
            // The pricing controls are re-derived right after the code changes, because the
            // REJECT, AR and ADJUST rules key off this value.
            ShortPayProcCode = ChangeShortPayCode;
            SetReadOnlyPricingControls();
        }

        public override void SetRenewAsRateStructure(string ChangeRenewAsRateStructure)
        {
            ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_INVALID_RATE_SETUP_ISSUE", this, null));

            // This checks the proposed renewal structure against the rate structure cache for the
            // business context's organization and unit, and posts the "for Renew as Structure "
            // issue detail when it is absent.
            if (!IsRateStructureValid(ChangeRenewAsRateStructure))

            {
                ValidationIssues.Assert(true, new IssueBase("PRODUCT_INVALID_RATE_SETUP_ISSUE", this, null, "for Renew as Structure "));
            }

        }

        public override void SetRenewAsRateCode(string ChangeRenewAsRateCode)
        {
            ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_INVALID_RATE_SETUP_ISSUE", this, null));

            // The renewal code is checked against the RATE codes of the product's subsystem. The
            // issue detail carries the code text itself.
            if (!IsRateCodeValid(ChangeRenewAsRateCode))
            {
                ValidationIssues.Assert(true, new IssueBase("PRODUCT_INVALID_RATE_SETUP_ISSUE", this, null, ChangeRenewAsRateCode));
            }

            // The renewal code is stored whether or not it passed validation.
            RenewAsRateCode = ChangeRenewAsRateCode;
        }

        public override void SetRenewToProduct(string ChangeRenewToProduct)
        {
            // Only MBR and SUB products accept a renew-to product, and only one that
            // IsRenewToProductValid finds under the product's parent product. Otherwise the call
            // changes nothing and posts no issue.
            if ((ProductInfo.Subsystem == "MBR" || ProductInfo.Subsystem == "SUB") && IsRenewToProductValid(ChangeRenewToProduct, ProductInfo.ParentProduct))
            {
                RenewAsProductCode = ChangeRenewToProduct;
            }
        } 
        #endregion

        #region FilterForRelatedObjects
        /// <summary>
        /// Subclasses overriding this method should always append to the returned filter 
        /// rather than overriding it as there may be multiple wizards interested
        /// in returning a filter 
        /// </summary>
        protected override API.Core.Filter FilterForRelatedObjectsOnCreate
        {
            get
            {
                // Create, update and delete share one filter: ProductId, or null under the
                // conditions in AppendFilterForRelatedObjects.
                return AppendFilterForRelatedObjects();
            }
        }

        /// <summary>
        /// Subclasses overriding this method should always append to the returned filter 
        /// rather than overriding it as there may be multiple wizards interested
        /// in returning a filter 
        /// </summary>
        protected override API.Core.Filter FilterForRelatedObjectsOnUpdate
        {
            get
            {
                return AppendFilterForRelatedObjects();
            }
        }

        /// <summary>
        /// Subclasses overriding this method should always append to the returned filter 
        /// rather than overriding it as there may be multiple wizards interested
        /// in returning a filter 
        /// </summary>
        protected override API.Core.Filter FilterForRelatedObjectsOnDelete
        {
            get
            {
                return AppendFilterForRelatedObjects();
            }
        }
        #endregion

        #region Custom Base Methods
        /// <summary>
        /// Returns a ProductId filter only when this row is alone in a container with no parent
        /// object and has a product. For example, a row loaded alone yields ProductId = its id,
        /// while a row inside a product's collection yields null. Overrides should add to the
        /// returned filter, which may be null.
        /// </summary>
        protected virtual API.Core.Filter AppendFilterForRelatedObjects()
        {
            if (Container.Count == 1 && Container.ParentObject == null && ProductInfo != null)
            {
                Filter objFilter = new Filter(Schema);
                objFilter.Add("ProductId", Convert.ToString(ProductId));
                return objFilter;
            }
            return null;
        }

        protected bool IsRateStructureAndRateCodeValidForSubSystem()
        {
            // The issue is cleared before checking, so a now-valid pair leaves no stale setup
            // issue behind.
            ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_INVALID_RATE_SETUP_ISSUE", this, null));

            // The structure is checked first. When it fails, the code is not checked, and the
            // issue detail reads "Structure " instead of "Code ".
            if (!IsRateStructureValid(RateStructure))
            {
                ValidationIssues.Assert(true, new IssueBase("PRODUCT_INVALID_RATE_SETUP_ISSUE", this, null, "Structure "));
                return false;
            }
            else
                if (!IsRateCodeValid(RateCode))
            {
                ValidationIssues.Assert(true,
                    new IssueBase("PRODUCT_INVALID_RATE_SETUP_ISSUE", this, null, "Code "));
                return false;
            }
            return true;
        }

        #region IsRateCodeValid
        /// <summary>
        /// A code is valid when the cache holds a RATE application code for the product's subsystem
        /// that is marked active. For example, a cached but inactive code returns false.
        /// </summary>
        public virtual bool IsRateCodeValid(string strRateCode)
        {
            // check to see if the rate exists
            CachedApplicationCode objApplicationCode = CachedApplicationCode.GetCachedData(BusinessContext, ProductInfo.Subsystem, "RATE", strRateCode);
            if (objApplicationCode != null && objApplicationCode.ActiveFlag)
            {
                // Validation has a side effect: a valid code also writes its cached description
                // into RateCodeDescription.
                RateCodeDescription = objApplicationCode.Description;
                return true;
            }
            else
            {
                return false;
            }
        }
        #endregion

        #region IsRateStructureValid
        public virtual bool IsRateStructureValid(string strRateStructure)
        {
            // A structure is valid when the cache has any entry for it under the context's
            // organization and unit. No active flag is consulted.
            CachedRateStructure cachedRateStructure = Milerel.API.Generated.GlobalDataCacheInfo.CachedRateStructure.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId, strRateStructure);
            return cachedRateStructure != null;
        }

        #endregion

        #region IsRenewToProductValid
        /// <summary>
        /// Looks up PRODUCT rows in the context's organization and unit, adding a PRODUCT_CODE
        /// condition and a PARENT_PRODUCT condition only when the matching argument is non-empty.
        /// The result is true only when exactly one table with exactly one row comes back. For
        /// example, two matching products give false.
        /// </summary>
        public virtual bool IsRenewToProductValid(string ProductCode, string ParentProduct)
        {
            bool retvalue = false;
            StringBuilder strQuery = new StringBuilder();
            DataSet dsProduct = null;
            IResultSet objResultSet = null;

            // The "1=1" base condition lets every optional clause below start with "and".
            strQuery.AppendLine(" select PRODUCT_ID  from PRODUCT where 1=1 ");

            if (!String.IsNullOrEmpty(ProductCode))
            {
                strQuery.Append(" and PRODUCT_CODE = ");
                // Values are inserted through Functions.QuoteString rather than as bare text.
                strQuery.Append(Functions.QuoteString(ProductCode));
            }
            if (!String.IsNullOrEmpty(ParentProduct))
            {
                strQuery.Append(" and PARENT_PRODUCT = ");
                strQuery.Append(Functions.QuoteString(ParentProduct));
            }
            strQuery.Append(" and ORG_ID = " + Functions.QuoteString(base.BusinessContext.OrgId));
            strQuery.Append(" and ORG_UNIT_ID = " + Functions.QuoteString(base.BusinessContext.OrgUnitId));

            // The request is executed through Global.App.GetData, and the packed result set is
            // unpacked into a DataSet for the row count test.
            objResultSet = Global.App.GetData(BusinessContext, new SimpleRequest("PRODUCT", strQuery.ToString(), null));
            dsProduct = objResultSet.Unpack();
            if (dsProduct != null)
            {
                if (dsProduct.Tables.Count == 1)
                {
                    if (dsProduct.Tables[0].Rows.Count == 1)
                    {
                        retvalue = true;
                    }
                }
            }
            return retvalue;
        }
        #endregion

        #region GetDefaultUnits
        /// <summary>
        /// Get the default number of units (defaulting to 12)
        /// </summary>
        public virtual int GetDefaultUnits()
        {
            // The units come from Option1 of the SUB subsystem's RATE code for this RateCode,
            // whatever the product's subsystem.
            long nUnits = 12;

            CachedApplicationCode objApplicationCode = CachedApplicationCode.GetCachedData(BusinessContext, "SUB", "RATE", RateCode);
            // TryParse writes 0 to nUnits when it fails, so the value is reset to 12 afterwards.
            // For example, Option1 "6" yields 6, while "SC" or an empty value yields 12.
            if (objApplicationCode == null || string.IsNullOrEmpty(objApplicationCode.Option1) || !long.TryParse(objApplicationCode.Option1, out nUnits))
            {
                nUnits = 12;
            }

            return (int)nUnits;
        }
        #endregion

        #region IsOrderExistsForRate
        /// <summary>
        /// Check if the order exists for rate code and rate structure combination.
        /// </summary>
        /// <returns></returns>
        public virtual bool IsOrderExistsForRate()
        {
            // The old issue is cleared on each call, so the issue reflects only the latest order
            // count.
            ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_ORDER_EXISTS_CANNOT_DELETE_ISSUE", this, null));
            // Order with Subsystem Rate Structure & Rate Code must NOT exist (PRODUCT_MDL.VS_0045)
            if (GetOrdersCountForRate() > 0)
            {
                // Any order detail row with this product, rate code and structure blocks deletion.
                // For example, a count of 1 posts the issue and returns true.
                ValidationIssues.Assert(true, new IssueBase("PRODUCT_ORDER_EXISTS_CANNOT_DELETE_ISSUE", this, null, "rate", "rate"));
                return true;
            }
            return false;
        }
        #endregion

        #region IsCancellationFeeExists
        /// <summary>
        /// Check if the cancellation fee exists for the rate code.
        /// </summary>
        /// <returns></returns>
        public virtual bool IsCancellationFeeExists
        {
            get
            {
                bool bHasCancellationFee = false;
                // The getter has a side effect: each read clears and re-posts the cancellation fee
                // issue in ValidationIssues.
                ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_CANCELLATION_FEE_EXISTS_FOR_RATE", this, null));
                // Cancellation fee for that subsystem rate code must not exist (PRODUCT_MDL.VS_0037)
                if (CancelFees.Expand().Count > 0)
                {
                    bHasCancellationFee = true;
                }
                // Any loaded CancelFees row makes this true and raises the issue.
                ValidationIssues.Assert(bHasCancellationFee, new IssueBase("PRODUCT_CANCELLATION_FEE_EXISTS_FOR_RATE", this, null));
                return bHasCancellationFee;
            }
        } 
        #endregion

        /// <summary>
        /// Check if the Rate Code can be deleted or not.
        /// </summary>
        /// <returns></returns>
        public virtual bool IsCanDelete
        {
            get
            {
                bool bCanDelete = true;
                // The getter re-evaluates on each read, clearing the issue first.
                ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_RATE_CODE_INVALID_ISSUE", this, null));
                // Only DefaultRateFlag blocks deletion here. A row that is just the web default
                // may still pass this check.
                if (DefaultRateFlag)
                {
                    bCanDelete = false;
                    ValidationIssues.Assert(true, new IssueBase("PRODUCT_RATE_CODE_INVALID_ISSUE", this, null,
                        "Default Rate cannot be deleted. Atleast on default rate code set up must exists for the product."));
                }
                return bCanDelete;
            }
        } 

        #region IsKeyExists
        public virtual bool IsKeyExists(string RateStructure, string RateCode)
        {
            // The parameters shadow the properties of the same names, so the comparison uses the
            // values passed in, not this row's.
            foreach (ProductRateCode objProdRateCode in (ProductRateCodes)Container)
            {
                // Rows are matched with StringsEqual on both keys. This row is excluded by its
                // Guid, so re-saving the same pair on itself does not count as a duplicate.
                if (TIMSS.Common.Utilities.StringsEqual(objProdRateCode.RateStructure, RateStructure) 
                    && TIMSS.Common.Utilities.StringsEqual(objProdRateCode.RateCode, RateCode) 
                    && !Guid.Equals(objProdRateCode.Guid))
                {
                    return true;
                }
            }
            return false;
        }
        #endregion

        #region GetOrdersCountForRate
        /// <summary>
        /// Get order count for rate
        /// </summary> 
        /// <returns></returns>
        public virtual int GetOrdersCountForRate()
        {
            // Setup SELECT statement.
            RowCountRequest objRowCountRequest = null;
            IQueryResult objResult = null;
            int nRowCount = 0;

            // The count covers ORDER_DETAIL rows whose product id, rate code and rate structure
            // each equal this row's values.
            objRowCountRequest = new RowCountRequest("OrdersCount");
            objRowCountRequest.Tables.Add("ORDER_DETAIL", "ORDER_DETAIL");

            objRowCountRequest.QueryParameters.Add("ORDER_DETAIL", "PRODUCT_ID", "PRODUCT_ID", ProductId);
            objRowCountRequest.QueryParameters.Add("ORDER_DETAIL", "RATE_CODE", "RATE_CODE", RateCode);
            objRowCountRequest.QueryParameters.Add("ORDER_DETAIL", "RATE_STRUCTURE", "RATE_STRUCTURE", RateStructure);
            // Get count result
            objResult = Global.App.Execute(BusinessContext, objRowCountRequest);
            // A failed query or an empty result yields 0, which IsOrderExistsForRate treats as no
            // orders.
            if (objResult.Success)
            {
                if (objResult.DataSet.Tables[0].Rows.Count > 0)
                {
                    // The first column of the first row holds the count.
                    nRowCount = Convert.ToInt32(objResult.DataSet.Tables[0].Rows[0][0]);
                }
            }

            return nRowCount;
        } 
        #endregion

        #region GetSortOrder
        /// <summary>
        /// Get Sort Order
        /// </summary>
        /// <param name="RateStructure"></param>
        /// <returns></returns>
        public virtual int GetSortOrder(string RateStructure)
        {
            // Only Added rows in the given structure are counted. A counted row with SortOrder
            // above 1 makes the running value jump to that SortOrder before counting resumes. For
            // example, Added rows with SortOrders 0, 3, 0 give 1, then 2 jumping to 3, then 4, so
            // the result is 4. Saved rows are ignored.
            int nSortOrder = 0;

            foreach (ProductRateCode objRateCodes in ProductInfo.RateCodes.Expand())
            {
                if (objRateCodes.ObjectState == BusinessObjectState.Added && TIMSS.Common.Utilities.StringsEqual(objRateCodes.RateStructure, RateStructure))
                {
                    nSortOrder++;
                    if (objRateCodes.SortOrder > 1)
                    {
                        nSortOrder = objRateCodes.SortOrder;
                    }
                }
            }
            return nSortOrder;
        } 
        #endregion

        #region SetPricingListReadOnly
        public virtual void SetPricingListReadOnly()
        {
            // An empty pricing list leaves the read-only states and values untouched.
            if (PricingList.Expand().Count > 0)
            {
                foreach (ProductPricing objProductPricing in PricingList)
                {
                    // Percentage Calculation Method
                    set_ReadOnly("PercentCalculationMethodCode", false);
                    // Minimum Percent
                    set_ReadOnly("PricePercent", false);
                    // Advertising Schedule
                    set_ReadOnly("AdvertisingScheduleId", false);

                    // The percent values on every pricing row are cleared when PercentFeeFlag is
                    // off. They are then locked unless PercentFeeFlag is set.
                    if (!PercentFeeFlag)
                    {
                        // With PercentFeeFlag off, each pricing row loses its percent method,
                        // percent and schedule. For example, a row with PricePercent 15 becomes
                        // 0.00.
                        objProductPricing.PercentCalculationMethodCode = "";
                        objProductPricing.PricePercent = 0.00m;
                        objProductPricing.AdvertisingScheduleId = "";
                    }

                    // The fields end up locked exactly when PercentFeeFlag is false.
                    set_ReadOnly("PercentCalculationMethodCode", !PercentFeeFlag);
                    set_ReadOnly("PricePercent", !PercentFeeFlag);
                    set_ReadOnly("AdvertisingScheduleId", !PercentFeeFlag);

                }
            }
        }
        #endregion

        public virtual void ValidateFndProduct()
        {
            // A fund rate does not keep REJECT as its short-pay code. It is replaced with ADJUST
            // or AR by product type.
            if (TIMSS.Common.Utilities.StringsEqual(ShortPayProcCode, "REJECT"))
            {
                SetDefaultShortPayProcCodeForFundProduct();
            }
            // The trigger is a change to this row's ProductTypeCode, while the type tested below
            // is the product's.
            if (get_IsPropertyValueChanged("ProductTypeCode"))
            {
                // A nonzero agency discount on a fund type other than CASH, PLEDGE or
                // MATCHING_GIFT is zeroed. The field is unlocked only for the write and then
                // relocked, matching the lock SetFieldsReadonly applies to such types.
                if (AgencyDiscountPct != 0 && !TIMSS.Common.Utilities.StringInArr(ProductInfo.ProductTypeCode, new string[] { "CASH", "PLEDGE", "MATCHING_GIFT" }))
                { 
                    set_ReadOnly("AgencyDiscountPct", false);
                    AgencyDiscountPct = 0;
                    set_ReadOnly("AgencyDiscountPct", true);
                }

                // A type change on a rate with no pricing rows also resets the short-pay code to
                // the fund default.
                if (PricingList.Count == 0)
                {
                    SetDefaultShortPayProcCodeForFundProduct();
                }
            }
        }

        public virtual void ValidateAdvProduct()
        {
            // Advertising validation only re-applies the percent-fee clearing and locking to the
            // pricing rows.
            SetPricingListReadOnly();
        }

        public virtual void ValidateMtgProduct()
        {
            // A new MTG row for a BADGE product is forced to exactly one badge. MaxBadges is
            // unlocked first because SetFieldsReadonly locks it for BADGE types.
            if (this.IsNewObjectFlag && this.MaxBadges != 1 &&
                    TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "MTG") &&
                    string.Equals(ProductInfo.ProductTypeCode, "BADGE", StringComparison.InvariantCultureIgnoreCase))
            {
                set_ReadOnly("MaxBadges", false);
                this.MaxBadges = 1;
            }
        }

        /// <summary>
        /// Has no body here and is overridable. Validate has already cleared the audit fields
        /// before calling it.
        /// </summary>
        public virtual void ValidateMbrProduct()
        {

        }

        public virtual void ValidateSubProduct()
        {
            // Option1 "SC" on the SUB RATE code sets the audit type to SC.
            CachedApplicationCode objApplicationCode = CachedApplicationCode.GetCachedData(BusinessContext, "SUB", "RATE", RateCode);
            if (objApplicationCode != null && TIMSS.Common.Utilities.StringsEqual(objApplicationCode.Option1, "SC"))
            {
                AuditTypeCode = "SC";
            }

            // Volume-fulfilled subscriptions with an SC rate also prorate and get one unit. Since
            // Validate does not wipe fields for SUB, these values are kept.
            if (TIMSS.Common.Utilities.StringsEqual(ProductInfo.SubscriptionProduct.FulfillmentTypeCode, "VOLUME"))
            {
                // need to set some additional defaults on the RateCode
                if (objApplicationCode != null && TIMSS.Common.Utilities.StringsEqual(objApplicationCode.Option1, "SC"))
                {
                    ProrateAmountFlag = true;
                    NumberOfUnits = 1;
                }
            }            
        }

        /// <summary>
        /// Only pricing rows matching this rate's code and structure are touched. For a price of
        /// 100: REJECT sets min, max and fair market value to 100, locks min and max, and unlocks
        /// write-off. AR sets min 0, max 100 and FMV 100, locking only max. ADJUST sets the same
        /// values but unlocks min and max and locks write-off. Any other code only unlocks min and
        /// max.
        /// </summary>
        public virtual void SetReadOnlyPricingControls()
        {
            if (PricingList.Expand().Count > 0)
            {
                foreach (ProductPricing objProdPricingDO in PricingList)
                {
                    if (TIMSS.Common.Utilities.StringsEqual(objProdPricingDO.RateCode, RateCode) && TIMSS.Common.Utilities.StringsEqual(objProdPricingDO.RateStructure, RateStructure))
                    {
                        // Both are unlocked before each branch, so every branch sets its own final
                        // lock state.
                        set_ReadOnly("MinPrice", false);
                        set_ReadOnly("MaxPrice", false);
                        if (TIMSS.Common.Utilities.StringsEqual(ShortPayProcCode, "REJECT"))
                        {
                            objProdPricingDO.MinPrice = objProdPricingDO.Price;
                            objProdPricingDO.MaxPrice = objProdPricingDO.Price;
                            objProdPricingDO.FairMarketValue = objProdPricingDO.Price;
                            set_ReadOnly("MinPrice", true);
                            set_ReadOnly("MaxPrice", true);
                            set_ReadOnly("WriteoffTolerance", false);
                        }
                        else if (TIMSS.Common.Utilities.StringsEqual(ShortPayProcCode, "AR"))
                        {
                            objProdPricingDO.MinPrice = 0;
                            objProdPricingDO.MaxPrice = objProdPricingDO.Price;
                            objProdPricingDO.FairMarketValue = objProdPricingDO.Price;
                            set_ReadOnly("MinPrice", false);
                            set_ReadOnly("MaxPrice", true);
                            set_ReadOnly("WriteoffTolerance", false);
                        }
                        else if (TIMSS.Common.Utilities.StringsEqual(ShortPayProcCode, "ADJUST"))
                        {
                            objProdPricingDO.MinPrice = 0;
                            objProdPricingDO.MaxPrice = objProdPricingDO.Price;
                            objProdPricingDO.FairMarketValue = objProdPricingDO.Price;
                            set_ReadOnly("MinPrice", false);
                            set_ReadOnly("MaxPrice", false);
                            set_ReadOnly("WriteoffTolerance", true);
                        }
                    }

                }
            }
        }

        public virtual void SetFieldsReadonly()
        {
            // The read-only rules use the parent object when it is a Product, falling back to
            // ProductInfo.
            Generated.ProductInfo.Product product = (this.ParentObject != null && this.ParentObject is Generated.ProductInfo.Product) ? (Generated.ProductInfo.Product)this.ParentObject : this.ProductInfo;

            // set NumerOfUnits read only for all TRN Subsystem products
            // we need to exclude subscription products....
            set_ReadOnly("NumberOfUnits", TIMSS.Common.Utilities.StringsEqual(product.Subsystem, "TRN") &&
                !TIMSS.Common.Utilities.StringsEqual(product.ProductTypeCode, "SUBSCRIPTION"));

            // Set AdvertisingFulfillsFrequencyFlag  / CreditsAdvertisingEarnedPageFlag fields readonly..
            set_ReadOnly("AdvertisingFulfillsFrequencyFlag", !TIMSS.Common.Utilities.StringsEqual(product.Subsystem, "ADV"));
            // This flag and its neighbours stay editable only for ADV products.
            set_ReadOnly("CreditsAdvertisingEarnedPageFlag", !TIMSS.Common.Utilities.StringsEqual(product.Subsystem, "ADV"));
            set_ReadOnly("UseAdvertisingScheduleFlag", !TIMSS.Common.Utilities.StringsEqual(product.Subsystem, "ADV"));

            // MaxBadges is locked for MTG EXAMPROD and BADGE types. The subsystem is read from
            // this row, which comes from ProductInfo when one is attached.
            set_ReadOnly("MaxBadges", (TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "MTG") &&
                   ((string.Equals(product.ProductTypeCode, "EXAMPROD", StringComparison.InvariantCultureIgnoreCase) ||
                   string.Equals(product.ProductTypeCode, "BADGE", StringComparison.InvariantCultureIgnoreCase)))));
            // Shipping waiver is locked for zero-priced products, whose value SetDefaults copies
            // from the product.
            set_ReadOnly("WaiveShippingFlag", product != null && product.ZeroPriceFlag);

            // The agency discount is locked for fund products outside CASH, PLEDGE and
            // MATCHING_GIFT. The type is read from ProductInfo, not from the chosen parent
            // product.
            set_ReadOnly("AgencyDiscountPct", (TIMSS.Common.Utilities.StringsEqual(product.Subsystem, "FND") && !TIMSS.Common.Utilities.StringInArr(ProductInfo.ProductTypeCode, new string[] { "CASH", "PLEDGE", "MATCHING_GIFT" })));
        }

        private bool GetDefaultFulfillFrequency()
        {
            bool bdefaultfulfillfrequency = false;
            ApplicationOrganizationUnitAdvertisingProdDefaults appdefaultadvertising = (ApplicationOrganizationUnitAdvertisingProdDefaults)GetCollectionReadOnly(NamespaceEnum.ApplicationInfo, "ApplicationOrganizationUnitAdvertisingProdDefaults");
            // Advertising defaults are keyed on organization, unit and product type. Zero or
            // several matches yield false.
            appdefaultadvertising.Fill(BusinessContext.OrgId, BusinessContext.OrgUnitId, ProductInfo.ProductTypeCode);
            if (appdefaultadvertising.Count == 1)
            {
                bdefaultfulfillfrequency = appdefaultadvertising[0].DefaultFulfillsFreqFlag;
            }
            return bdefaultfulfillfrequency;
        }

        private decimal GetSalesCommissionPct(string subSystem)
        {
            decimal defPct = 0;
            ApplicationOrganizationUnitSalesCommissions appSalesComm = (ApplicationOrganizationUnitSalesCommissions)GetCollectionReadOnly(NamespaceEnum.ApplicationInfo, "ApplicationOrganizationUnitSalesCommissions");
            // Commission defaults are keyed on organization, unit and subsystem. The result is 0
            // unless exactly one row matches.
            appSalesComm.Fill(BusinessContext.OrgId, BusinessContext.OrgUnitId, subSystem);
            if (appSalesComm.Count == 1)
            {
                defPct = appSalesComm[0].DefaultCommissionPercent;
            }
            return defPct;
        }

        public virtual void SetDefaultShortPayProcCodeForFundProduct()
        {
            // Set default Short Pay Processing Code for fund products
            if (TIMSS.Common.Utilities.StringInArr(ProductInfo.ProductTypeCode, new string[] { "CASH", "MEMO" }))
            {
                // The value is written only when it differs from the target code.
                if (!TIMSS.Common.Utilities.StringsEqual(ShortPayProcCode, "ADJUST"))
                {
                    ShortPayProcCode = "ADJUST";
                }
            }
            else
            {
                if (!TIMSS.Common.Utilities.StringsEqual(ShortPayProcCode, "AR"))
                {
                    ShortPayProcCode = "AR";
                }
            }
        }

        public virtual void ChangeDefaultRateFlag(bool isDefaultRate)
        {
            // The product, code and structure must all be present, because siblings are matched by
            // structure and this row by UniqueKey.
            if (ProductInfo != null && RateCode != null 
                && RateCode.Length > 0 && RateStructure !=null 
                && RateStructure.Length > 0)
            {
                // Reset all Rate Codes par Rate Structure to Default = No
                foreach (ProductRateCode objProdRateCode in (ProductRateCodes)Container)
                {
                    // Deleted rows and this row are skipped. Rows in other structures keep their
                    // flags, so each rate structure has its own default. For example, if row A is
                    // the LIST default and B calls SetAsDefaultRate, A loses the flag.
                    if (objProdRateCode.ObjectState != BusinessObjectState.Deleted && objProdRateCode.UniqueKey != UniqueKey
                    && TIMSS.Common.Utilities.StringsEqual(objProdRateCode.RateStructure, RateStructure))
                    {
                        
                        if (isDefaultRate)
                        {
                            objProdRateCode.DefaultRateFlag = false;
                        }
                        else
                        {
                            objProdRateCode.DefaultRateWebFlag = false;
                        }
                    }

                }
            }

        }

        public virtual void SetDefaultsBySubsystem()
        {
            // Default subsystem-based application parameters for ProductInfo, if a subsystem is set.
            switch (ProductInfo.Subsystem)
            {
                case "MBR":
                    // Memberships renew into the same product, code and structure. The code and
                    // structure are whatever SetDefaultRateInfo may have just filled.
                    RenewAsProductCode = ProductInfo.ProductCode;
                    RenewAsRateCode = RateCode;
                    RenewAsRateStructure = RateStructure;
                    ProrateAmountFlag = true;
                    PayFrequencyCode = "I";
                    break;
                case "SUB":
                    ProrateAmountFlag = true;
                    BackIssuesFlag = true;
                    RenewAsProductCode = ProductInfo.ProductCode;
                    RenewAsRateCode = RateCode;
                    RenewAsRateStructure = RateStructure;
                    if (ProductInfo.SubscriptionProduct != null)
                    {
                        // Products with an audit agency code are included in audit, and volume
                        // fulfillment gets 1 unit versus 12 otherwise.
                        if (ProductInfo.SubscriptionProduct.AuditAgencyCode.Length > 0)
                        {
                            IncludeInAuditFlag = true;
                        }
                        GraceUnits = ProductInfo.SubscriptionProduct.DefaultGraceUnits;
                        NumberOfUnits = TIMSS.Common.Utilities.StringsEqual(ProductInfo.SubscriptionProduct.FulfillmentTypeCode, "VOLUME") ? 1 : 12;
                    }
                    PayFrequencyCode = "I";
                    break;
                case "MTG":
                case "XBT":
                    // For MTG, MaxBadges is 1 except for EXAMPROD, F, COURSE and EXAMPROCT types.
                    // XBT falls through and gets 0.
                    MaxBadges = TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "MTG") &&
                        (!TIMSS.Common.Utilities.StringInArr(ProductInfo.ProductTypeCode, new string[] { "EXAMPROD", "F", "COURSE", "EXAMPROCT" })) ? 1 : 0;
                    break;
                case "ADV":
                    WaiveShippingFlag = true;
                    // Commission and fulfil-frequency come from the organization-unit defaults.
                    // The earned-page credit copies the fulfil-frequency value, and the agency
                    // discount comes from the cached organization unit.
                    SalesCommissionPercent = GetSalesCommissionPct("ADV");
                    AdvertisingFulfillsFrequencyFlag = GetDefaultFulfillFrequency();
                    CreditsAdvertisingEarnedPageFlag = AdvertisingFulfillsFrequencyFlag;
                    AgencyDiscountPct = CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId).DefaultAdvertisingAgencyDiscPercent;
                    break;
                case "FND":
                    SetDefaultShortPayProcCodeForFundProduct();
                    // Pledge funds take their period count and payment frequency from the FND
                    // application parameters.
                    if (TIMSS.Common.Utilities.StringsEqual(ProductInfo.Subsystem, "FND") && TIMSS.Common.Utilities.StringsEqual(ProductInfo.ProductTypeCode, "PLEDGE"))
                    {
                        NumberOfUnits = CachedApplicationParameter.GetParameterValue<int>("FND", "DEFAULT_PLEDGE_PERIODS");
                        PayFrequencyCode = CachedApplicationParameter.GetParameterValue<string>("FND", "DEFAULT_PLEDGE_PYMT_FREQUENCY");
                    }
                    break;
                case "TRN":
                    if (this.ProductInfo != null && this.ProductInfo.TranscriptProduct != null)
                    {
                        // Transcript subscriptions get the service time limit as units, and other
                        // TRN types get 0. Nothing is set when no transcript product exists.
                        NumberOfUnits = TIMSS.Common.Utilities.StringsEqual(this.ProductInfo.ProductTypeCode, "SUBSCRIPTION") ? ProductInfo.TranscriptProduct.TimeLimitOnService : 0;
                    }
                    break;
            }
        }

        public virtual void SetDefaultRateFlag()
        {
            // Nothing happens unless a product, code and structure are all present.
            if (ProductInfo != null && !string.IsNullOrEmpty(RateCode) && !string.IsNullOrEmpty(RateStructure))
            {
                // does this subsystem have a default rate structure?
                if (ProductInfo.SubsystemRateDefaults.Count > 0)
                {
                    // We're only going to set the RateFlags to 'Y' if the Rate Code is defined as a default.
                    RateStructureDefaultRate drDefault = null;
                    // Entries are matched with ordinal equality on structure and default code.
                    drDefault = ProductInfo.SubsystemRateDefaults.Find(x => x.RateStructure == RateStructure
                                                                            && x.DefaultRateCode == RateCode);

                    if (drDefault != null) // default found!
                    {
                        // A matching entry flagged as the structure default sets both flags and
                        // returns early, leaving NumberOfUnits untouched.
                        if (drDefault.DefaultRateStuctureRateFlag)
                        {
                            DefaultRateFlag = true;
                            DefaultRateWebFlag = true;
                            return;
                        }
                    }
                }

                // This logic is clunky, but it augments the situation where the above code-block fails due to no "default" rate code setup.
                SetDefaultForFirstRateCode();

                // This runs for every subsystem. Validate later zeroes it for subsystems other
                // than MBR and SUB.
                NumberOfUnits = GetDefaultUnits();
            }
        }

        /// <summary>
        /// Only sets flags to true and does not clear them. Clearing siblings is left to
        /// ChangeDefaultRateFlag.
        /// </summary>
        public virtual void SetDefaultForFirstRateCode()
        {
            int cnt = 0;
            int cntWeb = 0;

            foreach (Generated.ProductInfo.ProductRateCode Row in (ProductRateCodes)Container)
            {
                // Non-deleted container rows in this structure are counted with case-sensitive
                // equality.
                if (Row.ObjectState != BusinessObjectState.Deleted && string.Equals(Row.RateStructure, RateStructure))
                {
                    // counting only undeleted records
                    cnt++;
                }
            }

            // A row alone in its structure becomes both default and web default.
            if (cnt == 1)
            {
               DefaultRateFlag = true;
               DefaultRateWebFlag = true;
            }
            else
            {
                // The count is reused to tally standard defaults, and this row counts too if its
                // flag is already set.
                cnt = 0;
                foreach (Generated.ProductInfo.ProductRateCode Row in (ProductRateCodes)Container)
                {
                    // counting all existing default rate flags for current rate structure
                    if (Row.ObjectState != BusinessObjectState.Deleted && string.Equals(Row.RateStructure, RateStructure) && Row.DefaultRateFlag)
                    {
                        cnt++;
                    }

                    // counting all existing default web rate flags for current rate structure
                    if (Row.ObjectState != BusinessObjectState.Deleted && string.Equals(Row.RateStructure, RateStructure) && Row.DefaultRateWebFlag)
                    {
                        cntWeb++;
                    }
                }

                // Each flag is set only when no row in the structure holds it. For example, with
                // one standard default and no web default among three rows, only
                // DefaultRateWebFlag is set here.
                if (cnt == 0)
                {
                    DefaultRateFlag = true;
                }

                if (cntWeb == 0)
                {
                    DefaultRateWebFlag = true;
                }
            }
        } 

        #region SetDefaultRateInfo IQA
        /// <summary>
        /// Sets the default RateStructure and the default RateCode from the product's subsystem notebook.
        /// </summary>
        public virtual void SetDefaultRateInfo()
        {
            // Only new rows with a product receive the subsystem default pair.
            if (ProductInfo != null && this.ObjectState == BusinessObjectState.Added)
            {       
                RateStructureDefaultRate oSystemDefault = GetDefaultRateStructure();      
                ProductRateCode oRateCode = null;
                if (oSystemDefault != null)
                {
                    // The pair is looked up in the product's collection with ordinal equality.
                    oRateCode = (ProductRateCode)ProductInfo.RateCodes.Find(X => X.RateStructure == oSystemDefault.RateStructure && X.RateCode == oSystemDefault.DefaultRateCode);
                    if (oRateCode == null)// does not exist in Collection
                    {
                        // This row takes the default structure and code only when no row has them
                        // yet. The description comes from the cached RATE code for the product's
                        // subsystem.
                        this.RateStructure = oSystemDefault.RateStructure;
                        this.RateCode = oSystemDefault.DefaultRateCode;
                        this.Description = CachedApplicationCode.GetCachedData(this.BusinessContext, ProductInfo.Subsystem, "RATE", RateCode).Description;
                    }
                }
            }
        }

        private RateStructureDefaultRate GetDefaultRateStructure()
        {
            RateStructureDefaultRate rateInfoSubsys = null;
            // With no subsystem rate defaults loaded, the result is null.
            if (ProductInfo.SubsystemRateDefaults.Expand().Count > 0) //if there are some Rates defined in the Collection
            {
                // The first entry flagged as the structure default for the product's subsystem is
                // taken. The predicate also requires the product's organization and unit to match
                // its business context.
                rateInfoSubsys = ProductInfo.SubsystemRateDefaults.Find(x => x.DefaultRateStuctureRateFlag == true 
                                                                        && x.Subsystem == ProductInfo.Subsystem 
                                                                        && (ProductInfo.OrganizationId == this.ProductInfo.BusinessContext.OrgId 
                                                                        && ProductInfo.OrganizationUnitId == this.ProductInfo.BusinessContext.OrgUnitId));
            }
            return rateInfoSubsys;
        }
        #endregion

        #endregion

        #endregion

    }
}
