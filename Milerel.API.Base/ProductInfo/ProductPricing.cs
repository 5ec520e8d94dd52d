using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Runtime.Serialization;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using TIMSS.Common;
using TIMSS.Enumerations;
using TIMSS.SqlObjects;

namespace Milerel.API.Base.ProductInfo
{
	[Serializable]
	public class ProductPricing : Milerel.API.Generated.ProductInfo.ProductPricing
	{
		#region Variable Declaration

		// Used to Hold total count of Orders the Pricing has Orders for.		
		private int _OrdersAfterEndDate = -1;
		#endregion

		#region Constructor
        public ProductPricing(SerializationInfo info, StreamingContext context) : base(info, context) { }

		/// <summary>
		/// Constructor - creates an ProductPricing
		/// </summary>
		public ProductPricing()
			: base()
		{

		}

		/// <summary>
		/// Constructor - creates an ProductPricing with a container
		/// </summary>
		/// <param name="Container"></param>
		public ProductPricing(BusinessObjectCollection Container)
			: base(Container)
		{
		}

		/// <summary>
		/// Constructor - creates an ProductPricing with a container and a DataRow
		/// </summary>
		/// <param name="Container"></param>
		/// <param name="Row"></param>
		public ProductPricing(BusinessObjectCollection Container, DataRow Row)
			: base(Container, Row)
		{
		}

		/// <summary>
		/// Constructor - creates an object given a schema.  This constructor is intended to be used
		/// by the API framework and should not be used by clients of the framework.
		/// </summary>
		/// <param name="Schema">The schema of the object to be constructed</param>
		/// <returns></returns>
		public ProductPricing(Schema Schema)
			: base(Schema)
		{
		}
		#endregion

		#region Methods
        /// <summary>
		/// Sets the default values for the object.
		/// </summary>
		public override void SetDefaults()
		{
			base.SetDefaults();
			// Sets Default Currency Code from Global Cache for MultiCurrency
			CurrencyCode = Generated.GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId).CurrencyCode;
			if (ProductRate != null && ProductRate.ProductInfo != null)
			{
				// Loads the other prices of the same rate
				this.ProductRate.PricingList.Append(AppendFilterForRelatedObjects(), true, true);
				// One item that is New in the expanded list means this is the first price line of
				// the rate. Its begin date then starts at the product's available date.
				if (this.ProductRate.PricingList.Expand().Count == 1 && this.ProductRate.PricingList[0].ObjectState == BusinessObjectState.Added)
				{
					PriceBeginDate = ProductRate.ProductInfo.AvailableDate;
				}
				// To find the next Price Begin date from the latest existing price
				else
				{
					// Sorted newest begin date first, so index 0 is the latest price. This list
					// may include this new row.
					List<ProductPricing> oValidPricings = this.ProductRate.PricingList.Expand().Cast<ProductPricing>().OrderByDescending(oItem => oItem.PriceBeginDate).ToList();
					// With one item that is not New, no begin date is set here. That row is the
					// only existing price, and it is not treated as the latest.
					if (oValidPricings.Count > 1)
					{
						ProductPricing oLastestPricing = oValidPricings[0];
						// An open-ended latest price (MinValue) or one that has already ended
						// gives today's date. Otherwise the new line starts the day after the
						// latest end date. For example, an end date of 30 June gives a begin date
						// of 1 July.
						if (oLastestPricing.PriceEndDate != DateTime.MinValue && oLastestPricing.PriceEndDate > Global.App.ServerDateTime.Date)
						{
							PriceBeginDate = oLastestPricing.PriceEndDate.AddDays(1);
						}
						else
						{
							PriceBeginDate = Global.App.ServerDateTime.Date;
						}
					}
				}
				// To enable/disable Price, MinPrice, MaxPrice, WriteOff Tolerance, Schedule Id and Fair Market Value
				FillEnableDisableControls();
				// Sets approprite currency code in the case of Fixed currency  
				if (ProductRate.ProductInfo.CurrencyLockCode.Length > 0)
				{
					// A product with a currency lock overrides the organisation default set above,
					// and the field is locked so it cannot be changed back.
					CurrencyCode = ProductRate.ProductInfo.CurrencyLockCode;
					set_ReadOnly("CurrencyCode", true);
				}
				// Sets Product level read only fields
				SetReadOnlyFields();
				// Sets Percent Base required when Rate Is Percent Fee
				set_Required("PercentCalculationMethodCode", ProductRate.PercentFeeFlag);
				// Sets Base and Percent Required
				set_Required("PricePercent", ProductRate.PercentFeeFlag);
				// Enables Rate Card Information for Advertising
				SetReadOnlyFieldsForRateCardSchedule();
				// For ADV products the flag is copied from the advertising product. The flag can
				// be edited only when the advertising product turns it on.
				if (Utilities.StringsEqual(ProductRate.ProductInfo.Subsystem, "ADV") && this.ProductRate.ProductInfo.AdvertisingProduct != null)
				{
					this.UseAdvertisingRateCardPricingFlag = this.ProductRate.ProductInfo.AdvertisingProduct.UseAdvertisingRateCardPricingFlag;
					this.set_ReadOnly("UseAdvertisingRateCardPricingFlag", !this.ProductRate.ProductInfo.AdvertisingProduct.UseAdvertisingRateCardPricingFlag);
				}
				else if (ProductRate.ProductInfo != null)
				{
					UseAdvertisingRateCardPricingFlag = false;
					this.set_ReadOnly("UseAdvertisingRateCardPricingFlag", true);
				}
			}
		}

		/// <summary>
		/// Subsystem - overrides original property to retrieval subsystem from the associated
		/// object if the object is an orphan object.
		/// (i.e. no container or no parent)
		/// </summary>
		public override string Subsystem
		{
			get
			{
				// Prefers the subsystem of the linked product, so orphan rows report the product's
				// subsystem.
				if (Product != null)
					return Product.Subsystem;
				else
					return base.Subsystem;
			}
		}

		/// <summary>
		/// To Enable Disable Based on various Values
		/// </summary>
		public override void OnFillComplete()
		{
			base.OnFillComplete();
			FillEnableDisableControls();
            SetReadOnlyFields();
			SetReadOnlyFieldsForRateCardSchedule();
			// A comparison price is required only while the sale price is displayed.
			set_Required("ComparisonPrice", DisplaySalePriceFlag);
		}

		/// <summary>
		/// This method will return a boolean indicating whether this object can be deleted.
		/// It implements the abstract parent implemenation and should not be called directly.
		/// </summary>
		public override bool CanDelete
		{
			get
			{
				// Also records the "order exists" issue on the object as a side effect of reading
				// this property.
				if (IsOrderExistsForPrice())
					return false;
				return true;
			}
		}
        
		/// <summary>
		/// Validation
		/// </summary>
		public override void Validate()
		{
			// Removes Error Issue Before Validation so that User Can Modify The Object Accordingly
            ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_SCHEDULED_PRICING_REQUIRED_ISSUE", this));
            ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_ADV_SCHEDULE_ID_INVALID", this));
            ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_INVALID_STRIKETHROUGH_PRICING_ISSUE", this));
            ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_INVALID_WRITEOFF_AMOUNT_ISSUE", this));
            ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_INVALID_FAIRMARKET_VALUE_ISSUE", this));
            ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_INVALID_MINIMUM_PRICE_ISSUE", this));
            ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_INVALID_DATES_ISSUE", this));

			// Membership products must use scheduled pricing. Without the schedule flag this issue
			// is always raised.
			if (Utilities.StringsEqual(ProductRate.ProductInfo.Subsystem, "MBR") && !UseScheduleFlag)
			{
                ValidationIssues.Assert(true, new IssueBase("PRODUCT_SCHEDULED_PRICING_REQUIRED_ISSUE",this));
               
			}

			ValidatePriceBeginDate();
			ValidatePriceEndDate();
			IsCurrencyValid();
			// Must run before base.Validate and the amount checks. It overwrites MaxPrice except for
			// ADJUST, and for REJECT also MinPrice, with Price, and it overwrites FairMarketValue with
			// Price for products that are not donations. The comparisons below see those values.
			SetAttributesBasedOnShortPayCode();
			base.Validate();
			// The issue is raised when the condition is true. A strike-through comparison price
			// must be above Price when shown, for example 120 against 100.
			ValidationIssues.Assert(DisplaySalePriceFlag && ComparisonPrice <= Price, new IssueBase("PRODUCT_INVALID_STRIKETHROUGH_PRICING_ISSUE", this, null, new string[] { RateStructure, RateCode }));	
			// A write-off tolerance above Price is rejected. A tolerance equal to Price passes.
			ValidationIssues.Assert(WriteoffTolerance > Price, new IssueBase("PRODUCT_INVALID_WRITEOFF_AMOUNT_ISSUE",this));	
			ValidationIssues.Assert(FairMarketValue > Price, new IssueBase("PRODUCT_INVALID_FAIRMARKET_VALUE_ISSUE",this));	
			// MinPrice equal to MaxPrice passes. Only a minimum above the maximum raises the
			// issue.
			ValidationIssues.Assert(MinPrice > MaxPrice, new IssueBase("PRODUCT_INVALID_MINIMUM_PRICE_ISSUE",this));	
		}
        
		/// <summary>
		/// Sets the Price Begin Date.
		/// </summary>
		/// <param name="BeginDate">The begin date.</param>
        public override void SetPriceBeginDate(DateTime BeginDate)
		{
			base.SetPriceBeginDate(BeginDate);
		}
		
		/// <summary>
		/// Sets the End Date.
		/// </summary>
		/// <param name="EndDate">The end date.</param>
		public override void SetEndDate(DateTime EndDate)
		{
			base.SetEndDate(EndDate);
		}
		
		/// <summary>
		/// Sets the Percent Calculation Method.
		/// </summary>
		/// <param name="strCalculationMetodCode">The Calculation Method Code</param>
        public override void SetPercentCalculationMethod(string strCalculationMetodCode)
		{
			base.SetPercentCalculationMethod(strCalculationMetodCode);
			if (ProductRate != null && ProductRate.PercentFeeFlag)
			{
				// Price is 0 if PercentCalculationMethodCode =="ADV_PCT"
				if (strCalculationMetodCode == "ADV_PCT")
				{
					set_ReadOnly("Price", false);
					// Under ADV_PCT the price comes from a percentage. The field is unlocked only
					// so it can be set to 0, and MakePriceOnlyReadOnly then locks it again.
					Price = 0;
			          
				}
				PercentCalculationMethodCode = strCalculationMetodCode;
			}
            // Runs even without a percent-fee rate, using the current code rather than the
            // argument. A code that was not applied here still leaves the lock state unchanged.
            MakePriceOnlyReadOnly(PercentCalculationMethodCode);
		}
		
        /// <summary>
        /// Make Price Readonly only for PercentCalculationMethodCode = "ADV_PCT"
        /// </summary>
        /// <param name="Value"></param>
		private void MakePriceOnlyReadOnly(string Value)
		{
			// The same ADV_PCT test locks or unlocks all four amounts together.
			// FillEnableDisableControls then applies the short-pay rules on top, so it has the
			// final word on those fields.
			set_ReadOnly("Price", Value == "ADV_PCT");
			set_ReadOnly("MaxPrice", Value == "ADV_PCT");
			set_ReadOnly("MinPrice", Value == "ADV_PCT");
			set_ReadOnly("WriteoffTolerance", Value == "ADV_PCT");
			FillEnableDisableControls();
		}

        #region Advertising

        /// <summary>
        /// To set Read Only Fields for Rate Card Info.
        /// </summary>
        private void SetReadOnlyFieldsForRateCardSchedule()
        {
            set_ReadOnly("UseAdvertisingRateCardPricingFlag", true);
            // The flag is locked for every product, then unlocked only for ADV products whose
            // advertising product turns it on; without an advertising product it stays locked.
            if (ProductRate.ProductInfo != null && Utilities.StringsEqual(ProductRate.ProductInfo.Subsystem, "ADV"))
            {
                set_ReadOnly("UseAdvertisingRateCardPricingFlag", ProductRate.ProductInfo.AdvertisingProduct == null || !ProductRate.ProductInfo.AdvertisingProduct.UseAdvertisingRateCardPricingFlag);
                set_ReadOnly("AdvertisingRateCardBeginYearCode", true);
                set_ReadOnly("AdvertisingRateCardEndYearCode", true);
                set_Required("PercentCalculationMethodCode", ProductRate.PercentFeeFlag);
                set_Required("PricePercent", ProductRate.PercentFeeFlag);
            }
        }
        #endregion

        /// <summary>
        /// Sets the Read Only Fields for Product Info Role
        /// </summary>
        private void SetReadOnlyFields()
        {
            set_ReadOnly("CurrencyCode", (ProductRate.ProductInfo.CurrencyLockCode.Length > 0));
            set_ReadOnly("AdvertisingScheduleId", !UseAdvertisingScheduleFlag);
            set_Required("AdvertisingScheduleId", UseAdvertisingScheduleFlag);
        }
        /// <summary>
		/// To Enable or Disable Price,MinPrice,MaxPrice,WriteOff Tolerance Schedule Id Based on Short Pay Proc Code
		/// </summary>
		private void FillEnableDisableControls()
		{
			Product oProduct = null;
			ProductRateCode oProductRate = null;
			// Without a rate or its product the method does nothing.
			if (this.ProductRate != null && this.ProductRate.ProductInfo != null)
			{
				oProduct = (Product)this.ProductRate.ProductInfo;
				oProductRate = (ProductRateCode)this.ProductRate;
			}
			if (oProductRate != null)
			{
				// Short-pay codes other than AR, REJECT and ADJUST leave the Price, Min, Max,
				// write-off and schedule settings as they were. Only FairMarketValue is still set.
				switch (oProductRate.ShortPayProcCode)
				{
					// Only Writeoff is available
					case "AR":
                        // Changes the caption on the Schema, which may be shared with other
                        // pricing objects of the same type.
                        this.Schema.ValueProperties["MinPrice"].Caption = "Min Price to Activate";
						set_Required("MaxPrice", false);
                        set_Required("MinPrice", true);
						set_Required("WriteoffTolerance", true);
                        set_ReadOnly("MaxPrice", true);
                        set_ReadOnly("MinPrice", false);
						set_ReadOnly("WriteoffTolerance", false);
						break;
					case "REJECT":
                        this.Schema.ValueProperties["MinPrice"].Caption = "Min Adjusted Price";
						// In This Case only the Schedule Id is editable for schedule price
						if (UseScheduleFlag)
						{
							set_Required("Price", false);
							set_Required("MaxPrice", false);
							set_Required("MinPrice", false);
							set_Required("WriteoffTolerance", false);
							set_Required("ScheduleId", true);

							set_ReadOnly("Price", true);
							set_ReadOnly("MaxPrice", true);
							set_ReadOnly("MinPrice", true);
							set_ReadOnly("WriteoffTolerance", true);
							set_ReadOnly("ScheduleId", false);
						}
                        // In This Case We have Price to Edit and Max Price and min Price is same as price
						else
						{
							set_ReadOnly("MinPrice", true);
							set_ReadOnly("MaxPrice", true);
							set_ReadOnly("WriteoffTolerance", false);
							set_ReadOnly("ScheduleId", true);

							set_Required("MaxPrice", false);
							set_Required("MinPrice", false);
							set_Required("WriteoffTolerance", true);
							set_Required("ScheduleId", false);
						}
						break;
					case "ADJUST":
                        this.Schema.ValueProperties["MinPrice"].Caption = "Min Adjusted Price";
						if (UseScheduleFlag)
						{
							set_Required("Price", false);
							set_ReadOnly("Price", true);
							set_ReadOnly("MaxPrice", true);
							set_ReadOnly("MinPrice", true);
							set_ReadOnly("WriteoffTolerance", true);
							set_ReadOnly("ScheduleId", false);

							set_Required("MaxPrice", false);
							set_Required("MinPrice", false);
							set_Required("WriteoffTolerance", false);
							set_Required("ScheduleId", true);
						}
						else
						{
							set_ReadOnly("MaxPrice", false);
							set_ReadOnly("MinPrice", false);
							set_ReadOnly("WriteoffTolerance", true);
							set_ReadOnly("ScheduleId", true);

							set_Required("MaxPrice", true);
							set_Required("MinPrice", true);
							set_Required("WriteoffTolerance", false);
							set_Required("ScheduleId", false);
						}
						break;
				}
				// Fair market value can be edited only for donation products.
				set_ReadOnly("FairMarketValue", oProduct == null || !oProduct.IsDonationFlag);
			}
		}
        
		/// <summary>
		/// To Validate Currency
		/// </summary>
		/// <returns></returns>
		protected bool IsCurrencyValid()
		{
            var DefaultCurrencyCode = Generated.GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId).CurrencyCode;
			// Remove Issues For reason which we modify the object to check for the validations again
			ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_INVALID_CURRENCY_CODE", this));

			// when Currency Code is equal to Default Currency Code it is valid else
			// Check Whether Exchange rate exists for which it is valid
			if(Utilities.StringsEqual(CurrencyCode,DefaultCurrencyCode))
            {
				return true;
            }
            else if(Generated.GlobalDataCacheInfo.CachedApplicationExchangeRate.GetCachedData(this.BusinessContext, DefaultCurrencyCode, CurrencyCode).Count > 0)
            {
				return true;
            }
            else
            {
				ValidationIssues.Assert(true,new IssueBase("PRODUCT_INVALID_CURRENCY_CODE",this));
                return false;
            }
		}
		
		/// <summary>
		/// Checks <c>ScheduleId</c> value is set or not for selected business rule.
		/// </summary>
		/// <returns></returns>
         protected bool IsScheduleIdValid()
         {
			if(Utilities.StringsEqual(ProductRate.ProductInfo.Subsystem,"MBR") && UseScheduleFlag)
            {
				// Returns true only for membership products using schedules that have at least one
				// schedule. All other products return false.
				return Schedules.Count > 0;
            }
            return false;
         }
		
		/// <summary>
		/// To Set Fields for the Following Conditions
		/// Price = [Short Pay Proc Code == 'REJECT']
		/// Max Price = [Short Pay Proc Code == 'ADJUST']
		/// Min Price = [Short Pay Proc Code == 'REJECT' or 'ADJUST']
		/// Write Off Tolerance = [Short Pay Proc Code == 'REJECT' or 'ADJUST']
		/// </summary>
		protected void SetAttributesBasedOnShortPayCode()
		{
			if (this.ProductRate != null)
			{
				set_ReadOnly("MaxPrice", false);
				// Max price follows Price except for ADJUST, where it is entered. For REJECT, min
				// price does too, so the accepted range is the single price.
				if (!Utilities.StringsEqual(ProductRate.ShortPayProcCode, "ADJUST"))
					this.MaxPrice = this.Price;
				if (Utilities.StringsEqual(ProductRate.ShortPayProcCode, "REJECT"))
				{
					set_ReadOnly("MinPrice", false);
					this.MinPrice = this.Price;
				}
				if (this.ProductRate.ProductInfo == null || !this.ProductRate.ProductInfo.IsDonationFlag)
				{
					// The field is unlocked only long enough to copy Price into it, then locked
					// again.
					set_ReadOnly("FairMarketValue", false);
					this.FairMarketValue = this.Price;
					set_ReadOnly("FairMarketValue", true);
				}

				// The required and read-only flags are set after the values are copied. This way
				// the copies are not blocked by flags left over from an earlier run.
				set_Required("MinPrice", Utilities.StringsEqual(ProductRate.ShortPayProcCode, "ADJUST"));
				set_Required("MaxPrice", Utilities.StringsEqual(ProductRate.ShortPayProcCode, "ADJUST"));
				set_ReadOnly("MinPrice", Utilities.StringsEqual(ProductRate.ShortPayProcCode, "REJECT"));
				set_ReadOnly("MaxPrice", !Utilities.StringsEqual(ProductRate.ShortPayProcCode, "ADJUST"));
				set_ReadOnly("WriteoffTolerance", Utilities.StringsEqual(ProductRate.ShortPayProcCode, "ADJUST"));

			}
		}

		/// <summary>
		/// To check whether Order exists for selected Price.
		/// </summary>
		/// <returns></returns>
		protected bool IsOrderExistsForPrice()
		{
			// Removes Issue so that we can check for the validation
			ValidationIssues.Remove(IssueBase.GetIssueKey("PRODUCT_ORDER_EXISTS_CANNOT_DELETE_ISSUE", this));
			bool bCheckResult = false;
			// No Need to Query if no Orders are Found
			if (GetOrdersCountForPrice(false) > 0)
			{
				// Order has Exist Can't be deleted
				ValidationIssues.Assert(true, new IssueBase("PRODUCT_ORDER_EXISTS_CANNOT_DELETE_ISSUE",this,null, new string[] { "pricing" , "pricing" }));
				bCheckResult = true;
			}
			return bCheckResult;
		}

		/// <summary>
		/// It will validate the Price Begin Date for Conditions.
		/// 1. PriceBeginDate should not be null.
		/// 2. For New Object and existing Object Begin date Should Not be less than product Available Date
		/// 3. For New Object and existing Object PriceEndDate > PriceBeginDate
		/// 4. When Display end date is selected PriceEndDate should not be null
		/// 5. For New Object and existing Object PriceBeginDate > PriceEndDate
		/// </summary>
		/// <returns></returns>
		protected bool ValidatePriceBeginDate()
		{
			// PriceBeginDate Should not be Empty
			if (PriceBeginDate == DateTime.MinValue)
			{
				ValidationIssues.Assert(true, new IssueBase("PRODUCT_INVALID_DATES_ISSUE", this, null, new string[] { "Price begin date is invalid."}));
				return false;
			}
			// when Existing/New Object Payment Begin Date is less than Product Available Date
			if ((ObjectState == BusinessObjectState.NoChange || ObjectState == BusinessObjectState.Added) && PriceBeginDate < ProductRate.ProductInfo.AvailableDate)
			{
				ValidationIssues.Assert(true, new IssueBase("PRODUCT_INVALID_DATES_ISSUE", this, null, new string[] { "Price begin date cannot be less than product available date" }));
				return false;
			}
			// Price End Date Should not be Less than Price Begin Date
			else if (PriceEndDate != DateTime.MinValue && PriceEndDate < PriceBeginDate)
			{
				ValidationIssues.Assert(true, new IssueBase("PRODUCT_INVALID_DATES_ISSUE", this, null, new string[] { "Price end date cannot be less than price begin date" }));
				return false;
			}
			// when Display end date is selected Price valid through should not be null
			else if (DisplayEndDateFlag && PriceEndDate == DateTime.MinValue)
			{
				ValidationIssues.Assert(true, new IssueBase("PRODUCT_INVALID_DATES_ISSUE", this, null, new string[] { "Price valid through date cannot be null when Display end date is selected." }));
				return false;
			}
			// Check for Invalid Dates where Priceendate is not Empty
			else if (PriceEndDate != DateTime.MinValue && PriceBeginDate > PriceEndDate)
			{
				ValidationIssues.Assert(true, new IssueBase("PRODUCT_INVALID_DATES_ISSUE", this, null, new string[] { "Price begin date greater than price end date" }));
				return false;
			}

			return true;
		}

		/// <summary>
		/// To Validate ProductEndDate
		/// </summary>
		protected void ValidatePriceEndDate()
		{
			// when Orders Exists for the Pricing Rate We can't allow user to edit the record
			if (PriceEndDate != DateTime.MinValue && ObjectState == BusinessObjectState.NoChange)
			{
				// The original value is read before the order count, so it is ready for the
				// rollback below.
				DateTime OriginalEndDate = Convert.ToDateTime(get_GetOriginalPropertyValue("PriceEndDate"));
				if (GetOrdersCountForPrice(true) > 0)
				{
					// Orders Exist, the End Date can't be edited
					ValidationIssues.Assert(true, new IssueBase("PRODUCT_INVALID_DATES_ISSUE", this, null, new string[] { "Price exists for the end date , cannot be edited. Please add a new Rate." }));
					// Puts back the stored end date after the issue is raised. Any edit to the end
					// date is undone while such orders exist.
					PriceEndDate = OriginalEndDate;
				}
			}
		}

		/// <summary>
		/// Get Orders for the Pricing Information
		/// </summary>
		/// <param name="IncludeEndDate"></param>
		/// <returns></returns>
        private int GetOrdersCountForPrice(bool IncludeEndDate)
		{
			// Only Existing or Dirty rows query the database. New rows, and any row whose query
			// fails or returns no rows, return -1, which callers read as "no orders". Only the
			// count without the end date is kept; the end-date count is read each time.
			int ordersCount = IncludeEndDate ? -1 : _OrdersAfterEndDate;
			if ((ObjectState == BusinessObjectState.NoChange || ObjectState == BusinessObjectState.Modified) && ordersCount == -1)
			{
				RowCountRequest oOrdersCount = null;
				IQueryResult oResult = null;
				oOrdersCount = new RowCountRequest("OrdersCount");
				oOrdersCount.Tables.Add("ORDER_DETAIL", "ORDER_DETAIL");
				oOrdersCount.QueryParameters.Add("ORDER_DETAIL", "PRODUCT_ID", "PRODUCT_ID", ProductId);
				oOrdersCount.QueryParameters.Add("ORDER_DETAIL", "RATE_CODE", "RATE_CODE", RateCode);
				oOrdersCount.QueryParameters.Add("ORDER_DETAIL", "RATE_STRUCTURE", "RATE_STRUCTURE", RateStructure);
				oOrdersCount.QueryParameters.Add("ORDER_DETAIL", "CURRENCY_CODE", "CURRENCY_CODE", CurrencyCode);
				oOrdersCount.QueryParameters.Add("ORDER_DETAIL", "PRICE_BEGIN_DATE", "PRICE_BEGIN_DATE", PriceBeginDate);
				if (IncludeEndDate)
				{
					// With IncludeEndDate the count is limited to orders dated on or after
					// PriceEndDate. Without it, every order for this product, rate, currency and
					// begin date is counted.
					oOrdersCount.QueryParameters.Add("ORDER_DETAIL", "ORDER_DATE", "ORDER_DATE", PriceEndDate, ParameterDirection.Input, QueryOperatorType.GreaterThanOrEqual);
				}
				oResult = Global.App.Execute(BusinessContext, oOrdersCount);
				if (oResult.Success)
				{
					if (oResult.DataSet.Tables[0].Rows.Count > 0)
					{
						ordersCount = (int)oResult.DataSet.Tables[0].Rows[0][0];
					}
				}
			}
			if (!IncludeEndDate)
				_OrdersAfterEndDate = ordersCount;
			return ordersCount;
		}
        
        

        #region Filter For Related Objects

        /// <summary>
        /// To Append Filter to the Product Pricing List
        /// </summary>
        protected override Filter FilterForRelatedObjectsOnCreate { get { return AppendFilterForRelatedObjects(); } }
        // To Append Filter to the Product Pricing List
        protected override Filter FilterForRelatedObjectsOnUpdate { get { return AppendFilterForRelatedObjects(); } }
        // To Append Filter to the Product Pricing List
        protected override Filter FilterForRelatedObjectsOnDelete { get { return AppendFilterForRelatedObjects(); } }

        protected virtual Filter AppendFilterForRelatedObjects()
        {
            // Fill the product pricing records if the object is a single/orphan.
            if (this.Container.Count == 1 && this.Container.ParentObject == null && Product != null && ProductRate != null)
            {
                Filter o = new Filter(Schema);
                // ProductId is passed as a string to the filter.
                o.Add("ProductId", Convert.ToString(ProductId));
                o.Add("RateStructure", RateStructure);
                o.Add("RateCode", RateCode);

                return o;
            }
            return null;
        }

        #endregion

        #endregion
    }
}
