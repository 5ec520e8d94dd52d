using System;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated.ApplicationInfo;
using Milerel.API.Core.Validation;
using Milerel.Logging;
using Milerel.API.Generated;
using System.Data;
using Milerel.API.Core;
using Milerel.API.Generated.GlobalDataCacheInfo;
using System.Collections.Generic;

namespace Milerel.API.Base.ProductInfo
{
	[Serializable]
	public class ProductCommon
	{
			#region Logger
	
			private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");

		#endregion
	    #region Properties

        public static ProductCommon HelperObject
        {
            // Resolved through the framework's helper-singleton lookup, so the instance returned
            // may be a registered override of this class rather than this class itself.
            get { return Global.GetHelperSingleton<ProductCommon>(TIMSS.Enumerations.NamespaceEnum.ProductInfo, "ProductCommon"); }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Method to create default rate code for newly create product
        /// </summary>
        /// <param name="oProduct">Product object</param>
        /// <param name="productRateCodes">Product rate code collection</param>
        /// <param name="rateDefaults"> Rate defaults collection</param>
        public virtual void CreateDefaultRateCode(Milerel.API.Generated.ProductInfo.Product oProduct, Milerel.API.Generated.ProductInfo.ProductRateCodes productRateCodes, Milerel.API.Generated.ProductInfo.RateStructureDefaultRates rateDefaults)
        {
            // Defaults are only seeded for a product that has not been saved yet and still has no
            // rate codes, so running this again never duplicates rows or overwrites codes the user
            // already entered.
            if (oProduct != null && oProduct.ObjectState == TIMSS.Enumerations.BusinessObjectState.Added
                && IsDefaultRateDefined(rateDefaults) && productRateCodes.Count == 0)
            {
                // The loop reads the product's own subsystem rate defaults; the rateDefaults
                // argument only gates whether any default is flagged at all.
                foreach (RateStructureDefaultRate defaultRateStructure in oProduct.SubsystemRateDefaults.Expand())
                {
                    if (defaultRateStructure.DefaultRateStuctureRateFlag)
                    {
                        ProductRateCode oProductRate = (Milerel.API.Base.ProductInfo.ProductRateCode)productRateCodes.Add();
                        oProductRate.ProductId = oProduct.ProductId;
                        oProductRate.RateStructure = defaultRateStructure.RateStructure;
                        oProductRate.RateCode = defaultRateStructure.DefaultRateCode;
                        // Find returns null when no cached structure matches, and reading
                        // Description then throws, so every flagged default must exist in the
                        // cached rate structures for this org and org unit.
                        oProductRate.Description = CachedRateStructure.GetCachedData(oProduct.BusinessContext, oProduct.BusinessContext.OrgId, oProduct.BusinessContext.OrgUnitId).Find(x => x.RateStructure == oProductRate.RateStructure).Description;
                        oProductRate.DefaultRateFlag = true;
                        oProductRate.DefaultRateWebFlag = true;
                    }
                }
            }
        }

        /// <summary>
        /// Method to validate the zero pricing flags of the Product.
        /// </summary>
        /// <param name="compositeProduct">Product business object</param>
        /// <param name="oProduct">Product object</param>
        /// <returns>True/False</returns>
        public virtual bool ValidateZeroPriceFlag(Milerel.API.Core.BusinessObject compositeProduct, Milerel.API.Generated.ProductInfo.Product oProduct)
        {
            // Clears a stale scheduled-pricing issue on every call, even when nothing below raises
            // it again.
            compositeProduct.ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_SCHEDULED_PRICING_REQUIRED_ISSUE", compositeProduct, null));
            // Compares against the value last loaded, not the edited one, so the checks below can
            // tell an unchanged flag from one just switched.
            bool wasZeroPriceFlag = string.Equals(Convert.ToString(oProduct.get_GetOriginalPropertyValue("ZeroPriceFlag")), "Y", StringComparison.InvariantCulture);
            int ordersCountForProduct = GetOrdersCountForProduct(compositeProduct.BusinessContext, oProduct);
            // Once any order line references the product, the zero-price setting is frozen; the
            // else branch reports any attempt to flip it.
            if (ordersCountForProduct == 0) //can only modify this if no orders exist
            {
                if (oProduct.ZeroPriceFlag)
                {
                    //zero priced products must "create transactions"
                    compositeProduct.set_ReadOnly("CreateTransactionFlag", false);
                    // The property is unlocked just long enough to write it and then locked again,
                    // because setting a read-only property would be refused.
                    oProduct.CreateTransactionFlag = false;
                    compositeProduct.set_ReadOnly("CreateTransactionFlag", true);
                    //zero priced products cannot have direct prices
                    if (oProduct.DirectPriceUpdateFlag)
                    {
                        // The flag may already be locked from an earlier pass, so it is unlocked
                        // before it can be cleared.
                        if (!compositeProduct.get_CanWrite("DirectPriceUpdateFlag"))
                        {
                            compositeProduct.set_ReadOnly("DirectPriceUpdateFlag", false);
                        }
                        oProduct.DirectPriceUpdateFlag = false;
                    }
                    if (oProduct.MembersOnlyFlag)
                    {
                        //zero priced products cannot be members only products
                        oProduct.MembersOnlyFlag = false;
                    }
                }
                // Runs whether or not the product is zero priced, so turning the flag off unlocks
                // direct price updates again.
                compositeProduct.set_ReadOnly("DirectPriceUpdateFlag", oProduct.ZeroPriceFlag);

                if (oProduct.ZeroPriceFlag)
                {
                    //zero priced products cannot be one-price products
                    oProduct.OnePriceOnlyFlag = false;
                    // Every rate code gets free shipping and has that choice locked.
                    foreach (ProductRateCode rate in oProduct.RateCodes.Expand())
                    {
                        rate.WaiveShippingFlag = true;
                        rate.set_ReadOnly("WaiveShippingFlag", true);
                    }
                }
            }
            else
            {
                // With orders present, any difference from the loaded value is refused, in either
                // direction.
                if (oProduct.ZeroPriceFlag != wasZeroPriceFlag)
                {
                    compositeProduct.ValidationIssues.Assert(true, new IssueBase("PRODUCT_CANNOT_CHANGE_ZERO_PRICE_ISSUE", compositeProduct, string.Empty, null));
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Method to validate the product accounts
        /// </summary>
        /// <param name="compositeProduct">Product business object</param>
        /// <param name="oProduct">Product object</param>
        /// <param name="accounts">Product  accounts collection</param>
        public virtual void ValidateProductAccount(Milerel.API.Core.BusinessObject compositeProduct, Milerel.API.Generated.ProductInfo.Product oProduct, Milerel.API.Generated.ProductInfo.ProductAccounts accounts)
        {
            ClearValidationType(compositeProduct, "PRODUCT_FINANCIAL_ACCOUNT_ISSUE");

            // if there are no records in accounts or if current is FND Product and account setup is not required for FND Product then flag for ValidationIssue
            if (accounts.Expand().Count == 0 && (!oProduct.IsFNDProduct || oProduct.IsAccountSetupRequiredForFNDProduct))
            {
                compositeProduct.ValidationIssues.Assert(true, new IssueBase("PRODUCT_FINANCIAL_ACCOUNT_ISSUE", compositeProduct, string.Empty, new string[] { "Account Setup is not done for the product" }));
                return;
            }

            bool isPledgeProduct = string.Equals(oProduct.ProductTypeCode, "PLEDGE", StringComparison.InvariantCulture)
                            || string.Equals(oProduct.ProductTypeCode, "MATCHING_GIFT", StringComparison.InvariantCulture);

            bool isInKindProduct = string.Equals(oProduct.ProductTypeCode, "INKIND", StringComparison.InvariantCulture);

            bool isAssetProduct = string.Equals(oProduct.ProductTypeCode, "ASSET", StringComparison.InvariantCulture)
                            || string.Equals(oProduct.ProductTypeCode, "STOCK", StringComparison.InvariantCulture);

            // An account issue raised earlier stops the loop from reporting more, so at most one
            // missing-account message is shown at a time.
            bool hasAccountIssue = compositeProduct.ValidationIssues.Contains(IssueBase.GetIssueKey("PRODUCT_FINANCIAL_ACCOUNT_ISSUE", compositeProduct, null));

            // Each row is checked on its own; one gap in any row is enough to fail.
            foreach (ProductAccount account in accounts)//Could be more than, multiple accounts because of multi divisions
            {
                // In-kind and asset products are checked for just their one specific account; the
                // receivable set below applies to all other types.
                if (isInKindProduct && !hasAccountIssue)
                {
                    IsAccountInvalid(compositeProduct, account.InKindExpenseAccount, "Inkind Expense Account is not defined", ref hasAccountIssue);
                }
                else if (isAssetProduct && !hasAccountIssue)
                {
                    IsAccountInvalid(compositeProduct, account.FundRaisingAssetAccount, "Fundraising Asset Account is not defined", ref hasAccountIssue);
                }
                else if (!hasAccountIssue)
                {
                    IsAccountInvalid(compositeProduct, account.ARAccount, "AR Account is not defined", ref hasAccountIssue);
                    IsAccountInvalid(compositeProduct, account.PplAccount, "PPL Account is not defined", ref hasAccountIssue);
                    IsAccountInvalid(compositeProduct, account.WriteOffAccount, "WriteOff Account is not defined", ref hasAccountIssue);

                    // Pledge and matching-gift products still need the AR, PPL and write-off
                    // accounts, but not the discount and cancellation ones.
                    if (!isPledgeProduct) //All below Accounts are not required for Pledge Product
                    {
                        IsAccountInvalid(compositeProduct, account.AgencyDiscAccount, "Agency Discount Account is not defined", ref hasAccountIssue);
                        IsAccountInvalid(compositeProduct, account.AgencyDeferredDiscAccount, "Agency Deferred Discount Account is not defined", ref hasAccountIssue);

                        IsAccountInvalid(compositeProduct, account.DiscountAccount, "Discount Account is not defined", ref hasAccountIssue);
                        IsAccountInvalid(compositeProduct, account.DeferredDiscountAccount, "Deferred Discount Account is not defined", ref hasAccountIssue);

                        IsAccountInvalid(compositeProduct, account.CancellationAccount, "Cancellation Account is not defined", ref hasAccountIssue);
                    }
                }
            }
        }


        /// <summary>
        /// Method to validate  the Rate code
        /// </summary>
        /// <param name="compositeProduct">Product business object</param>
        /// <param name="oProduct">Product object</param>
        /// <returns>True/False</returns>
        public virtual bool ValidateRateCode(Milerel.API.Core.BusinessObject compositeProduct, Milerel.API.Generated.ProductInfo.Product oProduct)
        {
            ClearValidationType(compositeProduct, "PRODUCT_RATE_CODE_INVALID_ISSUE");

            CachedRateStructure oDefaultRateStructure = CachedRateStructure.GetCachedData(oProduct.BusinessContext, oProduct.BusinessContext.OrgId, oProduct.BusinessContext.OrgUnitId).Find(x => x.DefaultStructureFlag);
            if (oDefaultRateStructure == null)
            {
                compositeProduct.ValidationIssues.Assert(true, new IssueBase("PRODUCT_RATE_CODE_INVALID_ISSUE", compositeProduct, string.Empty, new string[] { "Default rate structure is not defined" }));
                return false;
            }

            // The default rate code must belong to the org's default rate structure; a default
            // flag on a code from another structure does not count.
            ProductRateCode oRateCode = (Milerel.API.Base.ProductInfo.ProductRateCode)oProduct.RateCodes.Expand().Find(r => r.DefaultRateFlag && string.Equals(oDefaultRateStructure.RateStructure, r.RateStructure, StringComparison.InvariantCulture)); ;
            if (oRateCode == null)
            {
                compositeProduct.ValidationIssues.Assert(true, new IssueBase("PRODUCT_RATE_CODE_INVALID_ISSUE", compositeProduct, string.Empty, new string[] { "Default rate code is not defined" }));
                return false;
            }
            //Check if pricing, if yes, is there at least one in future who's effective begin date is less than or equal to product available date
            //If yes, product is a future priced product, so proceed.
            //If no, return issue.

            ProductPricingList pricingList = (Milerel.API.Base.ProductInfo.ProductPricingList)oRateCode.PricingList.Expand();

            if (pricingList.Count == 0)
            {
                compositeProduct.ValidationIssues.Assert(true, new IssueBase("PRODUCT_RATE_CODE_INVALID_ISSUE", compositeProduct, string.Empty, new string[] { "No price is defined for default rate code" }));
                return false;
            }

            // Starts true and is cleared as soon as one price covers the available date, so the
            // name holds the opposite of its meaning. For example, with available date 1 March, a
            // price from 1 Jan with no end date clears it, but one starting 1 April does not.
            bool futurePricingAvailable = true;

            string siteLicenseCurrencyCode = CachedApplicationOrganization.GetCachedData(compositeProduct.BusinessContext, compositeProduct.BusinessContext.OrgId).CurrencyCode;//Currency for Organization
            // An empty lock code means the product sells in the organization's currency.
            string productCurrencyCode = oProduct.CurrencyLockCode.Length > 0 ? oProduct.CurrencyLockCode : siteLicenseCurrencyCode;

            bool haveOrgCurrencyPrice = false;
            bool haveLockedCurrencyPrice = false;

            foreach (ProductPricing pricing in pricingList)
            {
                // An unset end date (DateTime.MinValue) means the price never ends.
                bool hasFuturePricingDateExpression = pricing.PriceEndDate == DateTime.MinValue || pricing.PriceEndDate > oProduct.AvailableDate;
                bool isPricingBegindateLessThanEqualAvailableDateExpression = pricing.PriceBeginDate <= oProduct.AvailableDate;

                if (hasFuturePricingDateExpression && isPricingBegindateLessThanEqualAvailableDateExpression)
                {
                    futurePricingAvailable = false;
                }

                if (string.Equals(pricing.CurrencyCode, siteLicenseCurrencyCode, StringComparison.InvariantCulture))
                {
                    haveOrgCurrencyPrice = true;
                }

                if (string.Equals(pricing.CurrencyCode, productCurrencyCode, StringComparison.InvariantCulture))
                {
                    haveLockedCurrencyPrice = true;
                }
            }

            if (futurePricingAvailable)
            {
                compositeProduct.ValidationIssues.Assert(true, new IssueBase("PRODUCT_RATE_CODE_INVALID_ISSUE", compositeProduct, string.Empty,
                                new string[] { "At least one price must be defined with a 'Valid from' date that is equal to the product 'Available from' date." }));
                return false;
            }

            // Only one currency rule applies at a time: unlocked products need a price in the org
            // currency, and locked products need one in the locked currency.
            if(oProduct.CurrencyLockCode.Length == 0 && !haveOrgCurrencyPrice )
            {
                string errorMessage = "No price has been set up in " + CachedApplicationCurrency.GetCachedData(compositeProduct.BusinessContext, siteLicenseCurrencyCode).Description
                                        + " and no other currency has been 'locked' for this product.";

                compositeProduct.ValidationIssues.Assert(true, new IssueBase("PRODUCT_RATE_CODE_INVALID_ISSUE", compositeProduct, string.Empty, new string[] { errorMessage }));
                return false;
            }

            if(oProduct.CurrencyLockCode.Length > 0 && !haveLockedCurrencyPrice)
            {
                string errorMessage = "This product has been locked to " + CachedApplicationCurrency.GetCachedData(compositeProduct.BusinessContext, productCurrencyCode).Description + ", but no price has been defined in that currency.";
                compositeProduct.ValidationIssues.Assert(true, new IssueBase("PRODUCT_RATE_CODE_INVALID_ISSUE", compositeProduct, string.Empty, new string[] { errorMessage }));
            }

            // Valid when no issue is left, including ones left by other checks.
            return compositeProduct.ValidationIssues.Count == 0;
        }

        /// <summary>
        /// Method to validate the product revenue recognition 
        /// </summary>
        /// <param name="compositeProduct">Product business object</param>
        /// <param name="oProduct">Product object</param>
        /// <returns>True/False</returns>
        public virtual bool ValidateRevenueRecognition(Milerel.API.Core.BusinessObject compositeProduct, Milerel.API.Generated.ProductInfo.Product oProduct)
        {
            ClearValidationType(compositeProduct, "PRODUCT_REVENUE_RECOGNITION_ISSUE");

            //Master and Financial Account can be multiple.
            //All combinations has to be validated against the current Order Year Fiscal dates.
            //In case if there are no available accounts match the current Order Year make sure something fall in future ( so raise issue )
            // Finally, there must be at least one revenue distribution account

            ProductRevenueDistribution validAccount = null;

            foreach (ProductRevenueDistributionMaster distributionMaster in oProduct.RevenueDistributionMasters.Expand())
            {
                foreach (ProductRevenueDistribution account in distributionMaster.RevenueAccounts.Expand())
                {
                    // An end date that is missing in the data row counts as open ended; only one
                    // account has to cover the available date.
                    if (account.EffectiveBeginDate <= oProduct.AvailableDate && (account.EffectiveEndDate >= oProduct.AvailableDate || account.SourceRow.IsNull("EFFECTIVE_END_DATE")))
                    {
                        validAccount = account;
                    }
                }
            }

            if (validAccount == null)//No valid account available
            {
                compositeProduct.ValidationIssues.Assert(true, new IssueBase("PRODUCT_REVENUE_RECOGNITION_ISSUE", compositeProduct, string.Empty, new string[] { "Product revenue distribution is not defined" }));
            }
            // Like ValidateRateCode, this returns false when any issue at all is present.
            return compositeProduct.ValidationIssues.Count == 0;
        }

        /// <summary>
        /// Method to Validate account
        /// </summary>
        /// <param name="oProduct">Product object</param>
        /// <param name="account">Account code</param>
        /// <param name="errorMessage">Error message</param>
        /// <param name="hasAccountIssue">Has account issue returns true/false</param>
        private void IsAccountInvalid(Milerel.API.Core.BusinessObject oProduct, string account, string errorMessage, ref bool hasAccountIssue)
        {
            // The account is checked with Length, so a null account code throws here and does not
            // count as missing.
            if (account.Length == 0 && !hasAccountIssue)
            {
                oProduct.ValidationIssues.Assert(true, new IssueBase("PRODUCT_FINANCIAL_ACCOUNT_ISSUE", oProduct, string.Empty, new string[] { errorMessage }));
                hasAccountIssue = true;
            }
        }

        /// <summary>
        /// Method to valid product dates
        /// </summary>
        /// <param name="compositeProduct">Product business object</param>
        /// <param name="oProduct">Product object</param>
        /// <returns>True/False</returns>
        public virtual bool ValidateProductDates(Milerel.API.Core.BusinessObject compositeProduct, Milerel.API.Generated.ProductInfo.Product oProduct)
        {
            bool returnValue = true;
            //remove the invalid dates issue - this simply lets us highlight when multiple issues exist
            oProduct.ValidationIssues.Assert(false, new IssueBase("PRODUCT_INVALID_DATES_ISSUE", oProduct, string.Empty, null));

            //Product Expiration date cannot be before the product available date
            if (oProduct.ExpirationDate != DateTime.MinValue && oProduct.ExpirationDate < oProduct.AvailableDate)
            {
                compositeProduct.ValidationIssues.Assert(true, new IssueBase("PRODUCT_INVALID_DATES_ISSUE", compositeProduct, string.Empty, new string[] { "Expiration date cannot be before the product availability date." }));
                returnValue = false;
            }

            if (!returnValue)
            {
                return false;
            }
            else
            {
                compositeProduct.ValidationIssues.Assert(false, new IssueBase("PRODUCT_INVALID_DATES_ISSUE", compositeProduct, string.Empty, null));
                return true;
            }

        }

        /// <summary>
        /// Method to validate product setup
        /// </summary>
        /// <param name="compositeProduct">Product business object</param>
        /// <param name="oProduct">Product object</param>
        /// <returns>True/False</returns>
        public virtual bool IsProductSetUpValid(Milerel.API.Core.BusinessObject compositeProduct, Milerel.API.Generated.ProductInfo.Product oProduct)
        {
            bool isProductValid = true;
            bool isAccountRequired = IsAccountRequired(oProduct);

            // A date failure is kept, and the zero price flag is still validated after it.
            isProductValid = ValidateProductDates(compositeProduct, oProduct);

            isProductValid = ValidateZeroPriceFlag(compositeProduct, oProduct) && isProductValid;

            // Products that need no accounts skip the finance checks, and their validity comes
            // only from the auto-validation parameter.
            if (isProductValid && !isAccountRequired)
            {
                //ORD - > AUTO_VALIDATE_PRODUCT_SETUP = N
                //       Product Setup Validation is done manually
                //AUTO_VALIDATE_PRODUCT_SETUP =Y
                //       Product will get automatically validats once when it saved.

                isProductValid = CachedApplicationParameter.GetParameterValue<bool>("ORD", "AUTO_VALIDATE_PRODUCT_SETUP");
            }
            if (isProductValid && isAccountRequired)
            {
                // Has the same outer and inner count test, so the real condition is the
                // fundraising exemption.
                if (oProduct.Accounts.Expand().Count == 0) //Validate for Account only if its not FND Product, or if its FND product product sub type required account setup
                {
                    if (oProduct.Accounts.Expand().Count == 0 && (!oProduct.IsFNDProduct || oProduct.IsAccountSetupRequiredForFNDProduct))
                    {
                        isProductValid = false;
                    }
                }
                if (isProductValid)
                {
                    if (oProduct.RateCodes.Expand().Count == 0)
                    {
                        isProductValid = false;
                    }
                    else
                    {
                        isProductValid = ValidateRateCode(compositeProduct, oProduct);
                    }
                }
                if (isProductValid)
                {
                    if (oProduct.RevenueDistributionMasters.Expand().Count == 0)
                    {
                        isProductValid = false;
                    }
                    else
                    {
                        isProductValid = ValidateRevenueRecognition(compositeProduct, oProduct);
                    }
                }
            }
            return isProductValid;
        }

        /// <summary>
        /// Method to Clear Validation Type
        /// </summary>
        /// <param name="oProduct">Product object</param>
        /// <param name="validationType">validationType</param>
        private void ClearValidationType(Milerel.API.Core.BusinessObject oProduct, string validationType)
        {
            // Iterates a copy, because removing from the live collection during foreach would
            // break the enumeration.
            foreach (IssueBase issue in new System.Collections.ArrayList(oProduct.ValidationIssues))
                if (string.Equals(issue.Key, IssueBase.GetIssueKey(validationType, oProduct, null), StringComparison.InvariantCulture))
                    oProduct.ValidationIssues.Remove(issue);
        }

        /// <summary>
        /// Method to check the product is parent product or not
        /// </summary>
        /// <param name="BO">Product Business object</param>
        /// <returns>True/False</returns>
        public virtual bool IsParentProduct(Milerel.API.Core.BusinessObject BO)
        {
            return TIMSS.Common.Utilities.StringsEqual(Convert.ToString(BO.GetPropertyValue("ParentProduct")), Convert.ToString(BO.GetPropertyValue("ProductCode")));
        }

        /// <summary>
        /// Method to get product category image
        /// </summary>
        /// <param name="oProduct">Product object</param>
        /// <param name="categoryName">Category name</param>
        /// <param name="context">Busniess context</param>
        /// <returns>Image Resource</returns>
        public virtual Milerel.API.Generated.ApplicationInfo.ApplicationResource GetProductCategoryImage(Milerel.API.Generated.ProductInfo.Product oProduct, string categoryName, Milerel.API.Core.BusinessContext context)
        {
            if (oProduct != null && context != null && !string.IsNullOrEmpty(categoryName))
            {
                List<CachedApplicationCode> applicationCode = CachedApplicationCode.GetCachedData(context, "ORD", "PRODUCT_CATEGORY");
                if (applicationCode != null)
                {
                    Milerel.API.Generated.ProductInfo.ProductCategory oCurrentProductCategory = null;
                    Milerel.API.Generated.ProductInfo.ProductCategories oProductCategories = (Milerel.API.Generated.ProductInfo.ProductCategories)Global.GetCollection(context, TIMSS.Enumerations.NamespaceEnum.ProductInfo, "ProductCategories");
                    oProductCategories.Filter.Add("ProductId", oProduct.ProductId.ToString());
                    oProductCategories.Filter.Add("Category", categoryName);
                    oProductCategories.Fill();
                    if (oProductCategories.Count > 0)
                    {
                        oCurrentProductCategory = (Milerel.API.Generated.ProductInfo.ProductCategory)oProductCategories[0];
                        // Only the first matching category row is used.
                        CachedApplicationCode categoryCode = applicationCode.Find(x => x.Code == oCurrentProductCategory.Category);
                        if (categoryCode != null && categoryCode.ResourceId > 0)
                        {
                            ApplicationResources appResources = (ApplicationResources)Global.GetCollection(context, TIMSS.Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationResources");
                            appResources.Fill(categoryCode.ResourceId.ToString());
                            // A resource only counts when its type is IMAGE; any other type gives
                            // null.
                            if (appResources != null && appResources.Count > 0 && appResources[0].ResourceTypeCode.ToUpper() == "IMAGE")
                            {
                                return appResources[0];
                            }
                        }
                    }
                    return null;
                }
            }
            return null;
        }

        /// <summary>
        /// Method to check whether default rate structure is available
        /// </summary>
        /// <param name="oProduct">Product object</param>
        /// <returns>True/False</returns>
        public static bool IsDefaultStructureAvailable(Milerel.API.Generated.ProductInfo.Product oProduct)
        {
            CachedRateStructure oDefaultStructure = null;

            oDefaultStructure = CachedRateStructure.GetCachedData(oProduct.BusinessContext, oProduct.BusinessContext.OrgId, oProduct.BusinessContext.OrgUnitId).Find(x => x.DefaultStructureFlag);
            if (oDefaultStructure == null)
            {
                return false;
            }

            return (oDefaultStructure.RateStructure != null);
        }

        /// <summary>
        /// Method to get default rate structure
        /// </summary>
        /// <param name="rateDefaults">Rate default collection</param>
        /// <returns>Rate structure</returns>
        public static RateStructureDefaultRate GetDefaultRateStructure(RateStructureDefaultRates rateDefaults)
        {
            RateStructureDefaultRate defaultRateStructure = null;
            // Expand loads the rows first so that Find searches the full collection.
            if (rateDefaults.Expand().Count > 0)
            {
                defaultRateStructure = rateDefaults.Find(x => x.DefaultRateStuctureRateFlag);
            }

            return defaultRateStructure;
        }

        /// <summary>
        /// Method to check the default structure is defined
        /// </summary>
        /// <param name="rateDefaults">Rate default collection</param>
        /// <returns></returns>
        public static bool IsDefaultRateDefined(RateStructureDefaultRates rateDefaults)
        {
            return GetDefaultRateStructure(rateDefaults) != null;
        }

        /// <summary>
        /// Metod to check account required or not
        /// </summary>
        /// <param name="oProduct">Product object</param>
        /// <returns>True/False</returns>
        public virtual bool IsAccountRequired(Milerel.API.Generated.ProductInfo.Product oProduct)
        {
            bool isAccountRequired = oProduct.CreateTransactionFlag
                                || ((!oProduct.IsPackageProduct)
                                        && (!oProduct.ZeroPriceFlag));

            bool isComponentOnlyStandingINVProduct = oProduct.IsINVProduct
                                                && string.Equals(oProduct.ProductTypeCode, "S", StringComparison.InvariantCulture)
                                                && string.Equals(oProduct.PricingMethodCode, "COMP", StringComparison.InvariantCulture);

            bool isUmbrellaProduct = oProduct.IsUmbrellaProduct;

            // Component-only standing inventory products and umbrella products never require
            // accounts, whatever their flags.
            return !(isComponentOnlyStandingINVProduct
                    || isUmbrellaProduct)
                    && isAccountRequired;
        }

        /// <summary>
        /// Method to get orders count for product
        /// </summary>
        /// <param name="businessContext">Business context</param>
        /// <param name="oProduct">Product object</param>
        /// <returns></returns>
        public static int GetOrdersCountForProduct(Milerel.API.Core.BusinessContext businessContext, Milerel.API.Generated.ProductInfo.Product oProduct)
        {
            // A product that has not been saved cannot have orders, so the query is skipped.
            if (oProduct.ObjectState == TIMSS.Enumerations.BusinessObjectState.Added)
                return 0;
            TIMSS.SqlObjects.RowCountRequest request = new TIMSS.SqlObjects.RowCountRequest("OrdersCount");

            request.Tables.Add("ORDER_DETAIL", "ORDER_DETAIL");

            request.QueryParameters.Add("ORDER_DETAIL", "PRODUCT_ID", "PRODUCT_ID", oProduct.ProductId);

            TIMSS.SqlObjects.IQueryResult result = Global.App.Execute(businessContext, request, new object[] { });
            if (result.Success && result.DataSet.Tables.Count > 0)
            {
                // Assumes the count query returns one row with the count in the first column as an
                // Int32; any other type would make the cast throw.
                return (int)result.DataSet.Tables[0].Rows[0][0];
            }
            return 0;
        }

		#endregion
	}
}
