/*
 * Adds advertising rules to a product's advertising record during validation. Validate checks
 * which properties changed and dispatches to the helpers: a new record derives its parent
 * product's code from its ad codes, the percent-fee flags are kept apart, the invoice rule is
 * checked against allowed codes, and a change to the rate-card pricing flag asks the user whether
 * to carry the change to the product's pricing records. The two restricted-quantity setters keep
 * the remaining-for-sale quantity equal to sale minus sold. Several steps lift a read-only lock
 * just long enough to write a derived value and then restore it.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Runtime.Serialization;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using TIMSS.Common;

namespace Milerel.API.Base.AdvertisingInfo
{
    [Serializable]
    public class AdvertisingProduct : Milerel.API.Generated.AdvertisingInfo.AdvertisingProduct
    {

        #region "Constructors"
        public AdvertisingProduct(SerializationInfo info, StreamingContext context)
            : base(info, context)
        { }

        public AdvertisingProduct()
            : base()
        { }

        public AdvertisingProduct(BusinessObjectCollection Container)
            : base(Container)
        { }

        public AdvertisingProduct(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        { }

        public AdvertisingProduct(Schema Schema)
            : base(Schema)
        { }
        #endregion

        public override void Validate()
        {
            // Product codes are derived only for records still in the Added state and only when at
            // least one of the four ad codes changed; existing records never have their code
            // rebuilt here.
            if (this.ObjectState == TIMSS.Enumerations.BusinessObjectState.Added
                && (this.get_IsPropertyValueChanged("AdTypeCode") || get_IsPropertyValueChanged("AdSizeCode") || this.get_IsPropertyValueChanged("AdColorWebmediaCode") || this.get_IsPropertyValueChanged("AdPremiumPositionCode")))
            {
                this.SetProductCode();
            }
            // ' Verifies that this product can be included or not within the fee computations
            if (this.get_IsPropertyValueChanged("IncludeInPercentFeeFlag"))
            {
                this.ValidateIncludeInPercentFeeFlag();
            }
            // ' Verifies that the invoice rule code is accurate
            if (this.get_IsPropertyValueChanged("InvoiceRuleCode"))
            {
                this.ValidateInvoiceRuleCode();
            }

            // Every change of this flag starts the pricing confirmation, and the answer is handled
            // in RaiseIssueAndToggleRateCardFlags.
            if(this.get_IsPropertyValueChanged("UseAdvertisingRateCardPricingFlag"))
                this.OnChangeUseAdvertisingRateCardPricingFlag();
            //Repeat hereafter to maintain the validation hierarchy
            base.Validate();
        }

        public override void SetRestrictedSaleQuantity(long value)
        {
            base.RestrictedSaleQuantity = value;
            // With no media info, only the sale quantity is stored and the remaining quantity is
            // left as it was.
            if (this.AssociatedProductInfo.AdvertisingMediaInfo != null)
            {
                // For ISSUE_BASED and TERM_BASED media the remaining quantity is not derived here;
                // for other media it becomes sale minus sold, so 100 and 30 give 70.
                if (!TIMSS.Common.Utilities.StringInArr(this.AssociatedProductInfo.AdvertisingMediaInfo.MediaTypeCode, new string [] {"ISSUE_BASED", "TERM_BASED"}))
                {
                    // RestrictedRemainingForSaleQuantity is normally read-only, so it is unlocked
                    // only for this write and locked again afterwards.
                    this.set_ReadOnly("RestrictedRemainingForSaleQuantity", false);
                    this.RestrictedRemainingForSaleQuantity = this.RestrictedSaleQuantity - this.RestrictedSoldQuantity;
                    this.set_ReadOnly("RestrictedRemainingForSaleQuantity", true);
                }
            }
        }

        public override void SetRestrictedSoldQuantity(long value)
        {
            base.RestrictedSoldQuantity = value;
            // Applies the same rule as SetRestrictedSaleQuantity when the sold side changes, so
            // the derived value stays current whichever side is set.
            if (this.AssociatedProductInfo.AdvertisingMediaInfo != null)
            {
                if (!TIMSS.Common.Utilities.StringInArr(this.AssociatedProductInfo.AdvertisingMediaInfo.MediaTypeCode, new string[] {"ISSUE_BASED", "TERM_BASED"}))
                {
                    this.set_ReadOnly("RestrictedRemainingForSaleQuantity", false);
                    this.RestrictedRemainingForSaleQuantity = this.RestrictedSaleQuantity - this.RestrictedSoldQuantity;
                    this.set_ReadOnly("RestrictedRemainingForSaleQuantity", true);
                }
            }
        }

        #region "Helper Methods"
        public virtual void ValidateIncludeInPercentFeeFlag()
        {
            // The original value is kept so a refused change can be reverted;
            // blnOrigPercentFeeFlag holds the read-only state of PercentFeeFlag, not its value.
            bool blnOrigIncludeInPercentFeeFlag = (bool)this.get_GetOriginalPropertyValue("IncludeInPercentFeeFlag");
            bool blnOrigPercentFeeFlag = this.get_ReadOnly("PercentFeeFlag");
            // Including the product in percent-fee computations is refused if any of its rate
            // codes is itself a percent fee.
            if (this.IncludeInPercentFeeFlag && this.AssociatedProductInfo.RateCodes.Find(x => x.PercentFeeFlag) != null)
            {
                this.ValidationIssues.Assert(true, new IssueBase("ADV_INCLUDE_IN_PERCENT_FEE_FLAG_ISSUE", this, string.Empty));
                // Reverting to the original value rejects the change while the issue stays raised.
                this.IncludeInPercentFeeFlag = blnOrigIncludeInPercentFeeFlag;
            }
            // ' Only clears this issues when there are no more active issues
            else
            {
                // The issue is cleared whenever the change is allowed, including when the flag was
                // turned off.
                this.ValidationIssues.Assert(false, new IssueBase("ADV_INCLUDE_IN_PERCENT_FEE_FLAG_ISSUE", this, string.Empty));
                if (this.IncludeInPercentFeeFlag)
                {
                    // A product included in percent-fee computations cannot itself be a percent
                    // fee, so PercentFeeFlag is forced to false with its lock briefly lifted and
                    // its earlier read-only state restored.
                    this.set_ReadOnly("PercentFeeFlag", false);
                    this.PercentFeeFlag = false;
                    this.set_ReadOnly("PercentFeeFlag", blnOrigPercentFeeFlag);
                }
            }
            // Ends with PercentFeeFlag locked whenever IncludeInPercentFeeFlag is true and
            // editable otherwise, using the value left after any revert above.
            this.set_ReadOnly("PercentFeeFlag", this.IncludeInPercentFeeFlag);
        }

        public virtual void ValidateInvoiceRuleCode()
        {
            bool blnIsValid = false;
            // The issue is cleared first, so with no associated product or media info the code is
            // accepted.
            this.ValidationIssues.Assert(false, new IssueBase("ADV_INVALID_INVOICE_RULE_CODE_ISSUE", this, string.Empty, new string[] { "" }));
            if (this.AssociatedProductInfo != null && this.AssociatedProductInfo.AdvertisingMediaInfo != null)
            {
                // Valid codes are ORDER_DATE, CUSTOM and the media's own invoice rule code, and
                // the issue message gets the media's code as its argument.
                blnIsValid = Utilities.StringInArr(this.InvoiceRuleCode, new string[] { "ORDER_DATE", "CUSTOM", this.AssociatedProductInfo.AdvertisingMediaInfo.InvoiceRuleCode });
                this.ValidationIssues.Assert(!blnIsValid, new IssueBase("ADV_INVALID_INVOICE_RULE_CODE_ISSUE", this, string.Empty, new string[] { this.AssociatedProductInfo.AdvertisingMediaInfo.InvoiceRuleCode }));
            }
        }

        public virtual void SetProductCode()
        {
            StringBuilder sb = null;
            try
            {
                // ' Verify if this object is used in a product which was created fromm the ad sales order
                Milerel.API.Generated.ProductInfo.Product oProduct = null;
                // Only a record held in an AdvertisingProducts collection whose parent is a
                // Product can set a code; any other placement changes nothing.
                if (this.Container != null && this.Container is Milerel.API.Generated.AdvertisingInfo.AdvertisingProducts && this.Container.ParentObject != null && this.Container.ParentObject is Milerel.API.Generated.ProductInfo.Product)
                {
                    oProduct = (Milerel.API.Generated.ProductInfo.Product)this.Container.ParentObject;
                }
                if (oProduct != null)
                {
                    sb = new StringBuilder();
                    // The code is the four ad codes joined in order and upper-cased; for example,
                    // Dsp, Q, 4C and an empty position give DSPQ4C.
                    sb.Append(this.AdTypeCode);
                    sb.Append(this.AdSizeCode);
                    sb.Append(this.AdColorWebmediaCode);
                    sb.Append(this.AdPremiumPositionCode);
                    // An existing product code is never overwritten, so a code is written only
                    // while the product's code is still empty.
                    if (oProduct.ProductCode.Length == 0)
                        oProduct.ProductCode = sb.ToString().ToUpper();
                }
            }
            finally
            {
                sb = null;
            }
        }

        /// <summary>
        /// Confirmation message will be displayed for changing useadvertisingratecardpricingflag property. If client accept the confirmation then remaining pricing records will be chnaged else same property will be reverted.
        /// </summary>
        public virtual void OnChangeUseAdvertisingRateCardPricingFlag()
        {
            Milerel.API.Generated.ProductInfo.Product oProduct = null;
            string strMessage = "";
            if (this.UseAdvertisingRateCardPricingFlag == true)
            {
                // The message is chosen by the flag's new value, after the change.
                strMessage = "There are pricing records for this product not defined to use rate card pricing. Update pricing to use rate card pricing?";
            }
            else
            {
                strMessage = "There are pricing records for this product defined to use a rate card pricing. These will be updated to not use rate-card pricing. Proceed?";
            }

            // Unlike SetProductCode, the parent is read from ParentObject directly.
            if (this.ParentObject != null && this.ParentObject is Milerel.API.Generated.ProductInfo.Product)
            {
                oProduct = (Milerel.API.Generated.ProductInfo.Product)this.ParentObject;
            }
            if (oProduct != null)
            {
                // Passing the opposite of the new flag finds pricing records that still disagree
                // with it; with none, no question is raised.
                if (this.IsChangeablePricingExists(oProduct, !this.UseAdvertisingRateCardPricingFlag))
                    this.RaiseIssueAndToggleRateCardFlags(oProduct, strMessage);
            }
        }

        /// <summary>
        /// Check any pricing record non matching with prodct rate card flag exists 
        /// </summary>
        /// <param name="oProduct">Parent Product in which adv product exists</param>
        /// <param name="boolRateCardPricingFlag">UseRateCardPricingFlag</param>
        /// <returns></returns>
        public virtual bool IsChangeablePricingExists(Milerel.API.Generated.ProductInfo.Product oProduct, Boolean boolRateCardPricingFlag)
        {
            // Stops at the first pricing record whose flag equals the argument and breaks out of
            // both loops; a product with no rate codes or no pricing records gives false.
            Boolean isChangeablePricingExists = false;
            if (oProduct != null)
            {
                foreach (Milerel.API.Generated.ProductInfo.ProductRateCode oRateCode in oProduct.RateCodes)
                {
                    foreach (Milerel.API.Generated.ProductInfo.ProductPricing oPricingCode in oRateCode.PricingList)
                    {
                        if (oPricingCode.UseAdvertisingRateCardPricingFlag == boolRateCardPricingFlag)
                        {
                            isChangeablePricingExists = true;
                            break;
                        }
                    }
                    if (isChangeablePricingExists)
                        break;
                }
            }
            return isChangeablePricingExists;
        }

        /// <summary>
        /// Raise an issue while changing UseRateCardOriginalFlag. if client accepts this issue then other chablible Pricing records will  be updated with newly set property
        /// </summary>
        /// <param name="oProduct">Parent product in which is AdvertisingProdcut exists</param>
        public virtual void RaiseIssueAndToggleRateCardFlags(Milerel.API.Generated.ProductInfo.Product oProduct, string strIssueMessage)
        {
            #region "Raise Issue ADV_CONFIRM_CHANGE_ON_PRICING_RELATED_TO_PRODUCT_ISSUE"
            // An earlier issue with the same key is removed before the new one is asserted, so the
            // record holds only one confirmation of this kind.
            if (!String.Equals(strIssueMessage, ""))
            {
                string strIssueKey = IssueBase.GetIssueKey("ADV_CONFIRM_CHANGE_ON_PRICING_RELATED_TO_PRODUCT_ISSUE", this, string.Empty);
                IssueBase oIssue = this.ValidationIssues[strIssueKey];
                if (oIssue != null)
                    this.ValidationIssues.Remove(oIssue);
                this.ValidationIssues.Assert(true, new IssueBase("ADV_CONFIRM_CHANGE_ON_PRICING_RELATED_TO_PRODUCT_ISSUE", this, string.Empty, new string[] { strIssueMessage }));
            }
            #endregion

            #region "Toggle parent records"
            // Nothing below happens until the issue has a selected response; until then the flags
            // and pricing records are left as they are.
            string key = IssueBase.GetIssueKey("ADV_CONFIRM_CHANGE_ON_PRICING_RELATED_TO_PRODUCT_ISSUE", this, string.Empty);
            IssueBase issue = this.ValidationIssues[key];
            // Any selected response other than No counts as acceptance.
            Boolean isTheUserResponseIsNo = issue != null && issue.Responses.SelectedResponse != null && issue.Responses.SelectedResponse.Value == issue.Responses[StandardResponseEnum.No].Value;
            Boolean bIsPricingRecordUpdated = false;
            if (issue != null && issue.Responses.SelectedResponse != null)
            {
                // The answered issue is removed so it no longer stays pending on the record.
                this.ValidationIssues.Remove(issue);
                if (isTheUserResponseIsNo)
                {
                    // No reverts the product flag to its value before the change and leaves the
                    // pricing records' flags unchanged.
                    this.UseAdvertisingRateCardPricingFlag = !this.UseAdvertisingRateCardPricingFlag;
                }
                else
                {
                    foreach (Milerel.API.Generated.ProductInfo.ProductRateCode oRateCode in oProduct.RateCodes)
                    {
                        foreach (Milerel.API.Generated.ProductInfo.ProductPricing oPricingCode in oRateCode.PricingList)
                        {
                            // Only records that disagree are rewritten, with their lock lifted
                            // first; every record then ends editable when the flag is true and
                            // read-only when it is false.
                            if (oPricingCode.UseAdvertisingRateCardPricingFlag != this.UseAdvertisingRateCardPricingFlag)
                            {
                                oPricingCode.set_ReadOnly("UseAdvertisingRateCardPricingFlag", false);
                                oPricingCode.UseAdvertisingRateCardPricingFlag = this.UseAdvertisingRateCardPricingFlag;
                            }
                            oPricingCode.set_ReadOnly("UseAdvertisingRateCardPricingFlag", !this.UseAdvertisingRateCardPricingFlag);
                            // Set for each record visited, so it stays false after a No or when
                            // the product has no pricing records.
                            bIsPricingRecordUpdated = true;
                        }
                    }
                }
                // This fallback applies only the read-only state, matching the product's flag as
                // it now stands, which after a No is the reverted value.
                if (!bIsPricingRecordUpdated)
                {
                    foreach (Milerel.API.Generated.ProductInfo.ProductRateCode oRateCode in oProduct.RateCodes)
                    {
                        foreach (Milerel.API.Generated.ProductInfo.ProductPricing oPricingCode in oRateCode.PricingList)
                            oPricingCode.set_ReadOnly("UseAdvertisingRateCardPricingFlag", !this.UseAdvertisingRateCardPricingFlag);
                    }
                }
            }
            #endregion
        }
        #endregion
    }
}
