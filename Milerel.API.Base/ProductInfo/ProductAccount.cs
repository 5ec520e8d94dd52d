/*
 * Extends the generated product account business object with the rules for one general-ledger
 * account row of a product: which GL accounts the row must carry, how its effective dates line up
 * with the product's other account rows, and which fields the user may edit. SetDefaults prepares
 * a new row in order. It loads the product's other account rows, computes a begin date from them,
 * sets tax and revenue recognition defaults, then copies account numbers from the latest saved row
 * or from product-level defaults. OnFillComplete rebuilds the read-only and required flags after a
 * load. Validate checks dates first, normalises dependent fields, runs base validation, then
 * checks required accounts and the tax category. Problems are recorded as validation issues keyed
 * by issue code, this object and, where given, a property name.
 */
using System;
using System.Data;
using System.Linq;
using TIMSS.Enumerations;
using Milerel.API.Core;
using System.Collections.Generic;
using Milerel.API.Core.Validation;
using TIMSS.Common;
using Milerel.Logging;
using TIMSS.SqlObjects;

using Milerel.API.Generated.GeneralLedgerInfo;

namespace Milerel.API.Base.ProductInfo
{
    /// <summary>
    /// Each instance is one account row of the product reached through ProductInfo.
    /// ValidateProductAccount, SetPPlAccount, SetReadonlyRequiredForFundRaising and
    /// SetReadonlyAttributeForAccounts read ProductInfo's members without a null check, so they
    /// need a product to be attached.
    /// </summary>
    [Serializable()]
    public class ProductAccount : Milerel.API.Generated.ProductInfo.ProductAccount
    {
        #region ProductAccount Constructors
            /// <summary>
            /// Serialization constructor; the base class restores all state from the serialization
            /// info.
            /// </summary>
            public ProductAccount(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
                : base(info, context)
            {
            }
            
            public ProductAccount():base()
            {
            }

            /// <summary>
            /// Creates a row owned by the given collection. AppendFilterForRelatedObjects later
            /// looks at that collection's ParentObject to decide whether to filter by product.
            /// </summary>
            public ProductAccount(Milerel.API.Core.BusinessObjectCollection Container)
                : base(Container)
            {
            }

            /// <summary>
            /// Builds the row over an existing data row inside the given collection.
            /// </summary>
            public ProductAccount(Milerel.API.Core.BusinessObjectCollection Container, System.Data.DataRow Row)
                : base(Container, Row)
            {
            }

            public ProductAccount(Milerel.API.Core.Schema Schema)
                : base(Schema)
            {
            }
        #endregion ProductAccount Constructors


        #region ProductAccount BO Extended Properties
        
            /// <summary>
            /// Subsystem
            /// </summary>
            /// <value></value>
            /// <returns></returns>
            public override string Subsystem
            {
                // The subsystem always comes from the owning product, so every subsystem test in
                // this class follows the product. Without a product the result is an empty string
                // rather than null.
                get
                {
                    if (ProductInfo != null)
                    {
                        return ProductInfo.Subsystem;
                    }

                    return "";
                }
            }

            /// <summary>
            /// CanDelete
            /// </summary>
            /// <value></value>
            /// <returns></returns>
            public override bool CanDelete
            {
                // Reading this property runs an order count query and also adds or clears the
                // PRODUCT_ORDER_EXISTS_CANNOT_DELETE_ISSUE as a side effect. Deletion is refused
                // as soon as any order detail line references this product with this account's
                // begin date.
                get
                {
                    if (DoesOrderExistsForAccount())
                    {
                        return false;
                    }
                    return true;
                }
            }
        #endregion


        #region ProductAccount Methods

            /// <summary>
            /// Validates the product account.
            /// </summary>
            public virtual void ValidateProductAccount()
            {
                // Reset
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_FINANCIAL_ACCOUNT_ISSUE", this,
                                                                   nameof(InKindExpenseAccount)));
                // Any account issue this method may raise is removed first, so a field that has
                // since been filled stops reporting. The key is built from the same three parts
                // AddAccountInvalid uses (issue code, this object, property name), which is what
                // lets Remove find the earlier issue.
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_FINANCIAL_ACCOUNT_ISSUE", this,
                                                                   nameof(FundRaisingAssetAccount)));
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_FINANCIAL_ACCOUNT_ISSUE", this,
                                                                   nameof(ARAccount)));
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_FINANCIAL_ACCOUNT_ISSUE", this,
                                                                   nameof(PplAccount)));
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_FINANCIAL_ACCOUNT_ISSUE", this,
                                                                   nameof(WriteOffAccount)));
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_FINANCIAL_ACCOUNT_ISSUE", this,
                                                                   nameof(AgencyDiscAccount)));
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_FINANCIAL_ACCOUNT_ISSUE", this,
                                                                   nameof(AgencyDeferredDiscAccount)));
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_FINANCIAL_ACCOUNT_ISSUE", this,
                                                                   nameof(DiscountAccount)));
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_FINANCIAL_ACCOUNT_ISSUE", this,
                                                                   nameof(DeferredDiscountAccount)));
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_FINANCIAL_ACCOUNT_ISSUE", this,
                                                                   nameof(InKindExpenseAccount)));
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_FINANCIAL_ACCOUNT_ISSUE", this,
                                                                   nameof(CancellationAccount)));

                // The product type decides which accounts are required. InvariantCulture
                // comparison is case-sensitive, so a type code in lower case matches none of these
                // flags and falls into the general branch below.
                var pledge = string.Equals(ProductInfo.ProductTypeCode, "PLEDGE",
                                           StringComparison.InvariantCulture) ||
                             string.Equals(ProductInfo.ProductTypeCode, "MATCHING_GIFT",
                                           StringComparison.InvariantCulture);

                var inKind = string.Equals(ProductInfo.ProductTypeCode, "INKIND",
                                           StringComparison.InvariantCulture);

                var assetOrStock = string.Equals(ProductInfo.ProductTypeCode, "ASSET",
                                                 StringComparison.InvariantCulture) ||
                                   string.Equals(ProductInfo.ProductTypeCode, "STOCK",
                                                 StringComparison.InvariantCulture);

                // The three cases exclude each other. INKIND needs only the in-kind expense
                // account, and ASSET or STOCK needs only the fundraising asset account. Every
                // other type gets the receivable checks: a CASH product, for example, has pledge
                // false and so is checked for all eight accounts in the last branch.
                if (inKind)
                {
                    // In-kind
                    AddAccountInvalid(nameof(InKindExpenseAccount), InKindExpenseAccount,
                                      "Inkind Expense Account is not defined.");
                }
                else if (assetOrStock)
                {
                    // Asset / Stock
                    AddAccountInvalid(nameof(FundRaisingAssetAccount), FundRaisingAssetAccount,
                                      "Fundraising Asset Account is not defined.");
                }
                else
                {
                    // AR, PPL and write-off accounts are required for every type that is neither
                    // in-kind nor asset or stock.
                    AddAccountInvalid(nameof(ARAccount), ARAccount, "AR Account is not defined.");
                    AddAccountInvalid(nameof(PplAccount), PplAccount, "PPL Account is not defined.");
                    AddAccountInvalid(nameof(WriteOffAccount), WriteOffAccount, "WriteOff Account is not defined.");

                    // PLEDGE and MATCHING_GIFT stop after the three accounts above. Other types
                    // must also have both agency discount accounts, both discount accounts and the
                    // cancellation account.
                    if (!pledge)
                    {
                        AddAccountInvalid(nameof(AgencyDiscAccount), AgencyDiscAccount,
                                          "Agency Discount Account is not defined.");
                        AddAccountInvalid(nameof(AgencyDeferredDiscAccount), AgencyDeferredDiscAccount,
                                          "Agency Deferred Discount Account is not defined.");
                        AddAccountInvalid(nameof(DiscountAccount), DiscountAccount,
                                          "Discount Account is not defined.");
                        AddAccountInvalid(nameof(DeferredDiscountAccount), DeferredDiscountAccount,
                                          "Deferred Discount Account is not defined.");
                        AddAccountInvalid(nameof(CancellationAccount), CancellationAccount,
                                          "Cancellation Account is not defined.");
                    }
                }
            }

            /// <summary>
            /// Adds the account invalid.
            /// </summary>
            /// <param name="propertyName">Name of the property.</param>
            /// <param name="propertyValue">The property value.</param>
            /// <param name="errorMessage">The error message.</param>
            protected virtual void AddAccountInvalid(string propertyName, string propertyValue, string errorMessage)
            {
                // Only a null or empty value raises the issue, and the account number itself is
                // not looked up. A filled value adds nothing, so clearing an earlier issue relies
                // on the caller's Remove calls beforehand.
                if (string.IsNullOrEmpty(propertyValue))
                {
                    // The issue carries the property name, so it is tied to that field and can be
                    // removed again by the matching key in ValidateProductAccount.
                    this.ValidationIssues.Assert(true,
                                                 new IssueBase("PRODUCT_FINANCIAL_ACCOUNT_ISSUE", this,
                                                               propertyName, errorMessage));
                }
            }

            /// <summary>
            /// Gets the default begin date.
            /// </summary>
            /// <returns></returns>
            public virtual DateTime GetDefaultBeginDate()
            {
                // DateTime.MinValue serves as "no date" throughout this class. It is what the
                // method returns when no product is attached.
                var beginDate = DateTime.MinValue;
                if (ProductInfo != null)
                {
                    // The server's current date (time stripped) is the fallback when the latest
                    // saved account row has no end date.
                    beginDate = Global.App.ServerDateTime.Date;
                    // Only saved rows count (IsNewObjectFlag false), so the row being created,
                    // which is itself new, is ignored. With no saved row the first account starts
                    // on the product's available date.
                    if (
                        ProductInfo.Accounts.Expand().Cast<ProductAccount>().Count(
                            o => o.IsNewObjectFlag == false) == 0)
                    {
                        beginDate = ProductInfo.AvailableDate;
                    }
                    else
                    {
                        // Otherwise the saved row with the latest begin date is found. The new row
                        // starts the day after that row's end date, so an end date on the 10th
                        // gives a begin date on the 11th.
                        var oLastAddedAccount = ProductInfo.Accounts.Expand()
                                                                  .Cast<ProductAccount>()
                                                                  .Where(o => o.IsNewObjectFlag == false)
                                                                  .OrderByDescending(oItem => oItem.EffectiveBeginDate)
                                                                  .FirstOrDefault();

                        // An open-ended latest row (end date MinValue) leaves the server date
                        // computed above in place.
                        if (oLastAddedAccount != null && oLastAddedAccount.EffectiveEndDate != DateTime.MinValue)
                            beginDate = oLastAddedAccount.EffectiveEndDate.AddDays(1);
                    }
                }
                return beginDate;
            }

            /// <summary>
            /// To Validate Dates based on product available Date
            /// </summary>
            /// <returns>bool</returns>
            public virtual bool IsBeginDateValid()
            {
                // All three date checks share one issue key with no property name. Removing it
                // here drops whichever message the previous call raised, and each check returns at
                // once, so at most one date issue exists after a call.
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_INVALID_DATES_ISSUE",
                                                                   this));
                // A begin date earlier than the product's available date is rejected first. An
                // unset begin date (MinValue) is earlier than any real available date, so it is
                // reported by this message whenever the product's available date is set.
                if (ProductInfo != null && EffectiveBeginDate < ProductInfo.AvailableDate)
                {
                    this.ValidationIssues.Assert(true,
                                                 new IssueBase("PRODUCT_INVALID_DATES_ISSUE",
                                                               this, null,
                                                               "GL Account begin date cannot be less than product available date"));
                    // Returning false makes Validate stop before any other field is touched.
                    return false;
                }
                // An end date of MinValue means open-ended and is not compared; any real end date
                // must not fall before the begin date.
                if (EffectiveEndDate != DateTime.MinValue && EffectiveEndDate < EffectiveBeginDate)
                {
                    this.ValidationIssues.Assert(true,
                                                 new IssueBase("PRODUCT_INVALID_DATES_ISSUE",
                                                               this, null,
                                                               "GL Account end date cannot be less than GL Account begin date"));
                    return false;
                }
                // An unset begin date reaches this check only when there is no product or the
                // product's available date is itself MinValue.
                if (EffectiveBeginDate == DateTime.MinValue)
                {
                    this.ValidationIssues.Assert(true,
                                                 new IssueBase("PRODUCT_INVALID_DATES_ISSUE",
                                                               this, null,
                                                               "GL Account begin date cannot be null."));
                    return false;
                }

                // True means no date issue is recorded for this row.
                return true;
            }

            /// <summary>
            /// SetPPlAccount
            /// </summary>
            public virtual void SetPPlAccount()
            {
                // The PPL account is always derived from the AR account here. No AR account means
                // the PPL account is emptied and no lookup is made.
                if (string.IsNullOrEmpty(this.ARAccount))
                {
                    PplAccount = "";
                    return;
                }

                GLARAccountPairs oGlArAccountPairs = null;
                // The GL AR/PPL account pair collection is filtered by the product's organization,
                // organization unit and subsystem plus this row's AR account. That relies on
                // ProductInfo being set.
                oGlArAccountPairs =
                    (GLARAccountPairs)this.GetCollection(NamespaceEnum.GeneralLedgerInfo, "GLARAccountPairs");
                oGlArAccountPairs.Filter.Add("OrganizationId", this.ProductInfo.OrganizationId);
                oGlArAccountPairs.Filter.Add("OrganizationUnitId", this.ProductInfo.OrganizationUnitId);
                oGlArAccountPairs.Filter.Add("Subsystem", this.ProductInfo.Subsystem);
                oGlArAccountPairs.Filter.Add("ARAccount", this.ARAccount);
                oGlArAccountPairs.Fill(true);

                // If several pairs match, the first one returned wins. With no match the PPL
                // account is blanked, so a PPL value left over from a previous AR account does not
                // survive.
                if (oGlArAccountPairs.Count > 0)
                {
                    PplAccount = oGlArAccountPairs[0].PPLAccount;
                }
                else
                {
                    PplAccount = "";
                }
            }

            /// <summary>
            /// Does the order exists for account.
            /// </summary>
            /// <returns></returns>
            protected virtual bool DoesOrderExistsForAccount()
            {
                RowCountRequest orderRequest = null;
                IQueryResult orderResult = null;

                // The issue is cleared before any check, so a stale "cannot delete" message goes
                // away when the begin date is unset or no orders match.
                this.ValidationIssues.Remove(
                    IssueBase.GetIssueKey("PRODUCT_ORDER_EXISTS_CANNOT_DELETE_ISSUE", this));

                // Without a begin date there is nothing to match order lines on, so the row is
                // reported as having no orders.
                if (EffectiveBeginDate == DateTime.MinValue)
                {
                    return false;
                }
                // This is a row-count query on ORDER_DETAIL, filtered by this row's product ID (as
                // a string) and its begin date through the ACCOUNT_BEGIN_DATE column.
                orderRequest = new RowCountRequest("OrdersCount");
                orderRequest.Tables.Add("ORDER_DETAIL", "ORDER_DETAIL");

                orderRequest.QueryParameters.Add("ORDER_DETAIL", "PRODUCT_ID", "PRODUCT_ID",
                                                 Convert.ToString(ProductId));
                orderRequest.QueryParameters.Add("ORDER_DETAIL", "ACCOUNT_BEGIN_DATE", "ACCOUNT_BEGIN_DATE",
                                                 EffectiveBeginDate);
                // The query runs in this object's business context. A failed result is treated the
                // same as zero orders, so deletion stays allowed.
                orderResult = Global.App.Execute(BusinessContext, orderRequest);
                if (orderResult.Success)
                {
                    // The count is read from the first column of the first row, and the row-count
                    // guard avoids indexing into an empty table. A count of 3, for example, raises
                    // the issue and returns true; a count of 0 returns false.
                    if (orderResult.DataSet.Tables[0].Rows.Count > 0 &&
                        Convert.ToInt32(orderResult.DataSet.Tables[0].Rows[0][0]) > 0)
                    {
                        this.ValidationIssues.Assert(true,
                                                     new IssueBase("PRODUCT_ORDER_EXISTS_CANNOT_DELETE_ISSUE",
                                                                   this, null, new[] {"account", "account"}));

                        return true;
                    }
                }

                return false;
            }

            /// <summary>
            /// Clears the taxable flag related fields.
            /// </summary>
            protected virtual void ClearTaxableFlagRelatedFields()
            {
                // The flag is only assigned when it is set, so an already-false flag is left
                // untouched.
                if (ForceVatFlag)
                {
                    ForceVatFlag = false;
                }

                // Validate calls this for a non-taxable row, so such a row ends with no tax
                // category, VAT category or VAT country and with forced VAT off.
                ClearTaxCategory();
                ClearVATCategory();
                ClearVatCountry();
            }

            /// <summary>
            /// Clears the tax category.
            /// </summary>
            protected virtual void ClearTaxCategory()
            {
                // Each clear method writes only when the field holds a value; an empty field is
                // not assigned again.
                if (!string.IsNullOrEmpty(TaxCategoryCode))
                {
                    TaxCategoryCode = "";
                }
            }

            /// <summary>
            /// Clears the VAT category.
            /// </summary>
            protected virtual void ClearVATCategory()
            {
                if (!string.IsNullOrEmpty(VATCategoryCode))
                {
                    VATCategoryCode = "";
                }
            }

            /// <summary>
            /// Clears the VAT country.
            /// </summary>
            protected virtual void ClearVatCountry()
            {
                if (!string.IsNullOrEmpty(VatCountry))
                {
                    VatCountry = "";
                }
            }

            /// <summary>
            /// Sets the defual GL accounts for FND.
            /// </summary>
            /// <param name="oProduct">The product.</param>
            public virtual void SetDefualtAccounts(Product oProduct)
            {
                // The defaults have two sources. One is the product's GL subsystem account
                // defaults. The other applies to a child product and is the parent fund's account
                // defaults.
                bool hasSubsytemAccountDefaults = false;
                bool isChildProduct = false;
                if (oProduct != null)
                {
                    hasSubsytemAccountDefaults = oProduct.GLSubsystemAccountDefaults != null;

                    // A child product here is an FND product with a parent product and a parent
                    // fund whose account defaults are loaded; all four must hold before the parent
                    // fund's values are used.
                    isChildProduct = oProduct.IsFNDProduct && !string.IsNullOrEmpty(oProduct.ParentProduct) &&
                                     oProduct.ParentFundInfo != null && oProduct.ParentFundInfo.AccountDefaults != null;

                    // With neither source available the method changes nothing.
                    if (hasSubsytemAccountDefaults || isChildProduct)
                    {
                        // Every field is written only where get_CanWrite allows, so fields locked
                        // by the read-only passes keep their values.
                        if (this.get_CanWrite("ARAccount"))
                        {
                            // A filled parent fund AR account wins, and its PPL account is copied
                            // with it even when that PPL is empty. AR and PPL therefore always
                            // come from the same source, and an empty parent AR falls back to the
                            // subsystem defaults.
                            if (isChildProduct &&
                                !string.IsNullOrEmpty(oProduct.ParentFundInfo.AccountDefaults.ARAccount))
                            {
                                this.ARAccount = oProduct.ParentFundInfo.AccountDefaults.ARAccount;
                                this.PplAccount = oProduct.ParentFundInfo.AccountDefaults.PplAccount;
                            }
                            else if (hasSubsytemAccountDefaults)
                            {
                                this.ARAccount = oProduct.GLSubsystemAccountDefaults.ARAccount;
                                this.PplAccount = oProduct.GLSubsystemAccountDefaults.PPLAccount;
                            }
                        }

                        // Write-off uses the same parent-first precedence. Like the AR pair, it
                        // overwrites a value the row already has.
                        if (this.get_CanWrite("WriteOffAccount"))
                        {
                            if (isChildProduct &&
                                !string.IsNullOrEmpty(oProduct.ParentFundInfo.AccountDefaults.WriteoffAccount))
                            {
                                this.WriteOffAccount = oProduct.ParentFundInfo.AccountDefaults.WriteoffAccount;
                            }
                            else if (hasSubsytemAccountDefaults)
                            {
                                this.WriteOffAccount = oProduct.GLSubsystemAccountDefaults.WriteoffAccount;
                            }
                        }

                        // Cancellation, discount, deferred discount, trade for services, space
                        // credit, in-kind expense and fundraising asset accounts come only from
                        // the subsystem defaults. They fill only an empty field, so an existing
                        // value is kept.
                        if (this.get_CanWrite("CancellationAccount") && hasSubsytemAccountDefaults &&
                              string.IsNullOrEmpty(CancellationAccount))
                        {
                            this.CancellationAccount = oProduct.GLSubsystemAccountDefaults.CancellationAccount;
                        }

                        if (this.get_CanWrite("DiscountAccount") && hasSubsytemAccountDefaults &&
                              string.IsNullOrEmpty(DiscountAccount))
                        {
                            this.DiscountAccount = oProduct.GLSubsystemAccountDefaults.DiscountAccount;
                        }

                        if (this.get_CanWrite("DeferredDiscountAccount") && hasSubsytemAccountDefaults &&
                              string.IsNullOrEmpty(DeferredDiscountAccount))
                        {
                            this.DeferredDiscountAccount =
                                oProduct.GLSubsystemAccountDefaults.DeferredDiscountAccount;
                        }

                        // Both agency discount accounts follow the parent-first precedence and,
                        // like AR and write-off, may overwrite an existing value.
                        if (this.get_CanWrite("AgencyDiscAccount"))
                        {
                            if (isChildProduct &&
                                !string.IsNullOrEmpty(oProduct.ParentFundInfo.AccountDefaults.AgencyDiscAccount))
                            {
                                this.AgencyDiscAccount = oProduct.ParentFundInfo.AccountDefaults.AgencyDiscAccount;
                            }
                            else if (hasSubsytemAccountDefaults)
                            {
                                this.AgencyDiscAccount = oProduct.GLSubsystemAccountDefaults.AgencyDiscAccount;
                            }
                        }

                        if (this.get_CanWrite("AgencyDeferredDiscAccount"))
                        {
                            if (isChildProduct &&
                                !string.IsNullOrEmpty(oProduct.ParentFundInfo.AccountDefaults.AgencyDeferredDiscAccount
                                    ))
                            {
                                this.AgencyDeferredDiscAccount =
                                    oProduct.ParentFundInfo.AccountDefaults.AgencyDeferredDiscAccount;
                            }
                            else if (hasSubsytemAccountDefaults)
                            {
                                this.AgencyDeferredDiscAccount =
                                    oProduct.GLSubsystemAccountDefaults.AgencyDeferredDiscAccount;
                            }
                        }

                        if (this.get_CanWrite("TradeForServicesAccount") && hasSubsytemAccountDefaults &&
                              string.IsNullOrEmpty(TradeForServicesAccount))
                        {
                            this.TradeForServicesAccount =
                                oProduct.GLSubsystemAccountDefaults.TradeForServicesAccount;
                        }

                        if (this.get_CanWrite("SpaceCreditAccount") && hasSubsytemAccountDefaults &&
                              string.IsNullOrEmpty(SpaceCreditAccount))
                        {
                            this.SpaceCreditAccount = oProduct.GLSubsystemAccountDefaults.SpaceCreditAccount;
                        }

                        if (this.get_CanWrite("InKindExpenseAccount") && hasSubsytemAccountDefaults &&
                              string.IsNullOrEmpty(InKindExpenseAccount))
                        {
                            this.InKindExpenseAccount = oProduct.GLSubsystemAccountDefaults.InKindExpenseAccount;
                        }

                        if (this.get_CanWrite("FundRaisingAssetAccount") && hasSubsytemAccountDefaults &&
                              string.IsNullOrEmpty(FundRaisingAssetAccount))
                        {
                            this.FundRaisingAssetAccount =
                                oProduct.GLSubsystemAccountDefaults.FundRaisingAssetAccount;
                        }
                    }
                }
            }

            /// <summary>
            /// Does the non cancelled order exists for account.
            /// </summary>
            /// <returns></returns>
            protected virtual bool DoesNonCancelledOrderExistsForAccount()
            {
                bool orderExists = false;
                ExistsRequest orderRequest = null;
                IQueryResult orderResult = null;

                // This is an exists query rather than a count, so any returned row is a match.
                orderRequest = new ExistsRequest("OrdersCount");
                orderRequest.Tables.Add("ORDER_DETAIL", "ORDER_DETAIL");

                orderRequest.QueryParameters.Add("ORDER_DETAIL", "PRODUCT_ID", "PRODUCT_ID",
                                                 Convert.ToString(ProductId));
                orderRequest.QueryParameters.Add("ORDER_DETAIL", "ACCOUNT_BEGIN_DATE", "ACCOUNT_BEGIN_DATE",
                                                 EffectiveBeginDate);
                // Two LINE_STATUS_CODE parameters with values C and R are added with the Or
                // operator, next to the product ID and begin date filters.
                orderRequest.QueryParameters.Add("ORDER_DETAIL", "LINE_STATUS_CODE", "LINE_STATUS_CODE_C", "C",
                                                 ParameterDirection.Input, QueryOperatorType.Or);
                orderRequest.QueryParameters.Add("ORDER_DETAIL", "LINE_STATUS_CODE", "LINE_STATUS_CODE_R", "R",
                                                 ParameterDirection.Input, QueryOperatorType.Or);
                orderResult = Global.App.Execute(BusinessContext, orderRequest);
                // A failed query reports no orders, which leaves the accounts unlocked in
                // SetReadonlyAttributeForAccounts.
                if (orderResult.Success)
                {
                    orderExists = orderResult.DataSet.Tables[0].Rows.Count > 0;
                }

                return orderExists;
            }

            /// <summary>
            /// Sets the readonly required for fund raising.
            /// </summary>
            protected virtual void SetReadonlyRequiredForFundRaising()
            {
                // Applies only to accounts in the FND subsystem; for any other subsystem no flag
                // or value is changed here.
                if (Utilities.StringsEqual(Subsystem, "FND"))
                {
                    string productType = null;
                    // ProductInfo is read directly, so a product must be attached.
                    productType = ProductInfo.ProductTypeCode;

                    // This group is locked only while RevenueRecogMethodCode is still writable. If
                    // that field is already read-only, the group's flags are left as they are.
                    if (this.get_CanWrite("RevenueRecogMethodCode"))
                    {
                        this.set_ReadOnly("RevenueRecogMethodCode", true);
                        this.set_ReadOnly("RevenuePeriods", true);
                        this.set_ReadOnly("CancellationAccount", true);
                        this.set_ReadOnly("DiscountAccount", true);
                        this.set_ReadOnly("DeferredDiscountAccount", true);
                        this.set_ReadOnly("DeferredShippingAccount", true);
                        this.set_ReadOnly("DeferredShippingAccount", true);
                        this.set_ReadOnly("TradeForServicesAccount", true);
                        this.set_ReadOnly("SpaceCreditAccount", true);
                    }

                    // AR, PPL, company number and write-off are editable only for PLEDGE and
                    // MATCHING_GIFT; every other type has them locked below.
                    if (Utilities.StringsEqual(productType, "PLEDGE") ||
                        Utilities.StringsEqual(productType, "MATCHING_GIFT"))
                    {
                        this.set_ReadOnly("ARAccount", false);
                        this.set_ReadOnly("PplAccount", false);
                        this.set_ReadOnly("ARAccountCompanyNumber", false);
                        this.set_ReadOnly("WriteOffAccount", false);
                    }
                    else
                    {
                        // On a new row the values are emptied before locking, so defaults copied
                        // in by SetDefaults do not stay on a type that does not use them. Saved
                        // rows keep their stored values and are only locked.
                        if (IsNewObjectFlag)
                        {
                            if (!string.IsNullOrEmpty(ARAccount))
                            {
                                ARAccount = string.Empty;
                            }

                            if (!string.IsNullOrEmpty(PplAccount))
                            {
                                PplAccount = string.Empty;
                            }

                            if (!string.IsNullOrEmpty(ARAccountCompanyNumber))
                            {
                                ARAccountCompanyNumber = string.Empty;
                            }

                            if (!string.IsNullOrEmpty(WriteOffAccount))
                            {
                                WriteOffAccount = string.Empty;
                            }

                            if (!string.IsNullOrEmpty(AgencyDeferredDiscAccount))
                            {
                                AgencyDeferredDiscAccount = string.Empty;
                            }
                        }

                        this.set_ReadOnly("ARAccount", true);
                        this.set_ReadOnly("PplAccount", true);
                        this.set_ReadOnly("ARAccountCompanyNumber", true);
                        this.set_ReadOnly("WriteOffAccount", true);
                    }

                    // The same clear-then-lock pattern repeats per account. The in-kind expense
                    // account stays open only for INKIND, and the fundraising asset account only
                    // for ASSET or STOCK.
                    if (Utilities.StringsEqual(productType, "INKIND"))
                    {
                        this.set_ReadOnly("InKindExpenseAccount", false);
                    }
                    else
                    {
                        if (IsNewObjectFlag)
                        {
                            if (!string.IsNullOrEmpty(InKindExpenseAccount))
                            {
                                InKindExpenseAccount = string.Empty;
                            }
                        }

                        this.set_ReadOnly("InKindExpenseAccount", true);
                    }

                    if (Utilities.StringsEqual(productType, "ASSET") ||
                        Utilities.StringsEqual(productType, "STOCK"))
                    {
                        this.set_ReadOnly("FundRaisingAssetAccount", false);
                    }
                    else
                    {
                        if (IsNewObjectFlag)
                        {
                            if (!string.IsNullOrEmpty(FundRaisingAssetAccount))
                            {
                                FundRaisingAssetAccount = string.Empty;
                            }
                        }

                        this.set_ReadOnly("FundRaisingAssetAccount", true);
                    }

                    // The agency discount account stays open for CASH as well as PLEDGE and
                    // MATCHING_GIFT; the agency deferred discount account below stays open only
                    // for the latter two.
                    if (Utilities.StringsEqual(productType, "CASH") ||
                        Utilities.StringsEqual(productType, "PLEDGE") ||
                        Utilities.StringsEqual(productType, "MATCHING_GIFT"))
                    {
                        this.set_ReadOnly("AgencyDiscAccount", false);
                    }
                    else
                    {
                        if (IsNewObjectFlag)
                        {
                            if (!string.IsNullOrEmpty(AgencyDiscAccount))
                            {
                                AgencyDiscAccount = string.Empty;
                            }
                        }

                        this.set_ReadOnly("AgencyDiscAccount", true);
                    }

                    if (Utilities.StringsEqual(productType, "PLEDGE") ||
                        Utilities.StringsEqual(productType, "MATCHING_GIFT"))
                    {
                        this.set_ReadOnly("AgencyDeferredDiscAccount", false);
                    }
                    else
                    {
                        if (IsNewObjectFlag)
                        {
                            if (!string.IsNullOrEmpty(AgencyDeferredDiscAccount))
                            {
                                AgencyDeferredDiscAccount = string.Empty;
                            }
                        }

                        this.set_ReadOnly("AgencyDeferredDiscAccount", true);
                    }
                }
            }

            /// <summary>
            /// Sets the readonly attribute for accounts.
            /// </summary>
            protected virtual void SetReadonlyAttributeForAccounts()
            {
                bool spaceOrTradeEditFlag;
                // Space credit and trade for services accounts are editable only in the XBT
                // subsystem and locked everywhere else.
                spaceOrTradeEditFlag = !Utilities.StringsEqual(Subsystem, "XBT");
                this.set_ReadOnly("SpaceCreditAccount", spaceOrTradeEditFlag);
                this.set_ReadOnly("TradeForServicesAccount", spaceOrTradeEditFlag);

                bool subscriptionRecognitionDateEditFlag;
                // The subscription recognition date is editable and required together, and only
                // when the revenue recognition method is ISSUE. The read-only and required flags
                // are set from the same boolean with opposite sense.
                subscriptionRecognitionDateEditFlag = !Utilities.StringsEqual(RevenueRecogMethodCode, "ISSUE", true);
                this.set_ReadOnly("SubscriptionRecognitionDate", subscriptionRecognitionDateEditFlag);
                this.set_Required("SubscriptionRecognitionDate", !subscriptionRecognitionDateEditFlag);

                // The revenue recognition method is locked for FAC products whose type is empty,
                // FEES or FOODSERVICE. For those products SetDefualtAccounts copies the method
                // from the parent product instead. ProductTypeCode must not be null here, since
                // its Length is read.
                this.set_ReadOnly("RevenueRecogMethodCode",
                                  Utilities.StringsEqual(Subsystem, "FAC") &&
                                  (ProductInfo.ProductTypeCode.Length == 0 ||
                                   Utilities.StringsEqual(ProductInfo.ProductTypeCode, "FEES") ||
                                   Utilities.StringsEqual(ProductInfo.ProductTypeCode, "FOODSERVICE")));

                // Only saved rows are checked against orders, so a new row skips the database
                // query.
                if (!IsNewObjectFlag)
                {
                    // Once a matching order line exists, every GL account field and the AR company
                    // number are locked.
                    if (DoesNonCancelledOrderExistsForAccount())
                    {
                        this.set_ReadOnly("ARAccount", true);
                        this.set_ReadOnly("PplAccount", true);
                        this.set_ReadOnly("WriteOffAccount", true);
                        this.set_ReadOnly("CancellationAccount", true);
                        this.set_ReadOnly("DiscountAccount", true);
                        this.set_ReadOnly("DeferredDiscountAccount", true);
                        this.set_ReadOnly("AgencyDiscAccount", true);
                        this.set_ReadOnly("AgencyDeferredDiscAccount", true);
                        this.set_ReadOnly("TradeForServicesAccount", true);
                        this.set_ReadOnly("SpaceCreditAccount", true);

                        this.set_ReadOnly("DeferredShippingAccount", true);
                        this.set_ReadOnly("DeferredShippingAccount", true);

                        this.set_ReadOnly("ARAccountCompanyNumber", true);
                    }
                }
            }

            /// <summary>
            /// Sets the read only attribute for tax and vat.
            /// </summary>
            protected virtual void SetReadOnlyAttributeForTaxAndVAT()
            {
                // Forced VAT makes VAT country and VAT category mandatory. The value is assigned
                // either way, so clearing ForceVatFlag also drops the requirement.
                this.set_Required("VatCountry", ForceVatFlag);
                this.set_Required("VATCategoryCode", ForceVatFlag);
            }

            /// <summary>
            /// Sets the defualt accounts.
            /// </summary>
            public virtual void SetDefualtAccounts()
            {
                // Without a product nothing is copied or flagged.
                if (ProductInfo != null)
                {
                    // FAC products with an empty type, FEES or FOODSERVICE take only their revenue
                    // recognition method from a parent product account; no GL accounts are copied.
                    // This condition matches the one that locks that field in
                    // SetReadonlyAttributeForAccounts.
                    if (Utilities.StringsEqual(Subsystem, "FAC") &&
                        (ProductInfo.ProductTypeCode.Length == 0 ||
                         Utilities.StringsEqual(ProductInfo.ProductTypeCode, "FEES") ||
                         Utilities.StringsEqual(ProductInfo.ProductTypeCode, "FOODSERVICE")))
                    {
                        // Skipped when there is no parent or when the product is its own parent.
                        if (ProductInfo.ParentProductInfo != null &&
                            ProductId != ProductInfo.ParentProductInfo.ProductId)
                        {
                            ProductAccount oParentProductAccountToBeCopied = null;
                            // With no saved parent account rows, the first row in the parent's
                            // collection is used if any exists, even though it is unsaved.
                            if (ProductInfo.ParentProductInfo.Accounts.Count(o => o.IsNewObjectFlag == false) == 0)
                            {
                                if (ProductInfo.ParentProductInfo.Accounts.Count > 0)
                                {
                                    oParentProductAccountToBeCopied = (ProductAccount) ProductInfo.ParentProductInfo.Accounts[0];
                                }
                            }
                            else
                            {
                                // Otherwise the loop keeps the last saved parent row, in
                                // collection order, whose begin date is strictly after the
                                // parent's available date. A row starting exactly on that date is
                                // never picked, so a parent whose only saved row begins on its
                                // available date yields no source.
                                foreach (ProductAccount oParentProductLooping in ProductInfo.ParentProductInfo.Accounts)
                                {
                                    if (oParentProductLooping.EffectiveBeginDate >
                                        ProductInfo.ParentProductInfo.AvailableDate &&
                                        oParentProductLooping.IsNewObjectFlag == false)
                                    {
                                        oParentProductAccountToBeCopied = oParentProductLooping;
                                    }
                                }
                            }

                            if (oParentProductAccountToBeCopied != null)
                            {
                                // A new row always takes the parent's method; a saved row is
                                // assigned only when its method differs.
                                if (IsNewObjectFlag ||
                                    !Utilities.StringsEqual(oParentProductAccountToBeCopied.RevenueRecogMethodCode,
                                                            RevenueRecogMethodCode))
                                {
                                    RevenueRecogMethodCode = oParentProductAccountToBeCopied.RevenueRecogMethodCode;
                                }
                            }
                        }

                        // The flags are applied after the method is set, so the subscription
                        // recognition date flags reflect the copied method.
                        this.SetReadonlyAttributeForAccounts();
                    }
                    else
                    {
                        // Here the flags are applied before copying, so the get_CanWrite checks
                        // below already see the XBT and order-based locks.
                        this.SetReadonlyAttributeForAccounts();

                        // For the product's first saved row, defaults come from the product-level
                        // sources in the overload above. ProductInfo is cast to Product for that
                        // call.
                        if (ProductInfo.Accounts.Count(o => o.IsNewObjectFlag == false) == 0)
                        {
                            SetDefualtAccounts((Product) ProductInfo);
                        }
                        else
                        {
                            // Otherwise the saved row with the latest begin date, the same row
                            // GetDefaultBeginDate starts from, supplies every writable account. A
                            // new period therefore continues with the previous period's accounts.
                            var oLastAddedAccount = ProductInfo.Accounts.Expand()
                                                              .Cast<ProductAccount>()
                                                              .Where(o => o.IsNewObjectFlag == false)
                                                              .OrderByDescending(oItem => oItem.EffectiveBeginDate)
                                                              .FirstOrDefault();

                            if (oLastAddedAccount != null)
                            {
                                if (this.get_CanWrite("ARAccount"))
                                {
                                    // AR and PPL are copied together under the AR write check,
                                    // keeping the pair from one source.
                                    ARAccount = oLastAddedAccount.ARAccount;
                                    PplAccount = oLastAddedAccount.PplAccount;
                                }

                                if (this.get_CanWrite("WriteOffAccount"))
                                {
                                    WriteOffAccount = oLastAddedAccount.WriteOffAccount;
                                }

                                if (this.get_CanWrite("CancellationAccount"))
                                {
                                    CancellationAccount = oLastAddedAccount.CancellationAccount;
                                }

                                if (this.get_CanWrite("DiscountAccount"))
                                {
                                    DiscountAccount = oLastAddedAccount.DiscountAccount;
                                }

                                if (this.get_CanWrite("DeferredDiscountAccount"))
                                {
                                    DeferredDiscountAccount = oLastAddedAccount.DeferredDiscountAccount;
                                }

                                if (this.get_CanWrite("AgencyDiscAccount"))
                                {
                                    AgencyDiscAccount = oLastAddedAccount.AgencyDiscAccount;
                                }

                                if (this.get_CanWrite("AgencyDeferredDiscAccount"))
                                {
                                    AgencyDeferredDiscAccount = oLastAddedAccount.AgencyDeferredDiscAccount;
                                }

                                if (this.get_CanWrite("TradeForServicesAccount"))
                                {
                                    TradeForServicesAccount = oLastAddedAccount.TradeForServicesAccount;
                                }

                                if (this.get_CanWrite("SpaceCreditAccount"))
                                {
                                    SpaceCreditAccount = oLastAddedAccount.SpaceCreditAccount;
                                }

                                // In-kind expense and fundraising asset accounts are copied only
                                // for FND products.
                                if (ProductInfo.IsFNDProduct)
                                {
                                    if (this.get_CanWrite("InKindExpenseAccount"))
                                    {
                                        InKindExpenseAccount = oLastAddedAccount.InKindExpenseAccount;
                                    }

                                    if (this.get_CanWrite("FundRaisingAssetAccount"))
                                    {
                                        FundRaisingAssetAccount = oLastAddedAccount.FundRaisingAssetAccount;
                                    }
                                }
                            }
                        }
                    }
                }
            }

            /// <summary>
            /// The steps run in a fixed order. Sibling rows are loaded before the begin date is
            /// computed, and the revenue recognition method is set before the account defaults,
            /// because both later steps read what the earlier ones produced.
            /// </summary>
            public override void SetDefaults()
            {
                base.SetDefaults();

                // To populate child information
                if (ProductInfo != null)
                {
                    // Loads this product's other account rows into ProductInfo.Accounts so
                    // GetDefaultBeginDate and SetDefualtAccounts can see the saved ones. Inside a
                    // parent-owned collection the filter passed is null.
                    ProductInfo.Accounts.Append(AppendFilterForRelatedObjects(), true, true);
                }

                // Product Account Begin date must be equal to Product Available date for the first record
                // otherwise must be the next day after the last added one.
                EffectiveBeginDate = GetDefaultBeginDate();

                // New accounts in these subsystems start non-taxable; other subsystems keep
                // whatever base.SetDefaults assigned.
                if (Utilities.StringInArr(Subsystem, new[] {"ADV", "SUB", "FND", "INV", "MBR", "MTG", "CRT", "MISC", "XBT", "ECD", "FAC"}))
                {
                    TaxableFlag = false;
                }

                // The VAT required flags follow ForceVatFlag as it stands after base.SetDefaults.
                this.SetReadOnlyAttributeForTaxAndVAT();

                // FND accounts always use INVOICE. Other subsystems take the default code from the
                // code list attached to the RevenueRecogMethodCode schema property.
                if (Utilities.StringsEqual(Subsystem, "FND"))
                {
                    RevenueRecogMethodCode = "INVOICE";
                }
                else
                {
                    RevenueRecogMethodCode =
                        GetCodeList((CodePropertyInfo) this.Schema.CodeProperties["RevenueRecogMethodCode"]).
                            DefaultCode;
                }

                // MBR accounts default to 12 revenue periods; other subsystems keep the base
                // value.
                if (Utilities.StringsEqual(Subsystem, "MBR"))
                {
                    RevenuePeriods = 12;
                }

                // This runs after the begin date and revenue method are set, so the FAC branch
                // compares the parent's method against the one just assigned.
                this.SetDefualtAccounts();

                //Reset ARAccountCompanyNumber 
                if (AccountMasterInfo != null)
                {
                    // The company number follows the account master record when one is attached;
                    // otherwise the current value is kept.
                    ARAccountCompanyNumber = AccountMasterInfo.CompanyNumber;
                }
            }

            /// <summary>
            /// After a load, the read-only and required flags are rebuilt from the loaded values.
            /// The fundraising pass runs last, so on FND rows it has the final say on fields that
            /// both passes set, such as the AR, write-off and agency discount accounts.
            /// </summary>
            public override void OnFillComplete()
            {
                this.SetReadOnlyAttributeForTaxAndVAT();
                this.SetReadonlyAttributeForAccounts();
                SetReadonlyRequiredForFundRaising();
            }
        #endregion ProductAccount Methods


        #region ProductAccount BO Lifecycle Methods

            /// <summary>
            /// Filter for related objects used at the creation of this BusinessObject instance.
            /// </summary>
            /// <returns>Returns a Filter.</returns>
            protected override Filter FilterForRelatedObjectsOnCreate
            {
                // Create, update and delete all use the same filter, built by
                // AppendFilterForRelatedObjects.
                get { return AppendFilterForRelatedObjects(); }
            }

            /// <summary>
            /// Filter for related objects used at the update of this BusinessObject instance.
            /// </summary>
            /// <returns>Returns a Filter.</returns>
            protected override Filter FilterForRelatedObjectsOnUpdate
            {
                get { return AppendFilterForRelatedObjects(); }
            }

            /// <summary>
            /// Filter for related objects used at the delete of this BusinessObject instance.
            /// </summary>
            /// <returns>Returns a Filter.</returns>
            protected override Filter FilterForRelatedObjectsOnDelete
            {
                get { return AppendFilterForRelatedObjects(); }
            }

            /// <summary>
            /// Append Filter For Related Objects
            /// </summary>
            /// <returns></returns>
            protected virtual Filter AppendFilterForRelatedObjects()
            {
                // A filter on ProductId is built only for a stand-alone collection (no parent
                // object) with a product attached. In every other case null is returned.
                if (Container.ParentObject == null && ProductInfo != null)
                {
                    Filter oFilter = new Filter(this.Schema);
                    oFilter.Add("ProductId", Convert.ToString(ProductId));
                    return oFilter;
                }
                else return null;
            }

            /// <summary>
            /// To validate ProductAccount BO
            /// </summary>
            public override void Validate()
            {
                 
                    // A date error stops validation before any field is normalised or base
                    // validation runs, so only the date issue is reported on that pass.
                    if (IsBeginDateValid() == false)
                    {
                        return;
                    }

                    // A revenue recognition date is kept and required only for SPECDATE, and any
                    // other method wipes it. Upper-casing first means a lower-case specdate
                    // matches too.
                    if (string.Equals(RevenueRecogMethodCode.ToUpper(), "SPECDATE") == false)
                    {
                        RevenueRecogDate = DateTime.MinValue;
                    }

                    this.set_Required("RevenueRecogDate",
                                      string.Equals(RevenueRecogMethodCode.ToUpper(), "SPECDATE"));

                    // The PPL account is re-derived from the current AR account before base
                    // validation sees it.
                    SetPPlAccount();
                    this.set_Required("VatCountry", ForceVatFlag);
                    this.set_Required("VATCategoryCode", ForceVatFlag);

                    // A non-taxable row has all tax and VAT fields cleared and forced VAT turned
                    // off.
                    if (!TaxableFlag)
                    {
                        ClearTaxableFlagRelatedFields();
                    }

                    // Forced VAT and a tax category exclude each other. With forced VAT the tax
                    // category is emptied; without it the VAT country is emptied.
                    if (ForceVatFlag)
                    {
                        ClearTaxCategory();
                    }
                    else
                    {
                        ClearVatCountry();
                    }

                    // FND accounts never keep a deferred discount account after validation.
                    if (string.Equals(this.Subsystem, "FND"))
                    {
                        this.DeferredDiscountAccount = "";
                    }

                    base.Validate();

                    // The account presence checks run only when the product helper reports that
                    // this product needs accounts.
                    if (ProductCommon.HelperObject.IsAccountRequired(this.ProductInfo))
                    {
                        this.ValidateProductAccount();
                    }

                    //MaintainARAccountCompanyNumber
                    if (ObjectState == BusinessObjectState.Added ||
                        ObjectState == BusinessObjectState.Modified)
                    {
                        // For added or modified rows, the AR account is looked up among the GL
                        // account masters of the current organization. The company number is taken
                        // only when exactly one master matches, so zero or several matches leave
                        // it unchanged.
                        var oARAccounts = (GLAccountMasters) this.GetCollection(NamespaceEnum.GeneralLedgerInfo,
                                                                                "GLAccountMasters");
                        oARAccounts.Fill(BusinessContext.OrgId, ARAccount);

                        if (oARAccounts.Count == 1)
                        {
                            // After this, an issue is asserted for a taxable row that has neither
                            // a tax category nor a VAT category.
                            ARAccountCompanyNumber = oARAccounts[0].CompanyNumber;
                        }
                    }

                    // TaxCategoryCode , VATCategoryCode null
                    ValidationIssues.Assert(
                        TaxableFlag && string.IsNullOrEmpty(TaxCategoryCode) && string.IsNullOrEmpty(VATCategoryCode),
                        new IssueBase("PRODUCT_TAX_CATEGORY_NOT_DEFINED_ISSUE", this));
            }

        #endregion ProductAccount BO Lifecycle Methods

    }
}
