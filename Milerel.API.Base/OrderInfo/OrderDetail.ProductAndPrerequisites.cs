namespace Milerel.API.Base.OrderInfo
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Data;
    using System.Globalization;
    using System.Text;

    using Milerel.API.Generated.OrderInfo;
    using Milerel.API.Core;
    using Milerel.DataAccess;
    using Milerel.API.Core.Validation;
    using TIMSS.Common;
    using Functions = TIMSS.Common.Functions;
    using Milerel.API.Generated.ProductInfo;
    using TIMSS.Enumerations;

    /// <summary>
    /// Handles the business logic for extended interface for the <see cref="OrderDetail"/> class.
    /// </summary>
    /// <remarks>
    ///
    /// <para><b>Implementing Business & Validation Logic</b></para>
    /// <para>
    /// Override virtual methods to implement generic product validations, product account validations etc.
    /// It is recommended that product-specific checks be implemented in the product sub-classes.
    /// </para>
    ///
    /// </remarks>
    public partial class OrderDetail : Milerel.API.Generated.OrderInfo.OrderDetail
    {

        /// <summary>
        /// Gets the Product object for a transfer process
        /// </summary>
        protected virtual Milerel.API.Generated.ProductInfo.Product GetProduct(long TransferProductId)
        {
            Milerel.API.Generated.ProductInfo.Product p = null;
            Milerel.API.Generated.ProductInfo.Products ps = (Milerel.API.Generated.ProductInfo.Products)Global.GetCollectionReadOnly(this.BusinessContext, NamespaceEnum.ProductInfo, "Products");
            ps.Fill(TransferProductId);
            if (ps.Count == 1)
                p = ps[0];

            return p;

        }

        /// <summary>
        /// Gets a <see cref="ProductAccount"/> object assigned to the product on a specific date.
        /// </summary>
        /// <param name="referenceDate">Date to be used as reference.</param>
        /// <returns><see cref="ProductAccount"/> object instance for the product or null if no active accounts exist for the product.</returns>
        /// <seealso cref="ProductAccount">ProductAccount Business Object.</seealso>
        public override Milerel.API.Generated.ProductInfo.ProductAccount GetProductAccountForDate(System.DateTime referenceDate)
        {
            return GetProductAccountForDate(this, referenceDate);
        }

        /// <summary>
        /// Gets a <see cref="ProductAccount"/> object assigned to the product on the OrderDate.
        /// </summary>
        /// <param name="referenceDate">Date to be used as reference.</param>
        /// <param name="oNewDetail"><see cref="OrderDetail"/> object instance used to get the <see cref="ProductAccount"/> object.</param>
        /// <returns><see cref="ProductAccount"/> object instance for the product or null if no active accounts exist for the product.</returns>
        public virtual Milerel.API.Generated.ProductInfo.ProductAccount GetProductAccountForDate(OrderDetail oNewDetail, DateTime referenceDate)
        {
            Milerel.API.Generated.ProductInfo.ProductAccount productAccount = null;

            // Expand is only tried when nothing is loaded; if the product truly has no accounts
            // the loop finds nothing and null is returned.
            if (oNewDetail.Product.Accounts.Count == 0)
            {
                oNewDetail.Product.Accounts.Expand();//If no account exists then issue raised from product class is sufficient
            }

            List<BusinessObject> SortedAccountList;

            oNewDetail.Product.Accounts.SortProperties.Clear();
            SortedAccountList = oNewDetail.Product.Accounts.GetSortedList(new SortPropertyInfo[] { new SortPropertyInfo("EffectiveBeginDate", TIMSS.Enumerations.SortDirection.Ascending) });

            // The accounts are walked in ascending begin date and every match overwrites the
            // previous, so when effective ranges overlap the one starting latest wins.
            foreach (Milerel.API.Generated.ProductInfo.ProductAccount a in SortedAccountList)
            {

                // An end date of MinValue means open-ended. Both bounds are inclusive, so an
                // account ending on the reference date still applies.
                if (a.EffectiveBeginDate <= referenceDate &&
                    (a.EffectiveEndDate == System.DateTime.MinValue || a.EffectiveEndDate >= referenceDate))
                {
                    productAccount = a;
                }

            }

            return productAccount;

        }

        /// <summary>
        /// This function will check that the product set on the order detail is valid.  It should be called
        /// in response to the user setting the <see cref="Product"/> object on the order detail or when the
        /// order detail is ready for save.
        /// </summary>
        /// <remarks>This function can be overridden by subclasses.</remarks>
        public override bool IsProductValid()
        {
            bool isValid = true;
            //Now, we can start setting the validation issues.

            this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_PRODUCT_VALID_FLAG_ISSUE", this));
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_PRODUCT_NOT_AVAILABLE_TO_ORDER_ISSUE", this));
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_PRODUCT_STATUS_CODE_ISSUE", this));
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_PRODUCT_NOT_ACTIVE_ISSUE", this));
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_PRODUCT_DISCONTINUED_ISSUE", this));
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_PRODUCT_NOT_AVAILABLE_FOR_ORDER_DATE_ISSUE", this));

            //First we check that the product is valid.
            if (isValid && !this.Product.ValidFlag)
            {

                this.ValidationIssues.Assert(true, new IssueBase("ORD_PRODUCT_VALID_FLAG_ISSUE", this, null, new string[] { "Product is not validated, order cannot be created." })); // Core Issue
                isValid = false;
            }

            //check if the product can be added to the order.
            if (isValid && (Utilities.StringsEqual(this.LineTypeCode, "IP") || Utilities.StringsEqual(this.LineTypeCode, "PK")) && !this.Product.AvailableToOrdersFlag)
            {
                this.ValidationIssues.Assert(true, new IssueBase("ORD_PRODUCT_NOT_AVAILABLE_TO_ORDER_ISSUE", this, null, new string[] { this.ProductName() }));
                isValid = false;
            }

            // An inactive product blocks IC lines for any status; other line types are blocked
            // only for status C.
            if (isValid && !Utilities.StringsEqual(this.Product.ProductStatusCode, "A"))
            {
                if (Utilities.StringsEqual(this.LineTypeCode, "IC"))
                {
                    this.ValidationIssues.Assert(true, new IssueBase("ORD_PRODUCT_STATUS_CODE_ISSUE", this, null, new string[] { this.ProductName() }));
                    isValid = false;
                }
                else if (Utilities.StringsEqual(this.Product.ProductStatusCode, "C"))
                {
                    this.ValidationIssues.Assert(true, new IssueBase("ORD_PRODUCT_NOT_ACTIVE_ISSUE", this, null, new string[] { this.ProductName() }));
                    isValid = false;
                }
            }
            else
            {
                if (!isValid && Utilities.StringsEqual(this.Product.ProductStatusCode, "C"))
                    this.ValidationIssues.Assert(true, new IssueBase("ORD_PRODUCT_NOT_ACTIVE_ISSUE", this, null, new string[] { this.ProductName() }));
                else if (!isValid && Utilities.StringsEqual(this.Product.ProductStatusCode, "D"))
                    this.ValidationIssues.Assert(true, new IssueBase("ORD_PRODUCT_DISCONTINUED_ISSUE", this, null, new string[] { this.ProductName() }));


                // An ExpirationDate of MinValue means the product never expires; AvailableDate has
                // no such exemption.
                if (isValid && (this.GetOrderDate() < this.Product.AvailableDate
                                    || (this.GetOrderDate() > this.Product.ExpirationDate
                                        && this.Product.ExpirationDate != System.DateTime.MinValue)))
                {
                    this.ValidationIssues.Assert(true, new IssueBase("ORD_PRODUCT_NOT_AVAILABLE_FOR_ORDER_DATE_ISSUE", this, null, new string[] { this.ProductName() }));
                    isValid = false;
                }
            }

            //for publication subsciption renewals - 
            if (isValid && Utilities.StringsEqual(this.Product.ProductTypeCode, "P"))
                return true;

            //Check if the product is setup correctly in the subsystem
            //IMPORTANT: Sub-classes of the product need to be handled properly.

            switch (Product.Subsystem)
            {
                case "ADV":
                    break;
                case "CRT":
                    // Certification products clear the valid-flag issue again, which also drops a
                    // message raised by the first check, and then judge validity by their own
                    // setup.
                    this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_PRODUCT_VALID_FLAG_ISSUE", this));

                    if (isValid && this.Product.Certification == null)
                    {
                        this.ValidationIssues.Assert(true, new IssueBase("ORD_PRODUCT_VALID_FLAG_ISSUE",
                            this,
                            null,
                            new string[] { string.Format("The following error occurred: Setup incomplete for {0}-{1}.", this.ProductCode, this.Product.ShortName) }));

                        isValid = false;
                    }

                    if (isValid && !this.IsCertificationValidForOrder())
                        isValid = false;
                    break;

                case "XBT":
                    break;
                case "FAC":
                    break;
                default:
                    break;
            }

            // Top-level lines (level 1) must use a master product.
            if (isValid && this.LineLevel == 1)
            {
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_NOT_MASTER_PRODUCT_ISSUE", this));

                if (!this.Product.MasterProductFlag)
                {
                    this.ValidationIssues.Assert(true, new IssueBase("ORD_NOT_MASTER_PRODUCT_ISSUE",
                        this, null, new string[] { this.ProductName() }));

                    isValid = false;
                }
            }



            return isValid;
        }

        /// <summary>
        /// Sets defaults values in the detail based on the current order master and product values.
        /// </summary>
        public override bool SetProductDefaults()
        {
            //Set the batch number to the current open batch if it is valid.
            if (this.CurrentOpenBatchInfo != null)
            {
                // An ECOMMERCE batch is used only on the day it was opened; any other open batch
                // is used whenever the accounting check accepts it.
                if (!Utilities.StringsEqual(this.CurrentOpenBatchInfo.BatchTypeCode, "ECOMMERCE") || this.CurrentOpenBatchInfo.BatchDate.Date == Global.App.ServerDateTime.Date)
                    if (Milerel.API.Base.AccountingInfo.AccountingCommon.HelperObject.IsBatchValid(this.BusinessContext, this.CurrentOpenBatchInfo.BatchId))
                        this.Batch = this.CurrentOpenBatchInfo.BatchId;
            }


            //For certain products, various child objects are needed regardless of whether they are explcitily expanded.
            //In order to reduce data calls and otherwise improve performance, specify that the framework should prefetch
            //any such child objects that are used.
            PrefetchChildCollections();

            // Master values are copied first because the product-related step reads OrderMaster
            // codes and the order date.
            if (!this.SetValuesFromOrderMaster()) return false; //Copy values from master

            // Set product specific defaults - shipping method, account number, calculate pay priority, etc.
            if (!this.SetProductRelatedValues()) return false;

            // Set other defaults. This method should be left intact in the overridden method if called from
            // the subsystem-specific sub-classes.
            SetDefaultLineStatus();
            this.LineStatusDate = Global.App.ServerDateTime.Date;

            this.TaxableFlag = this.IsLineTaxable;

            this.FulfillStatusCode = GetFufillStatusCode();
            this.RenewalCreatedFlag = false;
            this.BackIssuesFlag = false;
            this.AttendanceFlag = false;
            // The requested quantity starts equal to the ordered quantity.
            this.RequestedQuantity = this.OrderQuantity;
            this.ManualShipFlag = false;
            this.ManualDiscountFlag = false;
            this.ManualDiscountOverrideFlag = false;

            if (this.OrderMaster != null && Utilities.StringsEqual(this.OrderMaster.OrderMethodCode, "WEB"))
            {
                if (Utilities.StringInArr(Subsystem, new string[] { "MBR", "SUB" }))
                {
                    // On web orders, a membership or subscription line that is not its own related
                    // head copies the renew-to-card choice from its parent line; a head line or
                    // one without a parent keeps its current value.
                    if (OrderLineNumber != RelatedLineNumber && ParentDetail != null)
                    {
                        RenewToCCFlag = ParentDetail.RenewToCCFlag;
                    }
                }
                else
                {
                    RenewToCCFlag = false;
                }

            }
            else
            {
                RenewToCCFlag = false;
            }

            return true;
        }

        /// <summary>
        /// Sets the product related default attributes and general line defaults. This method can be overriden to perform common setter functionality applicable for all products in the sub-class.
        /// </summary>
        public virtual bool SetProductRelatedValues()
        {
            Milerel.API.Generated.ProductInfo.ProductAccount productAccount = null;
            string payFrequencyCode = string.Empty;
            bool accountDateIssue = false;


            //Cannot set if there is no product.
            if (this.Product == null)
                return false;

            //Set the package flag.
            this.PackageFlag = this.Product.IsPackageProduct;

            //Based on the package type, set the subsystem and default buckets.
            if (this.Product.IsPackageProduct)
            {
                this.Subsystem = "PCK";
                this.PayFrequencyCode = "IMMEDIATE";
                // Package lines take priority zero; IsPackageDetail is what marks them, not the
                // priority.
                this.PayPriority = 0;   //Just set priority to zero since IsPackageDetail property indicates it is a package product
            }
            else
            {
                this.Subsystem = this.Product.Subsystem;

                switch (Subsystem)
                {
                    case "MBR":
                        if (this.Product.MembershipProduct == null || this.Product.MemberGroup == null)
                        {
                        }
                        break;
                    case "SUB":
                        if (this.Product.SubscriptionProduct == null || this.Product.SubscriptionProduct.Issues.Count == 0)
                        {
                            // Issues are loaded only when the subscription product exists but has
                            // none loaded yet.
                            if (this.Product.SubscriptionProduct != null)
                                this.Product.SubscriptionProduct.Issues.Fill();
                        }
                        break;

                    default:
                        break;
                }
            }

            this.ProductCode = this.Product.ProductCode;
            this.ParentProduct = this.Product.ParentProduct;
            this.ProductTypeCode = this.Product.ProductTypeCode;
            this.Description = this.Product.ShortName;

            // Package and zero-price lines never carry a balance, so priority is zero and payments
            // and invoice posting are off.
            if (this.Product.IsPackageProduct || this.Product.ZeroPriceFlag)
            {
                this.PayPriority = 0;
                this.AllowPaymentFlag = false;
                this.InvoicePostedFlag = false;
                if (this.ShipViaCode.Length == 0)
                {
                    this.ShipViaCode = this.GetShipViaCode();
                }
            }
            else //product is not a package product and is not a zero price product
            {
                // Comp-priced stock inventory products are cleared of rate, structure and shipping
                // and take no payment; they get no account, pay frequency or recognition status
                // here.
                if (Utilities.StringsEqual(Product.PricingMethodCode, "COMP") && Utilities.StringsEqual(Product.ProductTypeCode, "S") && Product.Subsystem == "INV")
                {
                    this.RateCode = "";
                    this.RateStructure = "";
                    this.ShipViaCode = "";
                    this.AllowPaymentFlag = false;
                    
                }
                else
                {
                    if (this.CanChangeAccountDates())
                    {
                        productAccount = GetProductAccountForDate(this, this.OrderDate);
                        // A missing account is an error unless this is a fund-raising product that
                        // does not require account setup.
                        accountDateIssue = !this.Product.IsFNDProduct || this.Product.IsAccountSetupRequiredForFNDProduct;
                        ValidationIssues.Assert(productAccount == null && accountDateIssue, new Milerel.API.Core.Validation.IssueBase("ORD_PRODUCT_ACCOUNT_INVALID_ISSUE", this));
                        if (productAccount == null && accountDateIssue)
                            return false;

                        // ProductTypeCode was copied from the product above, so this comparison
                        // sees the current product's type.
                        if (Utilities.StringsEqual(this.ProductTypeCode, "COMP"))
                        {
                            this.PayPriority = 0;
                            this.AllowPaymentFlag = false;
                        }
                        else
                        {
                            if (productAccount != null)
                            {
                                // Priority packs the subsystem rank into the hundreds and the
                                // account priority into the units, e.g. subsystem rank 3 with
                                // account priority 12 gives 312. This only stays ordered while
                                // account priority stays below 100.
                                this.PayPriority = this.SubSystemPriority() * 100 + productAccount.PayPriority;
                                this.AllowPaymentFlag = true;
                            }
                            else
                            {
                                // With no account, as allowed for some fund-raising products, the
                                // line keeps the subsystem rank but cannot take payments.
                                this.PayPriority = this.SubSystemPriority() * 100;
                                this.AllowPaymentFlag = false;
                            }
                        }

                        if (productAccount != null)
                        {
                            this.ARAccount = productAccount.ARAccount;
                            this.PplAccount = productAccount.PplAccount;

                        }

                        //Set the revenue distribution begin date
                        if (this.Product.Subsystem != "FND" || (this.Product.Subsystem == "FND" && this.Product.CreateTransactionFlag))
                        {
                            if (!this.GetRevenueDistributionDate())
                                return false;
                        }
                        


                        if (productAccount != null)
                        {
                            this.TaxCategoryCode = productAccount.TaxCategoryCode;
                            this.VATCategoryCode = productAccount.VATCategoryCode;
                            this.AccountBeginDate = productAccount.EffectiveBeginDate;
                            // The pay frequency stays empty unless an account was found; it is
                            // assigned to the line further down either way.
                            payFrequencyCode = "IMMEDIATE";
                        }

                    }

                    if (this.ShipViaCode.Length == 0)
                    {
                        this.ShipViaCode = this.GetShipViaCode();
                    }

                    if (this.Product.IsDonationFlag)
                    {
                        this.Fund = this.Product.Fund;
                        this.Campaign = this.Product.Campaign;
                        this.Appeal = this.Product.Appeal;
                    }

                    this.PayFrequencyCode = payFrequencyCode;
                    this.RecognitionStatusCode = "A";
                }


                //Default marketcode and coupon code from order header if not provided
                if ((this.MarketCode.Length == 0) && (this.OrderMaster.MarketCode.Length > 0))
                {
                    this.SetMarketCode(this.OrderMaster.MarketCode);
                    // SetMarketCode may raise an invalid-market issue; a header code that is
                    // invalid for this line is silently dropped instead of being reported on the
                    // line.
                    string key = Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_INVALID_MARKET_CODE_ISSUE", this);
                    if (this.ValidationIssues.Contains(key))
                    {
                        this.MarketCode = "";
                        this.ValidationIssues.Remove(key);
                    }
                }

                if ((this.CouponCode.Length == 0) && (this.OrderMaster.CouponCode.Length > 0))
                {
                    // The header coupon is applied quietly and the flag is reset at once so later
                    // coupon entries on the order still show their messages.
                    this.OrderMaster.SupressCouponValidationMsg = true;
                    this.ApplyCouponCode(this.OrderMaster.CouponCode);
                    this.OrderMaster.SupressCouponValidationMsg = false;

                }

                //Defaulting Sales Rep Percent and Sales Rep Transaction
                if (Product != null
                        && Product.Subsystem == "ADV"
                        && !Product.IsPackageProduct && !Product.IsUmbrellaProduct
                        && OrderMaster.AdvertisingContractId > 0)
                {
                    Milerel.API.Generated.OrderInfo.OrderDetailSalesRep SalesRep = null;
                    int SalesRepCount = 0;

                    // A sales rep row is added for each contract rep only when the product is
                    // eligible for commission; rows are added, not replaced, so calling this twice
                    // adds duplicates.
                    foreach (Milerel.API.Generated.AdvertisingInfo.AdvertisingContractSalesRep advSalesRep in OrderMaster.AdvertisingContract.SalesReps.Expand())
                    {
                        if (Product.EligibleForCommissionFlag)
                        {
                            SalesRep = this.SalesReps.Add();
                            SalesRep.OrderNumber = OrderNumber;
                            SalesRep.OrderLineNumber = OrderLineNumber;
                            SalesRep.OrderSalesRepCustomerId = advSalesRep.OrderSalesRepCustomerId;
                            SalesRep.SalesRepMasterCustomerId = advSalesRep.SalesRepMasterCustomerId;
                            SalesRep.SalesRepSubCustomerId = advSalesRep.SalesRepSubCustomerId;
                            SalesRep.Comments = advSalesRep.Comments;
                            SalesRep.CommissionTypeCode = "SALES_REP";
                            SalesRepCount++;
                        }
                    }

                    // Commission percent is split only when at least one rep was added, which
                    // avoids dividing among zero reps.
                    if (SalesRepCount > 0)
                        ComputeSalesRepCommissionPercent(SalesRepCount);

                }

            }

            return true;
        }

        /// <summary>
        /// Gets the product object related to the order detail.
        /// </summary>
        public override Milerel.API.Generated.ProductInfo.Product Product
        {
            get
            {
                return base.Product;
            }

        }


        /// <summary>
        /// Sets the product account in an existing order line, based on the order date.
        /// </summary>
        public virtual bool SetProductAccountValues()
        {
            Milerel.API.Generated.ProductInfo.ProductAccount productAccount = null;

            // Account values are reset only while dates may change: new lines, or existing ones
            // not yet invoiced or, for inventory, not yet in status P or S.
            if (this.CanChangeAccountDates())
            {
                //Set the revenue distribution date
                if (!this.GetRevenueDistributionDate())
                    return false;

                if (Product != null)
                {
                    // Accounts are expanded once; if still empty the framework's own issue
                    // explains the failure, so none is raised here.
                    if (Product.Accounts.Count == 0)
                    {
                        Product.Accounts.Expand();

                        if (Product.Accounts.Count == 0)
                        {
                            //Core issue is automatically raised by framework if there are no accounts for the product
                            return false;
                        }
                    }
                }


                //Get the product account for the specified date
                productAccount = this.GetProductAccountForDate(this.OrderDate);
                this.ValidationIssues.Assert(productAccount == null, new Milerel.API.Core.Validation.IssueBase("ORD_PRODUCT_ACCOUNT_INVALID_ISSUE", this));
                if (productAccount == null)
                    return false;

                if (Utilities.StringsEqual(this.ProductTypeCode, "COMP"))
                {
                    this.PayPriority = 0;
                    this.AllowPaymentFlag = false;
                }
                else
                {
                    this.PayPriority = this.SubSystemPriority() * 100 + productAccount.PayPriority;
                    this.AllowPaymentFlag = true;
                }

                this.TaxCategoryCode = productAccount.TaxCategoryCode;
                this.VATCategoryCode = productAccount.VATCategoryCode;
                this.AccountBeginDate = productAccount.EffectiveBeginDate;
                ARAccount = productAccount.ARAccount;
                PplAccount = productAccount.PplAccount;
            }

            // Membership and subscription lines whose dates are locked still need an account,
            // taken by the stored account begin date, to work out recognition for term renewals.
            if (Utilities.StringInArr(Subsystem, new string[] { "MBR", "SUB" }))
            {
                //Must be called for Term Renewals
                if (productAccount == null)
                {
                    productAccount = GetProductAccountForDate(AccountBeginDate);
                }
            }



            //Set Recognation Status Code
            if (productAccount != null)
            {
                RecognitionStatusCode = GetRevenueRecognitionCode(productAccount, CycleBeginDate);
            }

            return true;
        }


        /// <summary>
        /// Indicates whether the date values on this product line can be updated.
        /// </summary>
        /// <remarks>This function can be overridden by subclasses.</remarks>
        public virtual bool CanChangeAccountDates()
        {
            bool bAllow = true;

            if (!IsNewObjectFlag)
            {
                if (Utilities.StringsEqual(Subsystem, "INV"))
                {
                    // Inventory lines compare against the fulfil status as loaded, not as edited,
                    // so a pending edit cannot unlock a line already in P or S.
                    if (Utilities.StringInArr(Convert.ToString(get_GetOriginalPropertyValue("FulfillStatusCode")),
                                        new string[] { "P"
                                                    , "S" }))
                        bAllow = false;

                }
                else
                {
                    if (InvoiceNumber.Length > 0)
                        bAllow = false;
                }

            }

            return bAllow;
        }

        /// <summary>
        /// Sets the <see cref="RevenueDistributionBeginDate" /> property 
        /// </summary>
        protected virtual bool GetRevenueDistributionDate()
        {
            bool validRevenueDistributionDateSet = false;

            // Membership and subscription lines use the cycle begin date; an unset cycle begin
            // date (MinValue) falls back to the order date.
            DateTime effectiveDate = OrderDate;
            if (Utilities.StringInArr(Subsystem, new string[] { "MBR", "SUB" }))
                effectiveDate = CycleBeginDate;

            if (effectiveDate == DateTime.MinValue)
                effectiveDate = OrderDate;

            // Unlike the account lookup, this takes the first matching master in collection order
            // rather than the latest by begin date, so overlapping masters depend on load order.
            var revenueDistributionMaster = Product.RevenueDistributionMasters.Expand().Cast<ProductRevenueDistributionMaster>()
                .FirstOrDefault(a => a.EffectiveBeginDate <= effectiveDate && (a.EffectiveEndDate == DateTime.MinValue || a.EffectiveEndDate >= effectiveDate));

            if (revenueDistributionMaster != null)
            {
                RevenueDistributionBeginDate = revenueDistributionMaster.EffectiveBeginDate; //Assigned to a separate view only property as Distribution Master Object is not assigned to order detail
                validRevenueDistributionDateSet = true;
            }

            // Missing distribution setup is raised under the product valid-flag issue key, so it
            // shares a key with the product validity messages in IsProductValid.
            if (validRevenueDistributionDateSet == false)
            {
                //No Valid Revenue Master exists which means no data is configured in the Product Account Screens, revenue distribution information tab
                ValidationIssues.Assert(true, new IssueBase("ORD_PRODUCT_VALID_FLAG_ISSUE", this, null, new[] { string.Format("Revenue Distribution Info not available for {0}.", ProductName()) }));

                validRevenueDistributionDateSet = false;
            }


            return validRevenueDistributionDateSet;
        }

        /// <summary>
        /// Sets the Recognition Status Code.
        /// </summary>
        public virtual string GetRevenueRecognitionCode(Milerel.API.Generated.ProductInfo.ProductAccount productAccount, System.DateTime effectiveDate)
        {
            string sRecognitionStatusCode = null;

            //Setting Default to Ative Status
            sRecognitionStatusCode = "A";

            //Check if New Order Line 
            //Check if Order Line is already invoiced for subscription terms, revenue is still recognized on this product, & this is a term renewal <there will no significance for the invoiced non term renewal product> 
            //Check for BEGIN method & whether CB date <= today and previous renewal term REV STATUS = 'C'
            //Check for Invoice method
            //Check for IMMEDIATE method
            if (!(this.IsNewObjectFlag
                    || this.InvoiceNumber.Length <= 0
                    || !Utilities.StringsEqual(RecognitionStatusCode, "C")
                    || (Utilities.StringInArr(Subsystem, new string[] { "MBR", "SUB" }) && Utilities.StringsEqual(productAccount.RevenueRecogMethodCode, "BEGIN") && !(this.CycleBeginDate.Date <= Global.App.ServerDateTime.Date && IsRevenueRecognized())))
                || Utilities.StringsEqual(productAccount.RevenueRecogMethodCode, "INVOICE")
                || Utilities.StringsEqual(productAccount.RevenueRecogMethodCode, "IMMEDIATE"))
                sRecognitionStatusCode = "C";

            return sRecognitionStatusCode;
        }



        /// <summary>
        /// Always false here, so BEGIN terms keep status A unless a subclass reports recognised
        /// revenue.
        /// </summary>
        public virtual bool IsRevenueRecognized()
        {
            return false;
        }


        /// <summary>
        /// Sets the description value to year/month start - end.
        /// </summary>
        public virtual void SetDescription()
        {
            // Dates use the invariant culture so the month text does not follow the user's locale.
            this.Description = this.ParentProduct + " - " + this.Product.ShortName + " " + this.CycleBeginDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo) + " to " + this.CycleEndDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo);
        }

        protected virtual bool IsCACProductExist()
        {
            bool isExist = false;
            string sLineNos = null;
            string[] LineNos = null;

            // Only the head of a related group, whose line number equals its related line number,
            // looks for a CAC product among its related lines.
            if (this.OrderLineNumber == this.RelatedLineNumber)
            {
                sLineNos = ((OrderMaster)this.OrderMaster).GetRelatedLineNos(this.OrderLineNumber);
                if (sLineNos.Length > 0)
                {
                    LineNos = sLineNos.Split(',');
                    for (int i = 0; i <= LineNos.Length - 1; i++)
                    {
                        // Find returns null when a listed line number is not in the details, and
                        // the next line reads its product without a check.
                        Milerel.API.Generated.OrderInfo.OrderDetail line = OrderMaster.Details.Expand().Find(o => o.OrderLineNumber == Convert.ToInt32(LineNos[i]));
                        if (Utilities.StringsEqual(line.Product.ProductTypeCode, "CAC"))
                        {
                            isExist = true;
                            break;
                        }
                    }
                }
            }
            return isExist;
        }



        // Below funtion checks if child collections is prefetched or not
        // If so, no need to prefetch it. If not then prefetched.
        // Prefetching will reduce the amount of calls for 
        // different collections. We are using fill contorl 
        // define in generated code to prefetch the collections
        // then processing prefetched collections as required.
        private void PrefetchChildCollections()
        {
            // The flag makes this run once per detail, and lines with no rates or accounts to load
            // are skipped.
            if (_PrefetchedChildCollections == false &&
                Product != null &&
                !Product.IsPackageProduct && !Product.ZeroPriceFlag && !Product.IsUmbrellaProduct)
            {

                OrderMaster.Details.FillControl["Product.RateCodes"].PreFetch = true;
                OrderMaster.Details.FillControl["Product.PricingList"].PreFetch = true;
                OrderMaster.Details.FillControl["Product.Accounts"].PreFetch = true;
                OrderMaster.Details.FillControl["Product.RevenueDistributionMasters"].PreFetch = true;
                OrderMaster.Details.FillControl["Product.Relations"].PreFetch = true; // As part of Prerequisite Logic Enhancement


                switch (this.Product.Subsystem)
                {
                    case "MTG":
                        OrderMaster.Details.FillControl["Product.MeetingProductLocations"].PreFetch = true;
                        break;
                    case "MBR":
                        OrderMaster.Details.FillControl["Product.MembershipProduct"].PreFetch = true;
                        break;
                    case "SUB":
                        OrderMaster.Details.FillControl["Product.SubscriptionProduct"].PreFetch = true;
                        OrderMaster.Details.FillControl["Product.SubscriptionProduct.Issues"].PreFetch = true;
                        break;
                    case "INV":
                        OrderMaster.Details.FillControl["Product.Shippings"].PreFetch = true;
                        break;
                    case "FND":
                        OrderMaster.Details.FillControl["Product.FundRaisingProduct"].PreFetch = true;
                        break;
                    case "XBT":
                        OrderMaster.Details.FillControl["Product.ExhibitionProduct"].PreFetch = true;
                        break;
                    case "TRN":
                        OrderMaster.Details.FillControl["Product.TranscriptProduct"].PreFetch = true;
                        break;
                    default:
                        break;
                }

                Filter filter = new Filter(Schema, BusinessContext);
                filter.Add("ProductId", ProductId.ToString());
                // The fill controls above apply to the whole details collection, but the fetch is
                // filtered to this line's product id.
                OrderMaster.Details.PrefetchData(filter);

                _PrefetchedChildCollections = true;
            }
        }


        /// <summary>
        /// Returns whether prerequisite OR'd product is fulfilled or not.
        /// </summary>
        public override bool IsPrerequisiteORProductFulfilled
        {
            get
            {

                List<string> prerequisiteProducts = GetPrequisiteProducts("PREREQ_OR");

                if (prerequisiteProducts == null || prerequisiteProducts.Count == 0)
                    return true;
                else if (IsPrequisteInCurrentOrder("PREREQ_OR", prerequisiteProducts) || IsPrequisteInExistingOrders("PREREQ_OR", prerequisiteProducts))
                    return true;
                else
                {
                    BuildRequisteProductListForDisplay(prerequisiteProducts, "PREREQ_OR");
                    return false;
                }
            }
        }

        /// <summary>
        /// Returns whether prerequisite product is fulfilled or not.
        /// </summary>
        public override bool IsPrerequisiteProductFulfilled
        {
            get
            {
                List<string> prerequisiteProducts = GetPrequisiteProducts("PREREQ");

                if (prerequisiteProducts == null || prerequisiteProducts.Count == 0)
                    return true;
                else if (IsPrequisteInCurrentOrder("PREREQ", prerequisiteProducts) || IsPrequisteInExistingOrders("PREREQ", prerequisiteProducts))
                    return true;
                else
                {
                    BuildRequisteProductListForDisplay(prerequisiteProducts, "PREREQ");
                    return false;
                }
            }
        }

        /// <summary>
        /// Returns whether required product is fulfilled or not.
        /// </summary>
        public override bool IsRequiredProductFulfilled
        {
            // Required products are checked against the current order only; past orders never
            // satisfy a REQD relation, unlike the two prerequisite checks.
            get
            {
                // An empty or null list means the product has no active relation of this type on
                // the check date, so the requirement counts as met.
                List<string> prerequisiteProducts = GetPrequisiteProducts("REQD");

                if (prerequisiteProducts == null || prerequisiteProducts.Count == 0)
                    return true;
                else if (IsPrequisteInCurrentOrder("REQD", prerequisiteProducts))
                    return true;
                else
                {
                    BuildRequisteProductListForDisplay(prerequisiteProducts, "REQD");
                    return false;
                }
            }
        }

        /// <summary>
        /// Returns the prereqtisite product list.
        /// </summary>
        /// <param name="PreqType">Prequisite Type</param>
        private List<string> GetPrequisiteProducts(string PreqType)
        {
            // Relations are dated against the open financial batch date when one exists, otherwise
            // the server date, so back-dated batches use the relations active on the batch date.
            DateTime dtDateToCheck = (Global.FinancialBatches.Exists(this.BusinessContext)) ? Global.FinancialBatches[this.BusinessContext].BatchDate : Global.App.ServerDateTime.Date;

            if (this.Product != null)
                return (from a in this.Product.Relations.Expand() where
                        ((ProductRelation)a).RelationTypeCode == PreqType 
                        && ((ProductRelation)a).StartDate <= dtDateToCheck 
                        && (((ProductRelation)a).ExpirationDate == DateTime.MinValue 
                         || ((ProductRelation)a).ExpirationDate >= dtDateToCheck)
                        select ((ProductRelation)a).RelatedProductId.ToString()).ToList();
            else
                return null;
        }

        /// <summary>
        /// Determines if the required products are available in the current order.
        /// </summary>
        /// <param name="PreqType">Prequisite type</param>
        /// <param name="strPreRequisite">All the prequisite products in a list.</param>
        private bool IsPrequisteInCurrentOrder(string PreqType, List<string> strPreRequisite)
        {
            // A line counts only when its status is A or P; other statuses do not fulfil a
            // prerequisite. The line being validated is included too, so a product listing itself
            // as a prerequisite is always met.
            return (from a in this.OrderMaster.Details.Expand() where
                    strPreRequisite.Contains(((OrderDetail)a).ProductId.ToString()) 
                    && (Utilities.StringInArr(((OrderDetail)a).LineStatusCode, new[] { "A", "P" }))
                    select a).Any();
        }

        /// <summary>
        /// Determines if the prerequisite criteria is fulfiled by an eternal order.
        /// </summary>
        /// <param name="PreqType">Prequisite type</param>
        /// <param name="lstPreRequisite">All the prequisite products in a list.</param>
        private bool IsPrequisteInExistingOrders(string PreqType, List<string> lstPreRequisite)
        {
            StringBuilder ParamAndValueIN = null;
            SimpleRequest SearchParameter = null;
            DataSet ds = null;
            bool bPreReqFound = false;

            // Without a ship-to customer there is nobody whose history can be searched, so the
            // check falls back to not found.
            if (this.ShipMasterCustomerId.Length > 0)
            {
                ParamAndValueIN = new StringBuilder();
                ParamAndValueIN.Append("SELECT DISTINCT PRODUCT_ID FROM ORDER_DETAIL WITH (NOLOCK) WHERE");
                // The IN list is built from the relation ids as text, so it is only well formed
                // when the list is non-empty; callers reach here only after an empty list has
                // already returned true.
                ParamAndValueIN.Append(" PRODUCT_ID in (" + String.Join(",", lstPreRequisite) + ")");
                ParamAndValueIN.Append(" AND SHIP_MASTER_CUSTOMER_ID=" + Functions.QuoteString(this.ShipMasterCustomerId));
                ParamAndValueIN.Append(" AND SHIP_SUB_CUSTOMER_ID=" + this.ShipSubCustomerId.ToString());
                ParamAndValueIN.Append(" AND LINE_STATUS_CODE=" + Functions.QuoteString("A"));

                SearchParameter = new SimpleRequest("PRE_REQ_ORDER", ParamAndValueIN.ToString(), null);
                ds = OrderCommon.ReturnDataTableQuery(BusinessContext, SearchParameter);

                // For PREREQ_OR one matching product in past active orders is enough; for any
                // other type every listed product must appear, counted by distinct PRODUCT_ID, so
                // a customer with two of three prerequisites gets false.
                if (PreqType == "PREREQ_OR")
                    bPreReqFound = (ds.Tables[0].Rows.Count > 0);
                else
                    bPreReqFound = (ds.Tables[0].Rows.Count == (lstPreRequisite.Count));
            }
            return bPreReqFound;
        }


    }


}
