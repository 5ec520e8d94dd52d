/*
 * Adds booth-specific rules to a generated exhibition booth record that sits in a booth collection
 * and is linked to an order line. Validate drives the flow. It recomputes square units from width,
 * length and adjustment and checks the size. It re-checks a changed booth number and, if it
 * passes, assigns the booth to the order line through SetBoothInfo, then adds a history row on the
 * order line describing the change. Much of the behavior splits on the exhibition product's
 * EnforceInventoryFlag: with it set, booths are inventory rows claimed and released by order and
 * customer fields; without it, a booth number is simply renamed. The length, width and adjustment
 * setters keep square units current and flag the order for recalculation and a space reduction fee
 * check.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Data;
using TIMSS.SqlObjects;
using TIMSS.Common;
using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ExhibitionInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.MembershipInfo;
using Milerel.API.Base.CustomerInfo;
using Milerel.API.Base.OrderInfo;
using TIMSS.Enumerations;
using Milerel.Logging;
using CustomerRelationship = Milerel.API.Generated.CustomerInfo.CustomerRelationship;

namespace Milerel.API.Base.ExhibitionInfo
{
    [Serializable()]   
    public class ExhibitionProductBooth : Milerel.API.Generated.ExhibitionInfo.ExhibitionProductBooth
    {
		#region Constructors
        public ExhibitionProductBooth(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        { }

        /// <summary>
        /// Basic Constructor
        /// </summary>
        public ExhibitionProductBooth()
            : base()
        { }

        /// <Summary>
        /// Containing constructor
        /// </Summary>
        /// <Param Name="Container"></Param>
        public ExhibitionProductBooth(BusinessObjectCollection Container)
            : base(Container)
        { }
        /// <Summary>
        /// Data constructor
        /// </Summary>
        /// <Param Name="Container"></Param>
        /// <Param Name="Row"></Param>
        public ExhibitionProductBooth(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        { }

        /// <summary>
        /// Constructor that takes object schema
        /// </summary>
        /// <param name="Schema"></param>
        public ExhibitionProductBooth(Schema Schema)
            : base(Schema)
        { }
        #endregion
        /// <summary>
        /// Shared by all instances and used only for the Start and End method trace messages at
        /// debug level.
        /// </summary>
        static Logger _logger = LogManager.GetLogger("Milerel.API.Base");    
        #region Methods

        /// <summary>
        /// Square units are recalculated before they are checked, so ValidateSquareUnits sees the
        /// value from the current width, length and adjustment. The booth number is re-checked only
        /// when it changed. The history row is written after that check, so it reflects a
        /// rolled-back booth number or a new assignment.
        /// </summary>
        public override void Validate()
        {
            _logger.Debug("Start method: Validate");

            CalculateSquareUnits();
            ValidateSquareUnits();

            if (get_IsPropertyValueChanged("BoothNumber"))
            {
                ValidateBoothNumber();
            }
            CreateBoothHistoryRecords();

            long fbTotal = 0;
            long fbUsed = 0;
            // Raises XBT_FREE_BADGE_ISSUE with both counts when the order line has used more free
            // badges than it is allotted, e.g. 4 total and 5 used. Equal counts pass, and no check
            // runs without an order line.
            if (OrderInfo != null)
            {
                fbTotal = OrderInfo.TotalFreeBadges;
                fbUsed = OrderInfo.TotalFreeBadgesUsed;
                ValidationIssues.Assert(fbTotal < fbUsed, new IssueBase("XBT_FREE_BADGE_ISSUE", this, string.Empty, new string[] { fbTotal.ToString(), fbUsed.ToString() }));
            }

            // The generated base validation runs last, after the booth fields have been derived
            // and adjusted.
            base.Validate(); 
            _logger.Debug("End method: Validate");

        }

        public virtual void CalculateSquareUnits()
        {
            _logger.Debug("Start method: CalculateSquareUnits");

            // Square units are the floor area less the adjustment. For example, width 10, length
            // 20 and adjustment 8 give 192. A large adjustment can make the result zero or
            // negative, which ValidateSquareUnits then reports.
            this.SquareUnits = this.Width * this.Length - this.AdjustmentSquareUnits;

            _logger.Debug("End method: CalculateSquareUnits");


        }

        public virtual void ValidateSquareUnits()
        {
            _logger.Debug("Start method: ValidateSquareUnits");

            // Raises XBT_INVALID_BOOTH_SIZE only if SquareUnits changed and is zero or negative,
            // so an unchanged stored value is not flagged again.
            ValidationIssues.Assert(get_IsPropertyValueChanged("SquareUnits") == true && this.SquareUnits <= 0, new IssueBase("XBT_INVALID_BOOTH_SIZE", this, string.Empty));
            
            _logger.Debug("End method: ValidateSquareUnits");

        }

        public virtual void ValidateBoothNumber()
        {
            // Applies only to order lines of product type BOOTH that have a location; an empty
            // booth number is left alone. If IsBoothValid returns false, the booth number is
            // rolled back to its original value, or to an empty string when there was none.
            // Otherwise the booth is assigned to the order line, with the original number passed
            // so SetBoothInfo can release or rename the previous booth.
            if (OrderInfo != null && OrderInfo.ProductTypeCode == "BOOTH" && this.Location.Length > 0)
            {
                if (this.BoothNumber.Length > 0)
                {
                    if (IsBoothValid() == false)
                    {
                        this.BoothNumber = get_GetOriginalPropertyValue("BoothNumber") == null ? "" : get_GetOriginalPropertyValue("BoothNumber").ToString();
                    }
                    else
                    {
                        this.SetBoothInfo(this.BoothNumber, get_GetOriginalPropertyValue("BoothNumber") == null ? "" : get_GetOriginalPropertyValue("BoothNumber").ToString());
                    }
                }
            }
        }

        /// <summary>
        /// Deletion is refused only when the exhibition product enforces inventory and the booth is
        /// either sold (both an order number and a booth number are set) or has booth requests. A
        /// missing product or exhibition product link leaves the booth deletable.
        /// </summary>
        public override bool CanDelete
        {
            get
            {
                bool blnCanDelete = true;
                if (ProductInfo != null)
                    if (ProductInfo.ExhibitionProduct != null)
                        if (ProductInfo.ExhibitionProduct.EnforceInventoryFlag == true)
                            if ((string.IsNullOrEmpty(this.OrderNumber) == false && string.IsNullOrEmpty(this.BoothNumber) == false) || BoothRequests.Count > 0)
                                blnCanDelete = false;
                return blnCanDelete;
            }
        }

        /// <summary>
        /// Adds one history row to the order line's ExhibitionBoothHistories when the line status
        /// is A and HasChangesToBooth reports a change type. A New row stores the current booth
        /// values and nulls the New* columns. Any other type stores prior values in the base
        /// columns and current values in the New* columns. The method returns true in every case.
        /// </summary>
        public override bool CreateBoothHistoryRecords()
        {
            OrderExhibitionBoothHistory oHistoryRecord = null;
            Milerel.API.Generated.ExhibitionInfo.ExhibitionProductBooth xpb = null;
            bool IsValid = true;
            string modificationType = this.HasChangesToBooth();
            if (OrderInfo != null)
                if (this.OrderInfo.LineStatusCode == "A")
                {
                    if (!string.IsNullOrEmpty(modificationType))
                    {
                        oHistoryRecord = this.OrderInfo.ExhibitionBoothHistories.Add();
                        oHistoryRecord.ChangeTypeCode = modificationType;

                        if (modificationType == "New")
                        {
                            oHistoryRecord.BoothNumber = this.BoothNumber;
                            oHistoryRecord.BoothProductId = this.BoothProductId;
                            oHistoryRecord.BoothTypeCode = this.BoothTypeCode;
                            oHistoryRecord.Location = this.Location;
                            oHistoryRecord.Length = this.Length;
                            oHistoryRecord.Width = this.Width;
                            // Uses the same formula as CalculateSquareUnits rather than reading
                            // SquareUnits.
                            oHistoryRecord.SquareUnits = this.Length * this.Width - this.AdjustmentSquareUnits;
                            oHistoryRecord.AdjustmentSquareUnits = this.AdjustmentSquareUnits;
                            oHistoryRecord.SetNull("NewLength");
                            oHistoryRecord.SetNull("NewWidth");
                            oHistoryRecord.SetNull("NewSquareUnits");
                            oHistoryRecord.SetNull("NewAdjustmentSquareUnits");
                        }
                        else
                        {
                        // Under enforced inventory, prior values are copied from the booth in this
                        // collection whose number matches the original booth number. If no
                        // original number exists or no booth matches, the base columns are left
                        // unset.
                        if (ProductInfo.ExhibitionProduct.EnforceInventoryFlag == true)
                                {
                                    if (this.get_GetOriginalPropertyValue("BoothNumber") != null)
                                    {
                                        xpb = ((ExhibitionProductBooths)Container).Find(x => x.BoothNumber == this.get_GetOriginalPropertyValue("BoothNumber").ToString());
                                    }
                                    if (xpb != null)
                                    {

                                        oHistoryRecord.BoothNumber = xpb.BoothNumber;
                                        oHistoryRecord.BoothProductId = xpb.BoothProductId;
                                        oHistoryRecord.BoothTypeCode = xpb.BoothTypeCode;
                                        oHistoryRecord.Location = xpb.Location;
                                        oHistoryRecord.Length = xpb.Length;
                                        oHistoryRecord.Width = xpb.Width;
                                        oHistoryRecord.SquareUnits = xpb.SquareUnits;
                                        oHistoryRecord.AdjustmentSquareUnits = xpb.AdjustmentSquareUnits;
                                    }
                                }
                                else
                                {
                                    // Without enforced inventory, prior values come from this
                                    // record's own original property values. When the original
                                    // booth type code is empty, the base columns are left unset.
                                    if (Convert.ToString(this.get_GetOriginalPropertyValue("BoothTypeCode")).Length > 0)
                                    {
                                        oHistoryRecord.BoothNumber = Convert.ToString(this.get_GetOriginalPropertyValue("BoothNumber"));
                                        oHistoryRecord.BoothProductId = Convert.ToInt64(this.get_GetOriginalPropertyValue("BoothProductId"));
                                        oHistoryRecord.BoothTypeCode = Convert.ToString(this.get_GetOriginalPropertyValue("BoothTypeCode"));
                                        oHistoryRecord.Location = Convert.ToString(this.get_GetOriginalPropertyValue("Location"));
                                        oHistoryRecord.Length = Convert.ToDecimal(this.get_GetOriginalPropertyValue("Length"));
                                        oHistoryRecord.Width = Convert.ToDecimal(this.get_GetOriginalPropertyValue("Width"));
                                        oHistoryRecord.SquareUnits = Convert.ToDecimal(this.get_GetOriginalPropertyValue("SquareUnits"));
                                        oHistoryRecord.AdjustmentSquareUnits = Convert.ToDecimal(this.get_GetOriginalPropertyValue("AdjustmentSquareUnits"));
                                    }
                                }
                                // For every type other than New, the New* columns take the current
                                // values, whether or not prior values were found.
                                oHistoryRecord.NewBoothNumber = this.BoothNumber;
                                oHistoryRecord.NewBoothProductId = this.BoothProductId;
                                oHistoryRecord.NewBoothTypeCode = this.BoothTypeCode;
                                oHistoryRecord.NewLocation = this.Location;
                                oHistoryRecord.NewLength = this.Length;
                                oHistoryRecord.NewWidth = this.Width;
                                oHistoryRecord.NewSquareUnits = this.SquareUnits;
                                oHistoryRecord.NewAdjustmentSquareUnits = this.AdjustmentSquareUnits;
                        }
                    }
                }
            return IsValid;
        }

        /// <summary>
        /// With enforced inventory, this queries the booth table for an unsold row (no order number
        /// and no master customer) matching this booth number, booth product, product and location.
        /// The result is true when such a row exists, and XBT_INVALID_BOOTH_ISSUE is raised when
        /// none does. Booth number and location pass through Functions.QuoteString before going
        /// into the filter text.
        /// </summary>
        public override bool IsBoothValid()
        {
            Milerel.API.Generated.ExhibitionInfo.ExhibitionProductBooth oExhibitionProductBooth = null;
            bool blnBoothExists = false;
            if (ProductInfo.ExhibitionProduct.EnforceInventoryFlag == true)
            {
                ExhibitionProductBooths lstBooths = (ExhibitionProductBooths)GetCollection(NamespaceEnum.ApplicationInfo, "ExhibitionProductBooths");
                StringBuilder sbFilter = new StringBuilder();
                
                sbFilter.Append(" BOOTH_NO = " + Functions.QuoteString(BoothNumber));                
                sbFilter.Append(" AND BOOTH_PRODUCT_ID = " + BoothProductId.ToString());
                sbFilter.Append(" AND PRODUCT_ID = " + ProductId.ToString());
                sbFilter.Append(" AND LOCATION = " + Functions.QuoteString(Location));
                sbFilter.Append(" AND ORDER_NO IS NULL AND MASTER_CUSTOMER_ID IS NULL");
                lstBooths.Filter.Add(new FilterItem(sbFilter.ToString())); 
                lstBooths.Fill();
                
                blnBoothExists = (lstBooths.Count > 0);

                ValidationIssues.Assert(blnBoothExists == false, new IssueBase("XBT_INVALID_BOOTH_ISSUE", this, string.Empty, new string[] { BoothNumber }));
            }
            else
            {
                // Without enforced inventory, this searches the order product's booth list for
                // this booth number. The result is true when no booth there has the number, and
                // the issue is raised when one does.
                oExhibitionProductBooth = OrderInfo.Product.ExhibitionProduct.ExhibitionBooths.Find(x => x.BoothNumber == this.BoothNumber);
                blnBoothExists = (oExhibitionProductBooth == null);

                ValidationIssues.Assert(blnBoothExists == false, new IssueBase("XBT_INVALID_BOOTH_ISSUE", this, string.Empty, new string[] { BoothNumber }));
            }
            return blnBoothExists;
        }

        /// <summary>
        /// Assigns a booth number to this record's order line. It returns at once when the new and
        /// existing numbers are equal. Otherwise it releases or renames the previous booth,
        /// promotes pending order lines and copies order and customer fields. Under enforced
        /// inventory it also settles the space reduction fee.
        /// </summary>
        public override void SetBoothInfo(string BoothNumber, string ExistingBoothNumber = "")
        {
            IssueBase oIssue = null;
            const string ASSESS_FEE = "XBT_ASSESS_SPACE_REDUCTION_FEE";
            string issueKey;
            bool blnOption = false;

            if (BoothNumber == ExistingBoothNumber)
            {
                return;
            }

            // Under enforced inventory, the previously held booth is released. Otherwise the
            // lookup uses the new number, and ResetBoothProduct gives the matching booth this
            // record's BoothNumber.
            if (ExistingBoothNumber.Length > 0)
            {
                ExistingBoothNumber = ProductInfo.ExhibitionProduct.EnforceInventoryFlag == true ? ExistingBoothNumber : BoothNumber;
                ResetBoothProduct(ExistingBoothNumber);
            }
            // On an active order, a pending line whose parent line is also pending is made active
            // together with its parent. A pending line with an active parent stays pending.
            if (OrderInfo.OrderMaster.OrderStatusCode == "A")
            {
                if (OrderInfo.LineStatusCode == "P")
                {
                    if (OrderInfo.ParentDetail.LineStatusCode == "P")
                    {
                        OrderInfo.ParentDetail.LineStatusCode = "A";
                        OrderInfo.LineStatusCode = "A";
                    }
                }
            }
            // When the order line already points at another booth record, that record is removed
            // from this collection before this booth is assigned. The test compares the booth
            // record id, as text, with the booth number.
            if (this.ProductInfo.ExhibitionProduct.EnforceInventoryFlag == true && this.OrderInfo.ProductBooth != null && this.OrderInfo.ProductBooth.ExhibitionProductBoothId.ToString() != BoothNumber)
            {
                Container.Remove(((ExhibitionProductBooths)Container).Find(x => x.ExhibitionProductBoothId == this.OrderInfo.ProductBooth.ExhibitionProductBoothId));

            }
            // Copies the order number, line number and ship-to customer onto this booth, which
            // under enforced inventory marks it as taken.
            UpdateBoothProduct(BoothNumber);

            if (this.ProductInfo.ExhibitionProduct.EnforceInventoryFlag == true)
            {

                // line recalculations are required;
                OrderInfo.OrderMaster.OrderCalculationsRequired = true;

                // if the reduction calculations are no longer valid, this issue will definitely exist. If not, we have to assert a new one
                issueKey = IssueBase.GetIssueKey(ASSESS_FEE, this, string.Empty);
                // The fee confirmation issue is looked up by its key. If it is absent, it is
                // raised so the user is asked. A Yes response removes it and recalculates the fee
                // with the option on. An override response removes it and recalculates with the
                // option off. An issue that is still unanswered stays, and the fee is recalculated
                // with the option off.
                oIssue = ValidationIssues[issueKey];
                if (oIssue == null)
                {
                    ValidationIssues.Assert(true, new IssueBase(ASSESS_FEE, this, string.Empty));
                }
                else
                {
                    // if the user has confirmed to re-calculate, that should handle it, because we had to have a new issue key to
                    //  trigger to dialog response... so the issue should no longer be valid
                    if (oIssue.Responded == true && oIssue.Responses[StandardResponseEnum.Yes] != null && oIssue.Response.Value == oIssue.Responses[StandardResponseEnum.Yes].Value)
                    {
                        blnOption = true;
                        ValidationIssues.Remove(oIssue);
                    }
                    //if the user has over-ridden the method, the issue should be removed.
                    else if (oIssue.Responded == true && oIssue.Responses[StandardResponseEnum.OverrideIssue] != null && oIssue.Response.Value == oIssue.Responses[StandardResponseEnum.OverrideIssue].Value)
                    {
                        blnOption = false;
                        ValidationIssues.Remove(oIssue);
                    }
                }
                this.OrderInfo.CalculateSpaceReductionFee(blnOption);
            }
        }

        /// <summary>
        /// Each dimension setter stores the value and recomputes SquareUnits. It then flags the
        /// order for recalculation and marks the order detail with the same UniqueKey for a space
        /// reduction fee assessment. The detail lookup runs whenever OrderInfo is set.
        /// </summary>
        public override void SetLength(decimal value)
        {
            this.Length = value;
            this.CalculateSquareUnits();

            //   Decided to set 'calculations required' and AssessSpaceReductionFee = 'Y' 
            //    everytime one of these properties are set. Dealing with nulls and formatting decimals seemed confusing.
            if (this.OrderInfo != null)
                if (this.OrderInfo.OrderMaster != null)
                    this.OrderInfo.OrderMaster.OrderCalculationsRequired = true;
            if (this.OrderInfo != null)
                this.OrderInfo.OrderMaster.Details.Find(x => x.UniqueKey == this.OrderInfo.UniqueKey).AssessSpaceReductionFee = true;
        }

        /// <summary>
        /// Same steps as SetLength, applied to the width.
        /// </summary>
        public override void SetWidth(decimal value)
        {
            this.Width = value;
            this.CalculateSquareUnits();

            //   Decided to set 'calculations required' and AssessSpaceReductionFee = 'Y' 
            //    everytime one of these properties are set. Dealing with nulls and formatting decimals seemed confusing.
            if (this.OrderInfo != null)
                if (this.OrderInfo.OrderMaster != null)
                    this.OrderInfo.OrderMaster.OrderCalculationsRequired = true;
            if (this.OrderInfo != null)
                this.OrderInfo.OrderMaster.Details.Find(x => x.UniqueKey == this.OrderInfo.UniqueKey).AssessSpaceReductionFee = true;
        }

        /// <summary>
        /// Same steps as SetLength. A larger adjustment lowers SquareUnits, e.g. an area of 200
        /// with an adjustment of 8 gives 192.
        /// </summary>
        public override void SetAdjustmentSquareUnits(decimal value)
        {
            this.AdjustmentSquareUnits = value;
            this.CalculateSquareUnits();

            //   Decided to set 'calculations required' and AssessSpaceReductionFee = 'Y' 
            //    everytime one of these properties are set. Dealing with nulls and formatting decimals seemed confusing.
            if (this.OrderInfo != null)
                if (this.OrderInfo.OrderMaster != null)
                    this.OrderInfo.OrderMaster.OrderCalculationsRequired = true;
            if (this.OrderInfo != null)
                this.OrderInfo.OrderMaster.Details.Find(x => x.UniqueKey == this.OrderInfo.UniqueKey).AssessSpaceReductionFee = true;

        }

        /// <summary>
        /// Builds one collection of booths for the related customers in the given relationships,
        /// limited to this record's BoothProductId. For each relationship it loads that customer's
        /// booths and adds them all. When the customer has none, it adds a new booth carrying the
        /// customer ids and booth product id instead, so each relationship adds at least one entry.
        /// With no relationships, the collection is returned without ever being filled.
        /// </summary>
        public virtual ExhibitionProductBooths GetXBTProductBooths(Milerel.API.Generated.CustomerInfo.CustomerRelationships oCusRelationships)
        {
            _logger.Debug("Start method: GetXBTProductBooths");
            ExhibitionProductBooths xpb1 = null;
            ExhibitionProductBooths xpb = (ExhibitionProductBooths)GetCollection(NamespaceEnum.ApplicationInfo, "ExhibitionProductBooths");
            bool _exists = false;

            foreach (CustomerRelationship cr in oCusRelationships)
            {
                xpb1 = (ExhibitionProductBooths)GetCollection(NamespaceEnum.ApplicationInfo, "ExhibitionProductBooths");
                xpb1.Filter.Add("MasterCustomerId", cr.RelatedMasterCustomerId);
                xpb1.Filter.Add("SubCustomerId", cr.RelatedSubCustomerId.ToString());
                xpb1.Filter.Add("BoothProductId", this.BoothProductId.ToString());
                xpb1.Fill();
                if (xpb1.Count > 0)
                {
                    _exists = true;
                }

                // _exists is reset after the copy so the next relationship is judged only on its
                // own query results.
                if (_exists == true)
                {
                    for (int i = 0; i <= xpb1.Count - 1; i++)
                    {
                        xpb.Add(xpb1[i]);

                    }
                    xpb1 = null;
                    _exists = false;
                }
                else
                {
                    Milerel.API.Generated.ExhibitionInfo.ExhibitionProductBooth oExhibitionProductBooth = null;
                    oExhibitionProductBooth = xpb.Add();
                    oExhibitionProductBooth.MasterCustomerId = cr.RelatedMasterCustomerId;
                    oExhibitionProductBooth.SubCustomerId = cr.RelatedSubCustomerId;
                    oExhibitionProductBooth.BoothProductId = this.BoothProductId;
                }
            }
            _logger.Debug("End method: GetXBTProductBooths");
            return xpb;


        }

        /// <summary>
        /// Returns the history change type, tested in this order. It returns empty for a pending
        /// line or an empty booth number, and New when the active line has no history rows yet. It
        /// returns Switch_Booth_Number when the number changed under enforced inventory. Then it
        /// checks for a size, location, booth number, booth type or ship-to customer change, and
        /// returns empty when none of these changed.
        /// </summary>
        public virtual string HasChangesToBooth()
        {
            string modificationType = string.Empty;
            if ((OrderInfo != null && string.Equals(OrderInfo.LineStatusCode, "P") == true) || string.IsNullOrEmpty(this.BoothNumber))
                return "";

            if (OrderInfo != null && this.OrderInfo.ExhibitionBoothHistories.Count == 0 && string.Equals(this.OrderInfo.LineStatusCode, "A") == true)
                return "New";

            if (get_IsPropertyValueChanged("BoothNumber") == true && ProductInfo.ExhibitionProduct.EnforceInventoryFlag == true)
                return "Switch_Booth_Number";

            // Size changes compare current and original SquareUnits. A change from 100 to 120 is
            // Size_Increase and from 120 to 100 is Size_Decrease. Turning 10 by 20 into 20 by 10
            // keeps 200, so it is Dimension_Change.
            if (get_IsPropertyValueChanged("Length") == true || get_IsPropertyValueChanged("Width") == true || get_IsPropertyValueChanged("AdjustmentSquareUnits") == true)
            {
                if (this.SquareUnits > Convert.ToDecimal(this.get_GetOriginalPropertyValue("SquareUnits")))
                    modificationType = "Size_Increase";
                else if (this.SquareUnits < Convert.ToDecimal(this.get_GetOriginalPropertyValue("SquareUnits")))
                    modificationType = "Size_Decrease";
                else
                    modificationType = "Dimension_Change";
            }
            else if (get_IsPropertyValueChanged("Location") == true)
                modificationType = "Switch_Location";
            else if (get_IsPropertyValueChanged("BoothNumber") == true)
                modificationType = "Switch_Booth_Number";
            else if (get_IsPropertyValueChanged("BoothTypeCode") == true)
                modificationType = "Switch_Booth_Type";
            else if (get_IsPropertyValueChanged("OrderInfo.ShipMasterCustomerId") == true || get_IsPropertyValueChanged("OrderInfo.ShipSubCustomerId") == true)
                modificationType = "Ship_Customer_Change";
            return modificationType;
        }

        /// <summary>
        /// Finds the booth in this collection with the given number; nothing happens if none
        /// matches. Under enforced inventory it clears that booth's order and customer fields, so
        /// the booth is free again. Otherwise it gives that booth this record's current
        /// BoothNumber.
        /// </summary>
        public virtual void ResetBoothProduct(string ExistingBoothNumber)
        {
            //***This will be used to clear the current booth number if the booth number changes
            Milerel.API.Generated.ExhibitionInfo.ExhibitionProductBooth oExBooth = null;
            oExBooth = ((ExhibitionProductBooths)Container).Find(x => x.BoothNumber == ExistingBoothNumber);
            if (oExBooth != null)
            {
                if (this.ProductInfo.ExhibitionProduct.EnforceInventoryFlag == true)
                {
                    oExBooth.OrderNumber = "";
                    oExBooth.OrderLineNumber = 0;
                    oExBooth.MasterCustomerId = "";
                    oExBooth.SubCustomerId = 0;
                }
                else
                {
                    oExBooth.BoothNumber = BoothNumber;
                }
            }
        }

        public virtual void UpdateBoothProduct(string BoothNumber)
        {
            //all the fields in our data model that need to be updated                
            this.OrderNumber = OrderInfo.OrderNumber;
            // The customer recorded on the booth is the line's ship-to customer, not the order's
            // bill-to. The recalculation flag makes later order calculations pick up the booth
            // change.
            this.OrderLineNumber = OrderInfo.OrderLineNumber;
            this.MasterCustomerId = OrderInfo.ShipMasterCustomerId;
            this.SubCustomerId = OrderInfo.ShipSubCustomerId;

            OrderInfo.OrderMaster.OrderCalculationsRequired = true;
        }
        #endregion
    }
}
