/*
 * Extends a generated exhibition product business object with three kinds of behaviour: validation
 * that reacts only to changed properties, defaults for new records, and values copied from a
 * parent product to a sub-product. Validate checks whether StartDate, EnforceInventoryFlag,
 * FreeBadgeRuleCode, BoothTypeCode, EndDate and LastRegistrationDate changed, and runs the
 * matching adjustment for each in a fixed order before base validation. Several methods read
 * ProductInfo and its ParentProductInfo, so those related objects must be loaded. SetDefaults
 * either copies dates, flags, pricing and payment schedules from the parent exhibition product or
 * sets exhibition-level defaults. OnFillComplete locks the inventory flag on non-exhibition
 * products after loading, space credits are loaded lazily and cached, and a saved sub-product
 * reads its booth requests from its parent.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Runtime.Serialization;
using Milerel.API.Core;
using Milerel.API.Core.Validation;

using TIMSS.Enumerations;

namespace Milerel.API.Base.ExhibitionInfo
{
    /// <summary>
    /// Serializable so that, together with the SerializationInfo constructor, instances can be
    /// stored and restored through standard .NET serialization.
    /// </summary>
    [Serializable()]
    public class ExhibitionProduct : Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct
    {
        #region Private Static Fields

        /// <summary>
        /// Shared by every instance; each method logs a Debug message on entry and on exit.
        /// </summary>
        private static Milerel.Logging.Logger _logger = Milerel.Logging.LogManager.GetLogger("Milerel.API.Base");

        #endregion Private Static Fields

        #region Private Fields

        /// <summary>
        /// Cache behind the SpaceCredits getter; it stays null until the first read, and from then
        /// on the same collection is returned for the life of this object.
        /// </summary>
        private Milerel.API.Generated.ExhibitionInfo.ExhibitionSpaceCredits _SpaceCredits;

        #endregion Private Fields

        #region Base Overrides

        /// <summary>
        /// Constructs the object, using the standard SerializationInfo and StreamingContext parameters
        /// </summary>
        public ExhibitionProduct(SerializationInfo info, StreamingContext context): base(info, context) {}

        /// <summary>
        /// Constructs a new ExhibitionProduct business object
        /// </summary>
        /// <remarks>
        /// Frequently used as the first step in adding a new ExhibitionProduct business object. Once complete, call Update see Milerel.Framework.BusinessObject.Update to add data to the database.
        /// </remarks>
        public ExhibitionProduct() : base() { }

        /// <summary>
        /// Constructs a new ExhibitionProduct business object within the specified collection of business objects.
        /// </summary>
        /// <param name="Container">The parent collection in which to contain the ExhibitionProduct business object.</param>
        public ExhibitionProduct(BusinessObjectCollection Container): base(Container) {}

        /// <summary>
        /// Builds the object from an existing DataRow inside the given collection, as when a filled
        /// collection turns its rows into business objects.
        /// </summary>
        public ExhibitionProduct(BusinessObjectCollection Container, DataRow Row): base(Container, Row) {}

        /// <summary>
        /// Constructs a new ExhibitionProduct business object within the context of the specified schema.
        /// </summary>
        /// <param name="Schema">The schema in which to contain the ExhibitionProduct business object.</param>
        public ExhibitionProduct(Schema Schema): base(Schema) {}

        /// <summary>
        /// Validates the ExhibitionProduct business object data for any errors.
        /// </summary>
        public override void Validate()
        {
            _logger.Debug("Start method: Validate");

            // Each step runs only when its property changed since loading, so an unchanged record
            // goes straight to base validation. The order matters because later steps read values
            // that earlier steps may have rewritten.
            if (this.get_IsPropertyValueChanged("StartDate"))
            {
                this.ValidateStartDateBeforeEndDate();
            }

            if (this.get_IsPropertyValueChanged("EnforceInventoryFlag"))
            {
                this.CheckEnforceInventory();
            }

            if (this.get_IsPropertyValueChanged("FreeBadgeRuleCode"))
            {
                this.ResetFreeBadgePerSquareUnit();
            }

            if (this.get_IsPropertyValueChanged("BoothTypeCode"))
            {
                this.ValidateBoothTypeCode();
            }

            // Runs after the start-date check, so an end date just raised to equal the start date
            // is then kept and copied by SetLastRefundAndRegistrationDate.
            if (this.get_IsPropertyValueChanged("EndDate"))
            {
                this.SetLastRefundAndRegistrationDate();
            }

            // Checked last among the date steps, so when this property reports as changed, the cap
            // to the start date applies to whatever SetLastRefundAndRegistrationDate left.
            if (this.get_IsPropertyValueChanged("LastRegistrationDate"))
            {
                this.ValidateLastRegistrationDate();
            }

            // Base validation runs after every adjustment above, so it sees the corrected values.
            base.Validate();
            _logger.Debug("End method: Validate");
        }

        public virtual void ValidateStartDateBeforeEndDate()
        {
            _logger.Debug("Start method: ValidateStartDateBeforeEndDate");

            DateTime? endDate = this.EndDate;

            // A MinValue end date counts as not set and is left alone; otherwise an end before the
            // start is raised to the start, e.g. start 10 May and end 8 May gives end 10 May.
            if (this.EndDate != DateTime.MinValue && this.StartDate > this.EndDate)
            {
                this.EndDate = this.StartDate;
            }

            _logger.Debug("End method: ValidateStartDateBeforeEndDate");
        }

        public virtual void CheckEnforceInventory()
        {
            _logger.Debug("Start method: CheckEnforceInventory");

            IssueBase oExistingIssue = null;

            // When the flag is on, the XBT_ENFORCE_INVENTORY issue is asserted with false. When it
            // is off and booths exist, the same key is asserted with true on the first pass; once
            // a Continue response is recorded on that issue, empty booths are removed and the
            // issue is dropped.
            if (this.EnforceInventoryFlag == true)
            {
                ValidationIssues.Assert(false, new IssueBase("XBT_ENFORCE_INVENTORY", this, string.Empty, null));
            }
            else
            {
                if (this.ExhibitionBooths != null && this.ExhibitionBooths.Count > 0)
                {
                    string strIssueKey = "XBT_ENFORCE_INVENTORY";
                    // Scans ValidationIssues by index from 0 to Count-1 and returns the first
                    // issue whose UniqueIssueKey matches, or null if none does.
                    oExistingIssue = (from i in Enumerable.Range(0, this.ValidationIssues.Count) select new { pos = i, vi = this.ValidationIssues[i] } into a where a.vi.UniqueIssueKey == strIssueKey select a.vi).FirstOrDefault();

                    if (oExistingIssue == null)
                    {
                        ValidationIssues.Assert(true, new IssueBase("XBT_ENFORCE_INVENTORY", this, string.Empty, null));
                    }
                    else if (oExistingIssue.Responded && oExistingIssue.Responses[StandardResponseEnum.Continue] != null && oExistingIssue.Response.Value == oExistingIssue.Responses[StandardResponseEnum.Continue].Value)
                    {
                        // Remove booth Information
                        this.RemoveExhibitionBooths();
                        // Only a response equal to the Continue choice reaches this branch; any
                        // other response, or none yet, leaves both the booths and the issue in
                        // place.
                        this.ValidationIssues.Remove(oExistingIssue);
                    }
                }
            }

            _logger.Debug("End method: CheckEnforceInventory");
        }

        public virtual void ResetFreeBadgePerSquareUnit()
        {
            _logger.Debug("Start method: ResetFreeBadgePerSquareUnit");
            // The code is compared upper-cased, so "booth" or "Booth" also zeroes
            // FreeBadgePerSquareUnit; a null code skips the reset.
            if (this.FreeBadgeRuleCode != null && this.FreeBadgeRuleCode.ToUpper() == "BOOTH")
            {
                this.FreeBadgePerSquareUnit = 0;
            }
            _logger.Debug("End method: ResetFreeBadgePerSquareUnit");
        }

        public virtual void ValidateBoothTypeCode()
        {
            _logger.Debug("Start method: ValidateBoothTypeCode");
            // Only Added and Modified objects are checked; in any other state BoothTypeCode is
            // left as it is.
            switch (this.ObjectState)
            {
                case BusinessObjectState.Added:
                    // A new record keeps a booth type only when its product type is BOOTH, in any
                    // letter case; otherwise the code is cleared to null.
                    if (!this.ProductInfo.ProductTypeCode.ToUpper().Equals("BOOTH")) // covers Booth Type Codes for Exhibitor.
                        this.BoothTypeCode = null;
                    break;
                case BusinessObjectState.Modified:
                    // Designer Booth can be updated freely anytime, but again after first order purchase/assigned to an exhibitor it can't be changed
                    if (!this.ProductInfo.ProductTypeCode.ToUpper().Equals("BOOTH") || IsOrderExist() || this.BoothRequests.Count != 0 || this.ExhibitionBooths.Count != 0)
                        this.BoothTypeCode = null;
                    break;
            }
            _logger.Debug("End method: ValidateBoothTypeCode");
        }

        public virtual void SetLastRefundAndRegistrationDate()
        {
            _logger.Debug("Start method: SetLastRefundAndRegistrationDate");
            // An end date before the start date is cleared to MinValue rather than kept, e.g.
            // start 10 May and end 8 May clears the end date.
            if (this.EndDate >= this.StartDate)
            {
                // Both deadlines follow the end date whenever it is on or after the start date;
                // ValidateLastRegistrationDate may then pull LastRegistrationDate back to the
                // start date.
                this.LastRefundDate = this.EndDate;
                this.LastRegistrationDate = this.EndDate;
            }
            else
            {
                this.EndDate = DateTime.MinValue;
            }
            _logger.Debug("End method: SetLastRefundAndRegistrationDate");
        }

        public virtual void ValidateLastRegistrationDate()
        {
            _logger.Debug("Start method: ValidateLastRegistrationDate"); // if last registration date is greater than start date, it should be equal to start date
            // For example, start 10 May with last registration 12 May sets the last registration
            // to 10 May, while an equal or earlier date is kept.
            if (this.StartDate < this.LastRegistrationDate)
            {
                this.LastRegistrationDate = this.StartDate;
            }
            _logger.Debug("End method: ValidateLastRegistrationDate");
        }

        public virtual void RemoveExhibitionBooths()
        {
            _logger.Debug("Start method: RemoveExhibitionBooths");
            // We want to remove the newly added empty Booths only
            if (this.ObjectState != BusinessObjectState.Deleted && string.Equals(this.ProductInfo.ProductCode.ToUpper(), this.ProductInfo.ParentProduct.ToUpper()))
            {
                if (this.ExhibitionBooths.Count > 0)
                {
                    // Iterates backwards so that RemoveAt does not shift indexes still to be
                    // visited; a booth is removed only when both OrderNumber and MasterCustomerId
                    // are null or empty.
                    for (int i = this.ExhibitionBooths.Count - 1; i >= 0; i--)
                    {
                        if (string.IsNullOrEmpty(this.ExhibitionBooths[i].OrderNumber) && string.IsNullOrEmpty(this.ExhibitionBooths[i].MasterCustomerId))
                        {
                            ExhibitionBooths.RemoveAt(i);
                        }
                    }
                }
            }
            _logger.Debug("End method: RemoveExhibitionBooths");
        }
        #endregion Base Overrides


        public override Generated.ExhibitionInfo.ExhibitionSpaceCredits SpaceCredits
        {
            get
            {
                Generated.ExhibitionInfo.ExhibitionSpaceCredits _obj = null;
                // On first access the collection is created. For a saved object it is filtered to
                // rows whose SHOW_CODE or LINKED_SHOW_CODE equals this product code, then filled;
                // a new object gets it unfilled. Either way the result is cached in _SpaceCredits.
                if (_SpaceCredits == null)
                {
                    _obj = (Generated.ExhibitionInfo.ExhibitionSpaceCredits)GetCollection(NamespaceEnum.ExhibitionInfo, "ExhibitionSpaceCredits");
                    if (!this.IsNewObjectFlag)
                    {
                        // The product code goes through QuoteString before being joined into the
                        // filter text.
                        _obj.Filter.Add(new FilterItem("SHOW_CODE =" + TIMSS.Common.Functions.QuoteString(this.ProductInfo.ProductCode) + " OR LINKED_SHOW_CODE =" + TIMSS.Common.Functions.QuoteString(this.ProductInfo.ProductCode) + ""));
                        _obj.Fill();
                    }

                    _SpaceCredits = _obj;
                }
                return _SpaceCredits;
            }
        }

        public override Generated.ExhibitionInfo.ExhibitionBoothRequests BoothRequests
        {
            get
            {
                // A saved sub-product shares its parent's booth requests, so requests read or
                // added here live on the parent. A new object, a parent product, or one without a
                // loaded parent exhibition product uses its own collection.
                if (!this.IsNewObjectFlag && this.ProductInfo != null && !this.ProductInfo.IsParentProduct && this.ProductInfo.ParentProduct != null && this.ProductInfo.ParentProductInfo.ExhibitionProduct != null)
                    return this.ProductInfo.ParentProductInfo.ExhibitionProduct.BoothRequests;

                return base.BoothRequests;
            }
        }

        /// <summary>
        /// Called from SetDefaults for a non-exhibition product that has a parent; oProduct must
        /// have a ParentProductInfo with an ExhibitionProduct, and this object's own ProductInfo
        /// and its parent are also read.
        /// </summary>
        public virtual void CopyInformationOnSubProductInsert(ProductInfo.Product oProduct)
        {
            _logger.Debug("Start method: CopyInformationOnSubProductInsert");

            // Each date is assigned only when it differs from the parent's, so equal values are
            // not written again.
            if(this.StartDate != oProduct.ParentProductInfo.ExhibitionProduct.StartDate)
            {
                this.StartDate = oProduct.ParentProductInfo.ExhibitionProduct.StartDate;
            }

            if (this.EndDate != oProduct.ParentProductInfo.ExhibitionProduct.EndDate)
            {
                this.EndDate = oProduct.ParentProductInfo.ExhibitionProduct.EndDate;
            }

            if (this.LastRefundDate != oProduct.ParentProductInfo.ExhibitionProduct.LastRefundDate)
            {
                this.LastRefundDate = oProduct.ParentProductInfo.ExhibitionProduct.LastRefundDate;
            }

            if (this.LastRegistrationDate != oProduct.ParentProductInfo.ExhibitionProduct.LastRegistrationDate)
            {
                this.LastRegistrationDate = oProduct.ParentProductInfo.ExhibitionProduct.LastRegistrationDate;
            }

            this.EnforceInventoryFlag = oProduct.ParentProductInfo.ExhibitionProduct.EnforceInventoryFlag;

            // Copy Booth or Mat Price Information
            if (this.ProductInfo.ProductTypeCode.ToUpper().Equals("BOOTH"))
            {
                // Booth sub-products inherit the parent's pricing code; every other sub-product is
                // priced per product with the PRODUCT code.
                this.BoothPricingCode = oProduct.ParentProductInfo.ExhibitionProduct.BoothPricingCode;
            }
            else
            {
                this.BoothPricingCode = "PRODUCT";
            }

            // The class code is taken from this object's ProductInfo.ParentProductInfo rather than
            // from oProduct.
            this.ProductInfo.ProductClassCode = this.ProductInfo.ParentProductInfo.ProductClassCode;

            // Copy Payment Schedules
            CopyPaymentSchedule();

            _logger.Debug("End method: CopyInformationOnSubProductInsert");
        }

        public virtual void CopyPaymentSchedule()
        {
            _logger.Debug("Start method: CopyPaymentSchedule");

            // Existing schedules are cleared first so the sub-product ends up with the parent's
            // list only, e.g. two own schedules and three parent schedules leave three.
            if (this.ProductInfo.PaymentSchedules.Count > 0)
            {
                this.ProductInfo.PaymentSchedules.RemoveAll();
            }

            // Copy Parent Payment Schedules
            foreach (Core.BusinessObject item in this.ProductInfo.ParentProductInfo.PaymentSchedules)
            {
                Generated.ProductInfo.ProductPaymentSchedule objPaymentSchedule = (Generated.ProductInfo.ProductPaymentSchedule)item;
                // Each parent item is cast to ProductPaymentSchedule and passed to Add; an item of
                // another type makes the cast throw InvalidCastException.
                this.ProductInfo.PaymentSchedules.Add(objPaymentSchedule);
            }

            // Space reduction fees are replaced the same way: cleared through
            // ProductInfo.ExhibitionProduct, then refilled from the parent into this object's
            // SpaceReductionFees.
            if(this.ProductInfo.ExhibitionProduct.SpaceReductionFees.Count > 0)
            {
                this.ProductInfo.ExhibitionProduct.SpaceReductionFees.RemoveAll();
            }

            foreach (Core.BusinessObject item in this.ProductInfo.ParentProductInfo.ExhibitionProduct.SpaceReductionFees)
            {
                Generated.ExhibitionInfo.ExhibitionSpaceReductionFee objExhibitionSpaceReductionFee = (Generated.ExhibitionInfo.ExhibitionSpaceReductionFee)item;
                this.SpaceReductionFees.Add(objExhibitionSpaceReductionFee);
            }

            _logger.Debug("End method: CopyPaymentSchedule");
        }

        public virtual bool IsOrderExist()
        {
            _logger.Debug("Start method: IsOrderExist");
            // If the query does not succeed, bResult stays true, so an unknown answer counts as an
            // existing order and clears the booth type in ValidateBoothTypeCode.
            bool bResult = true;

            TIMSS.SqlObjects.ExistsRequest request = new TIMSS.SqlObjects.ExistsRequest("ORDER_DETAIL");
            request.Tables.Add("ORDER_DETAIL");
            // Order detail rows are matched on organization and organization unit from the
            // BusinessContext and on this product's ProductId.
            request.QueryParameters.Add("ORDER_DETAIL", "ORG_ID", "ORG_ID", this.BusinessContext.OrgId);
            request.QueryParameters.Add("ORDER_DETAIL", "ORG_UNIT_ID", "ORG_UNIT_ID", this.BusinessContext.OrgUnitId);
            request.QueryParameters.Add("ORDER_DETAIL", "PRODUCT_ID", "PRODUCT_ID", this.ProductId);
            TIMSS.SqlObjects.IQueryResult result = Global.App.Execute(this.BusinessContext, request);

            if (result.Success)
            {
                bResult = result.DataSet.Tables[0].Rows.Count > 0;
            }

            _logger.Debug("End method: IsOrderExist");
            return bResult;
        }

        public override void SetDefaults()
        {
            _logger.Debug("Start method: SetDefaults");
            base.SetDefaults();

            ProductInfo.Product oProductInfoProduct = null;

            // Defaults depend on the parent Product. An EXHIBITION product gets inventory
            // enforcement off, the BOOTH badge rule and SQUNIT pricing, while another type with a
            // ParentProduct inherits from its parent. With no Product parent, only the counters
            // below are set.
            if (ParentObject != null && ParentObject is ProductInfo.Product)
            {
                oProductInfoProduct = ParentObject as ProductInfo.Product;
                if (!oProductInfoProduct.ProductTypeCode.ToUpper().Equals("EXHIBITION"))
                {
                    if (oProductInfoProduct.ParentProduct != null)
                    {
                        this.CopyInformationOnSubProductInsert(oProductInfoProduct);
                    }
                }
                else
                {
                    this.EnforceInventoryFlag = false;
                    this.FreeBadgeRuleCode = "BOOTH";
                    this.BoothPricingCode = "SQUNIT";
                }
            }
            // These counters are zeroed on every path, after base defaults and any copying above.
            this.PointsThisProduct = 0;
            this.MinFreeBadgesShare = 0;
            this.MinFreeBadgesPrimary = 0;
            _logger.Debug("End method: SetDefaults");
        }

        public override void OnFillComplete()
        {
            _logger.Debug("Start method: OnFillComplete");
            base.OnFillComplete();
            if (this.FreeBadgeRuleCode != null && this.FreeBadgeRuleCode == "BOOTH")
            {
            }
            // After loading, EnforceInventoryFlag is editable only on EXHIBITION products,
            // compared upper-cased; a null ProductInfo leaves the read-only state untouched.
            if (this.ProductInfo != null)
                set_ReadOnly("EnforceInventoryFlag", !this.ProductInfo.ProductTypeCode.ToUpper().Equals("EXHIBITION"));

            _logger.Debug("End method: OnFillComplete");
        }
    }
}
