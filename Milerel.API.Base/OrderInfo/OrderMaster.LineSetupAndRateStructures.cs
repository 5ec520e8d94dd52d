using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;

using Milerel.API.Generated;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.ApplicationInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.MembershipInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ProductInfo;
using TIMSS.Common;
using TIMSS.Enumerations;
using TIMSS.Enumerations.OrderInfo;


namespace Milerel.API.Base.OrderInfo
{
    /// <summary>
    /// Order master business object with order line, rate structure and currency handling
    /// </summary>
    public partial class OrderMaster : Milerel.API.Generated.OrderInfo.OrderMaster
    {

        #region DB methods

        /// <summary>
        /// Retrieve all the Items ZipLinked with a 
        /// membership and add to Order
        /// </summary>
        public virtual void AddZipLinkOnShipCustomerChange()
        {
            int LastLineNo;
            int i = 0;
            OrderDetail oDetail = null;

            for (i = 0; i <= this.Details.Count - 1; i++)
            {
                oDetail = (OrderDetail)this.Details[i];

                //Add ZipLinked Items only for Membership PKG component products
                if ((oDetail.Subsystem == "MBR") && oDetail.IsNewObjectFlag
                    && oDetail.LineTypeCode == "IP"
                    && oDetail.OrderLineNumber == oDetail.RelatedLineNumber)
                {
                    // The maximum line number is reread for every qualifying membership because
                    // AddZipLinkedProducts appends rows, and reusing an old maximum would give
                    // duplicate line numbers.
                    LastLineNo = GetMaxmimumOrderLineNumber();
                    AddZipLinkedProducts(oDetail, LastLineNo);
                }
            }
        }
        /// <summary>
        /// Add ZipLinked items of the supplied membership to the Details
        /// </summary>
        /// <param name="ParentDetail"></param>
        /// <param name="LastLineNo"></param>
        /// <returns></returns>
        public virtual ArrayList AddZipLinkedProducts(OrderDetail ParentDetail, int LastLineNo)
        {
            OrderDetail oDetail = null;
            int OrderLineNumberSeed = LastLineNo;
            short ListIndex = 0;
            short index = 0;
            ArrayList lstOrderLineNumbers = new ArrayList();
            ArrayList lstComponents;
            string lstZipItems = null;
            string[] lstZipLinkedItems = null;

            //Check that this member group require ZipLink
            bool isZipLinked = this.IsMemberGroupZipLinked(ParentDetail.Product.MembershipProduct.MemberGroup, ParentDetail.Product.MembershipProduct.Level1);

            if (!isZipLinked)
                return lstOrderLineNumbers;

            lstZipItems = ParentDetail.GetZipLinkedProducts();
            //Check for empty ZipLinked items
            if (lstZipItems == null || lstZipItems.Length == 0)
                return lstOrderLineNumbers;
            else
                lstZipLinkedItems = lstZipItems.Split(',');


            for (ListIndex = 0; ListIndex <= lstZipLinkedItems.Length - 1; ListIndex++)
            {
                oDetail = (OrderDetail)this.Details.Add();
                oDetail.SetParentDetail(ParentDetail);
                oDetail.SetOrderMaster((OrderMaster)ParentDetail.Container.ParentObject);
                // Each comma-separated entry must parse as a 64-bit product id; Convert.ToInt64
                // throws on a non-numeric entry, and an empty entry from a trailing comma also
                // throws.
                oDetail.ProductId = Convert.ToInt64(lstZipLinkedItems[ListIndex]);
                oDetail.OrderDate = ParentDetail.OrderDate;
                // Each early return leaves IsDetailErrorExists set and returns only the line
                // numbers added so far, so the caller sees a partial list rather than an
                // exception.
                if (!oDetail.IsProductValid())
                {
                    this.IsDetailErrorExists = true;
                    return lstOrderLineNumbers;
                }
                // The seed is bumped only after the product is validated, so a rejected product
                // does not consume a line number; the detail row already added is still left in
                // Details.
                OrderLineNumberSeed++;

                oDetail.OrderNumber = ParentDetail.OrderNumber;
                oDetail.OrderLineNumber = OrderLineNumberSeed;
                oDetail.RelatedLineNumber = ParentDetail.OrderLineNumber;
                oDetail.LineLevel = ParentDetail.LineLevel + 1;

                // The order's own rate structure wins when this product qualifies for it;
                // otherwise the line inherits the parent's structure, so zip-linked items follow
                // the order header where they can.
                if (oDetail.DetailQualifiedRateStructures != null && oDetail.DetailQualifiedRateStructures.Contains(RateStructure))
                {
                    oDetail.RateStructure = RateStructure;
                }
                else
                {
                    oDetail.RateStructure = ParentDetail.RateStructure;
                }
                // A zip-linked line keeps the parent's rate code only when that code still fits
                // the rate structure chosen above; otherwise the default rate code for the product
                // and structure is looked up, with web pricing when the order method is WEB.
                oDetail.RateCode = oDetail.IsRateCodeValidForChangedRateStructure() ? ParentDetail.RateCode : OrderRateStructure.HelperObject.GetDefaultRateCode(this.BusinessContext, oDetail.ProductId, oDetail.RateStructure, (this.OrderMethodCode == "WEB"));
                oDetail.OrderQuantity = 1;
                oDetail.ShipAddressId = ParentDetail.ShipAddressId;
                oDetail.ShipMasterCustomerId = ParentDetail.ShipMasterCustomerId;
                oDetail.ShipSubCustomerId = ParentDetail.ShipSubCustomerId;

                oDetail.ShipAddressTypeCode = ParentDetail.ShipAddressTypeCode;
                if (!oDetail.SetProductDefaults())
                {
                    this.IsDetailErrorExists = true;
                    return lstOrderLineNumbers;
                }

                //Rate Structure not updated in ZipLinked components                
                if (ParentDetail.LineTypeCode != "IC")
                {
                    if (!oDetail.SetPricing())
                    {
                        this.IsDetailErrorExists = true;
                        return lstOrderLineNumbers;
                    }

                    oDetail.InitialBeginDate = ParentDetail.InitialBeginDate;
                    oDetail.CycleBeginDate = ParentDetail.CycleBeginDate;
                    oDetail.CycleEndDate = ParentDetail.CycleEndDate;
                    //On Cancellatin date, calculating End date missed out
                    oDetail.Xrate = ParentDetail.Xrate;
                    oDetail.XrateDate = ParentDetail.XrateDate;
                }else
                {
                    //On Cancellation ZipLinked Subscription extends its End date
                    //Populate the begin and end dates from the parent when they are not set.
                    if (oDetail.InitialBeginDate == DateTime.MinValue)
                    {                        
                        oDetail.InitialBeginDate = ParentDetail.InitialBeginDate;
                        oDetail.CycleBeginDate = ParentDetail.CycleBeginDate;
                        oDetail.CycleEndDate = ParentDetail.CycleEndDate;
                    }
                }                

                // An active child under a pending parent is held at pending, so a zip-linked line
                // never becomes active ahead of the membership that brought it in.
                if (oDetail.LineStatusCode == "A" && ParentDetail.LineStatusCode == "P")
                {
                    oDetail.LineStatusCode = "P";
                }

                // A bundle product (type P) becomes a package line PK; anything else is an
                // individual line IP.
                oDetail.LineTypeCode = (oDetail.ProductTypeCode == "P") ? "PK" : "IP";

                if (!this.SetSubSystemValues(oDetail))
                {
                    this.IsDetailErrorExists = true;
                    return lstOrderLineNumbers;
                }
                //Ziplinked parent products need to show description in Order Details Grid
                oDetail.Description = oDetail.ParentProduct + " - " + oDetail.Product.ShortName + " " + oDetail.CycleBeginDate.ToString("dd-MMM-yyyy", System.Globalization.DateTimeFormatInfo.InvariantInfo) + " to " + oDetail.CycleEndDate.ToString("dd-MMM-yyyy", System.Globalization.DateTimeFormatInfo.InvariantInfo);


                lstOrderLineNumbers.Add(oDetail.OrderLineNumber);

                // Components are numbered from the current seed, and the seed advances once per
                // returned component so the next zip-linked item does not reuse their numbers;
                // with 2 components after line 5, the next item gets line 8.
                lstComponents = GetComponentOrderDetails(oDetail, oDetail.ProductId, OrderLineNumberSeed);

                for (index = 0; index <= lstComponents.Count - 1; index++)
                {
                    lstOrderLineNumbers.Add(lstComponents[index]);
                    OrderLineNumberSeed++;
                }
            }

            return lstOrderLineNumbers;
        }

        /// <summary>
        /// Function to determine a membership group is zipline
        /// </summary>
        /// <param name="memberGroup">Membership Group Id</param>
        /// <param name="level1">Membership Group Code</param>
        /// <returns>True if membership level is zipline</returns>
        protected virtual bool IsMemberGroupZipLinked(string memberGroup, string level1)
        {

            bool isZipLinked = false;
            MembershipGroupDetails membershipZipLinkFlags = (MembershipGroupDetails)GetCollectionReadOnly(NamespaceEnum.MembershipInfo, "MembershipGroupDetails");

            membershipZipLinkFlags.Fill(BusinessContext.OrgId, BusinessContext.OrgUnitId, memberGroup, level1);
            // The flag is trusted only when exactly one group detail row matches; zero or several
            // matches are treated as not zip-linked.
            if (membershipZipLinkFlags.Expand().Count == 1)
            {
                isZipLinked = membershipZipLinkFlags[0].IncludeZipLinksFlag;
            }

            return isZipLinked;
        }
        /// <summary>
        /// Set Product info for the Order Line
        /// </summary>
        /// <param name="orderLine">Order Details Item</param>
        /// <returns></returns>
        public virtual bool SetProductInfo(OrderDetail orderLine)
        {
            //Check for valid product
            if (orderLine.Product == null)
                return false;

            // Only NewLine and NewSubComponentLine assign line numbers here; zip-link and
            // component lines get their numbering from the code that adds them.
            switch (_TypeOfLineAdded)
            {
                case AddType.ZipLinkLine:
                    break;
                case AddType.NewLine:
                    SetLineTypeCode(orderLine, orderLine.Product.ProductTypeCode, _TypeOfLineAdded, string.Empty);

                    orderLine.OrderLineNumber = this.GetNextOrderLineNumber((OrderDetails)orderLine.Container, orderLine.SourceRow.Table);
                    // A new top-level line points to itself as its related line and sits at level
                    // 1; this self-reference is what AddZipLinkOnShipCustomerChange uses to
                    // recognise top-level lines.
                    orderLine.RelatedLineNumber = orderLine.OrderLineNumber;
                    orderLine.LineLevel = 1;
                    break;
                case AddType.NewComponentLine:
                    break;
                case AddType.NewSubComponentLine:
                    SetLineTypeCode(orderLine, orderLine.Product.ProductTypeCode, _TypeOfLineAdded, _ParentDetail.LineTypeCode);
                    orderLine.OrderLineNumber = this.GetNextOrderLineNumber((OrderDetails)orderLine.Container, orderLine.SourceRow.Table);
                    orderLine.RelatedLineNumber = _ParentDetail.OrderLineNumber;
                    orderLine.LineLevel = _ParentDetail.LineLevel + 1;
                    break;
            }

            return true;
        }
        /// <summary>
        /// Set Line Type Code for the Order Line
        /// </summary>
        /// <param name="orderLine">Order Details Item to add</param>
        /// <param name="ProductTypeCode">Product Type Code denoting type of Product</param>
        /// <param name="LineType">The type which denotes how this item should be presented in Order</param>
        /// <param name="ParentLineType"></param>
        public virtual void SetLineTypeCode(OrderDetail orderLine, string ProductTypeCode, AddType LineType, string ParentLineType)
        {
            // Line type follows the parent: under a package (PK) both sub-components and zip-links
            // become package components PC, otherwise IP or IC respectively. Other AddType values
            // leave the code unchanged.
            switch (LineType)
            {
                case AddType.NewLine:
                    if (ProductTypeCode == "P")
                        orderLine.LineTypeCode = "PK";
                    else
                        orderLine.LineTypeCode = "IP";
                    break;
                case AddType.NewSubComponentLine:
                    if (ParentLineType == "PK")
                        orderLine.LineTypeCode = "PC";
                    else
                        orderLine.LineTypeCode = "IP";
                    break;
                case AddType.ZipLinkLine:
                    if (ParentLineType == "PK")
                        orderLine.LineTypeCode = "PC";
                    else
                        orderLine.LineTypeCode = "IC";
                    break;
            }
        }
        /// <summary>
        /// Set the shipping information when a new item is added in Order
        /// </summary>
        /// <param name="orderLine"></param>
        /// <param name="shipMasterCustomerId"></param>
        /// <param name="shipSubCustomerId"></param>
        /// <returns></returns>
        public virtual bool SetShipCustomerInfo(OrderDetail orderLine, string shipMasterCustomerId, int shipSubCustomerId)
        {
            //Calculate the Factors only if the Entered shipping Master id is different
            if (!string.IsNullOrEmpty(shipMasterCustomerId) && (shipMasterCustomerId != this.ShipMasterCustomerId || shipSubCustomerId != this.ShipSubCustomerId))
            {
                orderLine.SetShipCustomer(shipMasterCustomerId, shipSubCustomerId);
            }
            else
            {
                if (!string.IsNullOrEmpty(this.ShipMasterCustomerId))
                {
                    orderLine.SetShipCustomer(this.ShipMasterCustomerId, this.ShipSubCustomerId);
                }
            }
            return true;
        }
        /// <summary>
        /// Set the shipping information when a new item is added in Order
        /// </summary>
        /// <param name="orderLine"></param>
        /// <returns></returns>
        public virtual bool SetShipCustomerInfo(OrderDetail orderLine)
        {
            // Sub-components copy the full ship-to, address included, from their parent; false
            // tells the caller nothing was copied.
            if (this._TypeOfLineAdded == AddType.NewSubComponentLine && _ParentDetail != null)
            {
                orderLine.ShipMasterCustomerId = _ParentDetail.ShipMasterCustomerId;
                orderLine.ShipSubCustomerId = _ParentDetail.ShipSubCustomerId;
                orderLine.ShipAddressId = _ParentDetail.ShipAddressId;
                orderLine.ShipAddressTypeCode = _ParentDetail.ShipAddressTypeCode;
                return true;
            }

            return false;
        }
        /// <summary>
        /// Gets whether of not POS Batch is required and/or valid
        /// </summary>
        /// <returns></returns>
        public virtual bool POSBatchRequired()
        {
            // The stale issue is cleared first so the check can be rerun without piling up
            // duplicate issues.
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_POINT_OF_SALE_BATCH_NOT_OPEN_ISSUE", this, null));
            if (this.PosFlag)
            {
                // No batch is required when there is no current open batch or that batch is itself
                // a POS batch; the issue is raised only for a POS order with a non-POS batch open.
                if (this.CurrentOpenBatchInfo == null || this.CurrentOpenBatchInfo.PosFlag)
                {
                    return false;
                }
                this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("ORD_POINT_OF_SALE_BATCH_NOT_OPEN_ISSUE", this, null, this.Batch));
                return true;
            }
            return false;
        }
        /// <summary>
        /// Call Subsystem Value setting methods
        /// </summary>
        /// <returns></returns>
        protected virtual bool SetSubSystemValues(OrderDetail oDetail)
        {
            //If Product Type is bundle no need to set Subsytem defaults
            if (Utilities.StringsEqual(oDetail.ProductTypeCode, "P"))
            {
                return true;
            }

            // SUB, CRT, FND and ECD setters report no failure, so only MBR, MTG, INV and XBT can
            // make this return false; unknown subsystems pass through.
            switch (oDetail.Subsystem)
            {
                case "MBR":
                    if (!oDetail.SetMembershipValues())
                    { return false; }
                    break;
                case "SUB":
                    oDetail.SetSubscriptionValues();
                    break;
                case "MTG":
                    if (!oDetail.SetMeetingValues())
                    { return false; }
                    break;
                case "INV":
                    if (!oDetail.SetInventoryValues())
                    { return false; }
                    break;
                case "CRT":
                    oDetail.SetCertificationValues();
                    break;
                case "XBT":
                    if (!oDetail.SetExhibitionValues())
                    { return false; }
                    break;
                case "FND":
                    oDetail.SetFundValues();
                    break;
                case "ECD":
                    oDetail.SetECDValues();
                    break;
                default:
                    break;
            }
            return true;
        }

        public override void SetUsedInventoryQuantity(string Key)
        {
            // Adding a key only registers it at zero; an existing count is never reset, and
            // nothing is tracked while the dictionary is null.
            if (_UsedInventoryDetails != null && !_UsedInventoryDetails.ContainsKey(Key))
            {
                _UsedInventoryDetails.Add(Key, 0);
            }
        }


        public override void SetUsedInventoryQuantity(string Key, int Quantity)
        {
            //set the used inventory detail
            if (_UsedInventoryDetails != null && _UsedInventoryDetails.ContainsKey(Key))
            {
                _UsedInventoryDetails[Key] = Quantity;
            }
        }


        public override int GetUsedInventoryQuantity(string Key)
        {
            if (_UsedInventoryDetails != null && _UsedInventoryDetails.ContainsKey(Key))
            {
                return Convert.ToInt32(_UsedInventoryDetails[Key]);
            }

            return 0;
        }


        /// <summary>
        /// Get used inventory quantity for the given product id.
        /// </summary>
        /// <param name="ProductId"></param>
        /// <returns></returns>
        public override int GetUsedInventoryQuantity(Int64 ProductId)
        {
            int usedQty = 0;

            if (_UsedInventoryDetails != null)
            {
                foreach (string key in _UsedInventoryDetails.Keys)
                {
                    // Keys are expected to start with the product id followed by "|"; the
                    // separator stops id 12 from matching keys for id 123. Counts for all such
                    // keys are summed.
                    if (key.StartsWith(ProductId + "|"))
                    {
                        usedQty += Convert.ToInt32(_UsedInventoryDetails[key]);
                    }
                }
            }

            return usedQty;
        }

        /// <summary>
        /// Return true if any inventory detail has a line status of backorder
        /// </summary>
        /// <returns></returns>
        protected virtual bool IsDetailLineBackOrder()
        {
            return (from OrderDetail detail in this.Details.Expand() where (detail.Subsystem == "INV") && detail.LineStatusCode == "B" select detail).Any();
        }

        /// <summary>
        /// Validates the order status change base on all detail lines
        /// </summary>
        /// <returns></returns>
        public override bool ValidateOrderStatus()
        {
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "ORDER_STATUS_CODE"));

            bool isValid = true;
            // Descriptions of the old and new status are captured up front only to fill the issue
            // text.
            string status = this.GetCodeDetail("OrderStatusCode", Convert.ToString(this.GetOriginalValue("OrderStatusCode"))).Description;
            string newStatus = this.GetCodeDetail("OrderStatusCode").Description;
            switch (this.SourceRow.RowState)
            {
                case DataRowState.Added:
                    // A new order may only start as pending (P) or active (A).
                    isValid = Utilities.StringsEqual(this.OrderStatusCode, "P") || Utilities.StringsEqual(this.OrderStatusCode, "A");
                    break;

                case DataRowState.Modified:

                    // Once cancelled the order status cannot change; the issue is raised for any
                    // modification from C.
                    isValid = Convert.ToString(this.get_GetOriginalPropertyValue("OrderStatusCode")) != "C";
                    if (!isValid)
                    {
                        this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "ORDER_STATUS_CODE", "Order Status", status, newStatus, "Already cancelled line can change the status."));
                    }
                    else if (Utilities.StringsEqual(this.OrderStatusCode, "P"))
                    {
                        // Goal is to see if the order has any Invoices. so we start with that first
                        if (IsDetailLineInvoiced())
                        {
                            this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "ORDER_STATUS_CODE", "Order Status", status, newStatus, "Invoiced line exists for the order."));
                            isValid = false;
                        }
                        else if (Convert.ToString(this.get_GetOriginalPropertyValue("OrderStatusCode")) == "A" && IsDetailLineBackOrder())
                        {
                            this.ValidationIssues.Assert(true, new Milerel.API.Core.Validation.IssueBase("ORD_INVALID_STATUS_CHANGE_ISSUE", this, "ORDER_STATUS_CODE", "Order Status", status, newStatus, ""));
                            isValid = false;
                        }
                    }
                    else if (Utilities.StringsEqual(this.OrderStatusCode, "C"))
                    {
                        // Cancelling from A or P is rejected here without any issue being
                        // asserted.
                        if (Convert.ToString(this.get_GetOriginalPropertyValue("OrderStatusCode")) == "A" || Convert.ToString(this.get_GetOriginalPropertyValue("OrderStatusCode")) == "P")
                        {
                            isValid = false;
                        }
                    }
                    break;

                case DataRowState.Deleted:

                    break;

                default:
                    break;
            }

            //Check if credit limit exceeded when the order is confirmed from a Shopping Cart Order
            if (Utilities.StringsEqual(this.OrderStatusCode, "A") && Convert.ToString(this.get_GetOriginalPropertyValue("OrderStatusCode")) == "P")
            {
                isValid = IsCustomerCreditValid(this.BaseOrderBalance);
                this.ValidationIssues.Assert(!isValid, new Milerel.API.Core.Validation.IssueBase("ORD_CREDIT_RESTRICTION_EXISTS_ISSUE", this, null));

            }

            return isValid;
        }

        public override bool SetOrderMethodCode(string pOrderMethodCode)
        {
            this.OrderMethodCode = pOrderMethodCode;

            // The order method can change free-shipping eligibility; qualifications for the market
            // code are revalidated once, on the first line that qualifies.
            if (this.Details.Expand().Count > 0)
            {
                foreach (BusinessObject detail in this.Details)
                {
                    OrderDetail orderDetail = (OrderDetail)detail;

                    orderDetail.LineQualifiedForFreeShipping = orderDetail.IsFreeShipViaCode();
                    if (orderDetail.LineQualifiedForFreeShipping && this.MarketCode.Length > 0)
                    {
                        ValidateAndSetFreeShippingQualificationsForMarketCode();
                        break;
                    }
                }
            }

            //Recalculate the order
            this.OrderCalculationsRequired = true;

            return true;
        }

        /// <summary>
        /// Sets the Order Status on the order and all lines in the order.
        /// </summary>
        /// <param name="pOrderStatusCode"></param>
        /// <returns></returns>
        public override bool SetOrderStatusCode(string pOrderStatusCode)
        {
            string oldOrderStatusCode = this.OrderStatusCode;
            this.OrderStatusCode = pOrderStatusCode;

            // The status is set before validation because ValidateOrderStatus reads the current
            // value; on failure the old status is put back.
            if (!this.ValidateOrderStatus())
            {
                this.OrderStatusCode = oldOrderStatusCode;
                return false;
            }

            if (this.Details.Expand().Count > 0)
            {
                foreach (BusinessObject detail in this.Details)
                {
                    OrderDetail orderDetail = (OrderDetail)detail;
                    // Backordered lines keep their status when the header status changes.
                    if (!Utilities.StringsEqual(orderDetail.LineStatusCode, "B"))
                    {
                        string oldLineStatusCode = orderDetail.LineStatusCode;
                        //Called SetLineStatusCode of detail line from OrderMaster
                        //this is to avoid validation message repetition for plans under the Package
                        ((OrderDetail)orderDetail).SupressLineStatusValidationMsg = true;
                        if (!orderDetail.SetLineStatusCode(this.OrderStatusCode))
                        {
                            ((OrderDetail)orderDetail).SupressLineStatusValidationMsg = false;
                            return false;
                        }
                        ((OrderDetail)orderDetail).SupressLineStatusValidationMsg = false;
                        // The status date moves only when the line status really changed, and it
                        // uses the server date without time.
                        if (!Utilities.StringsEqual(oldLineStatusCode, orderDetail.LineStatusCode))
                        {
                            orderDetail.LineStatusDate = Global.App.ServerDateTime.Date;
                        }

                        //ADV and INV fulfillment status is reset when the line becomes pending.
                        if (Utilities.StringInArr(orderDetail.Subsystem, new string[] { "ADV", "INV" }) && Utilities.StringsEqual(orderDetail.LineStatusCode, "P") && Utilities.StringInArr(orderDetail.FulfillStatusCode, new string[] { "A", "P" }))
                        {
                            orderDetail.SetFulfillStatusCode("N");
                        }
                    }
                }
            }

            this.OrderCalculationsRequired = true;
            return true;
        }

        /// <summary>
        /// This property stores the Qualified Rate Structure List for this order. For this order the list will either contain all 
        /// possible rate structures that customer qualifies for, or if this order is a record purchase, then it will be a override list with only 
        /// one rate structure specified. This override list is maintained because the override list can be different for this 
        /// order at any given point of time compared to other orders for the same customer, and hence need to be stored 
        /// separately for this object.
        /// </summary>
        public virtual ArrayList QualifiedRateStructures
        {
            get
            {
                return _QualifiedRateStructures;
            }
            set
            {
                _QualifiedRateStructures = value;
            }
        }

        /// <summary>
        /// Override to add ArrayList JsonQualifiedRateStructures to dictionary for JSON serialization of business objects
        /// </summary>
        protected override void AddTransientPropertiesForSerialization()
        {
            base.AddTransientPropertiesForSerialization();
            // The entry is replaced rather than added when it already exists, because Add would
            // throw on a duplicate key.
            if (TransientPropertyList.ContainsKey("JsonQualifiedRateStructures"))
            {
                TransientPropertyList["JsonQualifiedRateStructures"] = JsonHelper.JsonSerialize(this.QualifiedRateStructures);
            }
            else
            {
                TransientPropertyList.Add("JsonQualifiedRateStructures", JsonHelper.JsonSerialize(this.QualifiedRateStructures));
            }
            if (_freeShippingQualifications != null)
            {
                if (TransientPropertyList.ContainsKey("JsonFreeShippingQualifications"))
                {
                    TransientPropertyList["JsonFreeShippingQualifications"] = JsonHelper.JsonSerialize(_freeShippingQualifications);
                }
                else
                {
                    TransientPropertyList.Add("JsonFreeShippingQualifications", JsonHelper.JsonSerialize(_freeShippingQualifications));
                }
            }
        }

        /// <summary>
        /// Override to convert JSON-serialized JsonQualifiedRateStructures back to QualifiedRateStructures
        /// </summary>
        protected override void DeserializeTransientProperties()
        {
            base.DeserializeTransientProperties();
            // This assumes the JsonQualifiedRateStructures entry is present, as written by
            // AddTransientPropertiesForSerialization; the free-shipping entry is optional and
            // checked first.
            this._QualifiedRateStructures = JsonHelper.JsonDeserialize<ArrayList>(Convert.ToString(TransientPropertyList["JsonQualifiedRateStructures"]));
            if (TransientPropertyList.ContainsKey("JsonFreeShippingQualifications"))
            {
                this._freeShippingQualifications = JsonHelper.JsonDeserialize<List<CachedOrderFreeShipping>>(Convert.ToString(TransientPropertyList["JsonFreeShippingQualifications"]));
            }
        }

        /// <summary>
        /// Gets the flag indicating if rate structure is changed by the system (instead of user)
        /// </summary>
        public virtual bool IsRateStructureAutoChanged
        {
            get
            {
                return this._IsRateStructureAutoChanged;
            }
            set
            {
                this._IsRateStructureAutoChanged = value;
            }
        }

        /// <summary>
        /// This method returns the best rate structure that the customer assigned to this order has been approved for. There can be 
        /// more than one rate structure possible for this customer and different detail lines in the order can potentially have 
        /// different rate structures. When user changes order method code, we need to determine again the highest possible rate 
        /// structure to assign to this order. This method handles these scenarios and sets required properties on this order or 
        /// returns the qualified rate structure for use in all these situations.
        /// </summary>
        public override string GetQualifiedRateStructure()
        {

            string qualifiedRateStructure = null;

            if (this.ShipToCustomer != null && this.BillToCustomer != null)
            {
                // The qualified list is recalculated each call; without both customers it is
                // worked out for an anonymous customer.
                this.QualifiedRateStructures = OrderRateStructure.HelperObject.GetRateStructuresForCustomer(this.BusinessContext, this.ShipToCustomer.MasterCustomerId, this.ShipToCustomer.SubCustomerId, this.BillToCustomer.MasterCustomerId, this.BillToCustomer.SubCustomerId, this.OrderDate);
            }
            else
            {
                this.QualifiedRateStructures = OrderRateStructure.HelperObject.GetRateStructuresForCustomer(this.BusinessContext, string.Empty, 0, string.Empty, 0, this.OrderDate);
            }

            //Retrieve highest priority rate structure from Rate Structure Helper Object.
            //The Rate structure helper object updates it's public property (RateStructure) based on 
            //the flags (IsMember, IsGovLocal,...)that are set from the above function call.
            qualifiedRateStructure = OrderRateStructure.HelperObject.RateStructure;

            //Update the Order property Qualified Rate Structure. 
            this.QualifiedRateStructure = qualifiedRateStructure;
            return qualifiedRateStructure;
        }

        /// <summary>
        /// We have three rate structures for a given order - QualifiedRateStructure, QualifiedRateStructures and RateStructure.
        /// QualifiedRateStructure - The highest rate structure that this order generally qualifies for - singular value
        /// QualifiedRateStructures - The possible rate structures that this order's customer(s) can qualify for.  This is an array list.
        /// RateStructure - The rate structure that is used by this order - singular and represents the default rate structure for this order.
        /// 
        /// This function returns the highest rate structure between rate structures assigned to the order and the rate structure qualified. 
        /// This will help avoiding the highest rate structure from being defaulted at all times.
        /// </summary>
        /// <returns></returns>
        public override string GetDefaultRateStructure()
        {
            //Double check if we have all the rate structures in place
            string qualifiedRateStructure = GetQualifiedRateStructure();

            string defaultRateStructure = string.Empty;
            // With no rate structure on the order, the qualified one is used.
            if (this.RateStructure.Length == 0)
            {
                defaultRateStructure = qualifiedRateStructure;
            }
            else
            {
                //Was a rate structure Prospect - Check where the rate structure was erroring out for Prospect customer. 
                if (this.QualifiedRateStructures.Contains(RateStructure))
                {
                    int qualifiedPriority = OrderRateStructure.HelperObject.GetRateStructureSortOrder(this.BusinessContext, qualifiedRateStructure);

                    int existingPriority = OrderRateStructure.HelperObject.GetRateStructureSortOrder(this.BusinessContext, RateStructure);

                    defaultRateStructure = qualifiedPriority < existingPriority ? qualifiedRateStructure : RateStructure;
                }
                else
                {
                    defaultRateStructure = qualifiedRateStructure;
                }
            }

            return defaultRateStructure;
        }

        /// <summary>
        /// Verifies that the order rate structure is within scope of the  
        /// qualified rate structures.
        /// </summary>
        /// <returns></returns>
        public override bool ValidateRateStructure()
        {
            string issueKey = null;
            // When the structure is unchanged an issue is removed only if it was answered;
            // issueKey is never assigned here, so that lookup uses a null key.
            if (this.RateStructure == Convert.ToString(this.GetOriginalValue("RateStructure")))
            {
                if (this.ValidationIssues.Contains(issueKey) && this.ValidationIssues[issueKey].Responded)
                {
                    this.ValidationIssues.Remove(issueKey);
                }
                return true;
            }
            else if (this.RateStructure.Length == 0 && this.ShipMasterCustomerId.Length > 0)
            {
                return false;
            }
            else
            {
                return true;
            }
        }

        /// <summary>
        /// Call a rate structure process to reset the rate structure on the order header.
        /// </summary>
        /// <returns></returns>
        public virtual bool ResetRateStructure()
        {
            bool result;

            string rateStructureToChangeTo = string.Empty;

            rateStructureToChangeTo = GetDefaultRateStructure();

            // The auto-change flag is raised only around this call so line validation can tell a
            // system reset from a user change.
            IsRateStructureAutoChanged = true;

            result = SetRateStructure(rateStructureToChangeTo);

            IsRateStructureAutoChanged = false;

            return result;
        }
        /// <summary>
        /// Sets the rate structure on the order and on the applicable order lines
        /// </summary>
        /// <param name="pRateStructure"></param>
        /// <returns></returns>
        public override bool SetRateStructure(string pRateStructure)
        {
            string orgRateStucture = RateStructure;
            this.RateStructure = pRateStructure;

            if (!ValidateRateStructure())
            {
                this.RateStructure = orgRateStucture;
                return false;
            }

            //Set any related components as well. passing the AutoChanged flag so that validation can ignore not updating
            //as that is okay and defaulting will take care

            //Consider only applicable lines which are not invoiced        
            string lineToRecompute = GetLinesToRecompute();
            string[] lineArr = null;

            // Rate-code package components marked for removal are deleted first; the marker is
            // cleared only after a successful removal, so a failure leaves it in place.
            if (_RateCodePackageLineToRemove.Length > 0 && !RemoveRateCodePackageComponents(_RateCodePackageLineToRemove))
            { return false; }
            _RateCodePackageLineToRemove = string.Empty;


            // With no lines to recompute the method returns before the auto-change flag reset and
            // the recalculation request below.
            if (lineToRecompute.Length > 0)
            {
                lineArr = lineToRecompute.Split(',');
            }
            else
            {
                return true;
            }

            foreach (OrderDetail detail in this.Details)
            {

                OrderDetail orderDetail = (OrderDetail)detail;

                //Add Rate Code check to not truncate Rate Code based Package  components.
                if (orderDetail.PackageFlag || (orderDetail.LineTypeCode == "PC" && Utilities.StringsEqual(orderDetail.RateMethodCode, "SPECIFIC")))
                {
                    continue;
                }

                // Line numbers are compared as plain strings, so this only matches if
                // GetLinesToRecompute writes them without padding; invoiced or invalid lines are
                // never repriced.
                if (lineArr.Contains(Convert.ToString(orderDetail.OrderLineNumber)) && orderDetail.IsLineValid && orderDetail.InvoiceNumber.Length == 0)
                {
                    //if we are resetting the rate structure -- we need to check and see if we can set a new and favorable rate
                    //structure
                    if (((OrderDetail)orderDetail).IsBetterRateStructureAvailable())
                    {
                        ((OrderDetail)orderDetail).IsProductQualifiedForBetterPrice = true;
                        // The structure in force before the better-price qualification is
                        // remembered for the line.
                        RateStucturePriorToProductQualification = RateStructure;
                    }

                    ((OrderDetail)orderDetail).SetRateStructure(RateStructure, IsRateStructureAutoChanged);
                }
            }

            //reset the flag back tp false
            IsRateStructureAutoChanged = false;

            this.OrderCalculationsRequired = true;

            return true;
        }


        /// <summary>
        /// Return the line number for the component to remove
        /// </summary>
        /// <param name="ParentLineNumber"></param>
        /// <param name="sRateStructure"></param>
        /// <param name="sRateCode"></param>
        /// <returns></returns>
        protected virtual string GetRateCodePackageComponentLinesToRemove(int ParentLineNumber, string sRateStructure, string sRateCode)
        {
            StringBuilder sb = null;
            string[] RelatedLineNos = null;
            long toRemoveId = 0;
            string newLine = null;
            ProductRateCode productCode = null;
            OrderDetail oDetail = null;

            RelatedLineNos = this.GetRelatedLineNos(ParentLineNumber).Split(',');

            //Determine the Package component linked with Rate Code that needs to be removed
            for (int i = 0; i <= RelatedLineNos.Length - 1; i++)
            {
                // Each related line number is expected to exist in Details; a missing one gives
                // null and the next line throws.
                oDetail = (Milerel.API.Base.OrderInfo.OrderDetail)Details.Expand().Find(o => o.OrderLineNumber == Convert.ToInt32(RelatedLineNos[i]));
                // The parent's rate code decides which component package id to remove; this relies
                // on the parent being listed before its components, since toRemoveId is 0 until
                // then.
                if (oDetail.OrderLineNumber == ParentLineNumber)
                {
                    productCode = oDetail.Product.RateCodes.Find(x => x.RateCode == sRateCode && x.RateStructure == sRateStructure);
                    if (productCode != null)
                    {
                        toRemoveId = productCode.ComponetPackageId;
                    }
                }

                if (oDetail.OrderLineNumber != ParentLineNumber && oDetail.PackageProductId == toRemoveId && toRemoveId > 0)
                {
                    if (sb == null)
                    {
                        sb = new StringBuilder();
                    }

                    // Line numbers are padded to three digits and each is followed by a comma, so
                    // the string ends in a trailing comma, for example "004,007,".
                    newLine = oDetail.OrderLineNumber.ToString().PadLeft(3, '0');
                    sb.Append(newLine + ",");
                }
            }

            if (sb == null) return string.Empty;

            return sb.ToString();

        }
        /// <summary>
        /// Determines whether the ProposedRateStructure has a pricing defined for the product in the orderline/if it belongs to Rate Code based package
        /// </summary>
        /// <param name="LineNumber"></param>
        /// <param name="ProposedRateStructure"></param>
        /// <param name="ProposedRateCode"></param>
        /// <returns></returns>
        protected virtual bool IsPricingDefinedForProposedRateChange(int LineNumber, string ProposedRateStructure, string ProposedRateCode)
        {
            OrderDetail lineDetails = null;
            ProductPricing price = null;
            bool isPriceDefined = true;

            lineDetails = (Milerel.API.Base.OrderInfo.OrderDetail)Details.Expand().Find(o => o.OrderLineNumber == LineNumber);

            // Without a proposed rate code the default web or non-web price is used; with one,
            // that exact rate code is priced. No price means the change is unsupported.
            if (ProposedRateCode.Length == 0)
            {
                price = lineDetails.GetPrice(ProposedRateStructure, OrderDate, CurrencyCode, OrderMethodCode == "WEB");
            }
            else
            {
                price = lineDetails.GetPrice(ProposedRateStructure, ProposedRateCode, OrderDate, CurrencyCode, false);
            }

            if (price == null)
            {
                isPriceDefined = false;
            }

            return isPriceDefined;

        }

        /// <summary>
        /// Remove the package components
        /// </summary>
        /// <param name="ComponentsToRemove"></param>
        /// <returns></returns>
        protected virtual bool RemoveRateCodePackageComponents(string ComponentsToRemove)
        {
            string[] arrComponent = null;
            bool success = true;

            // Empty elements, such as the one after a trailing comma, are dropped by the split.
            // Lines are deleted from last to first, and the loop stops at the first failed delete.
            arrComponent = ComponentsToRemove.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
            this.ValidationIssues.TriggerValidationIssueEvent = true;

            for (int i = arrComponent.Length - 1; i >= 0; i += -1)
            {
                if (!Delete(Convert.ToInt32(arrComponent.GetValue(i))))
                {
                    success = false;
                    break;
                }
            }
            return success;
        }

        /// <summary>
        /// Gets the priority of the rate structure
        /// </summary>
        /// <param name="RateStructure"></param>
        /// <returns></returns>
        protected virtual int SortPriority(string RateStructure)
        {
            return CachedRateStructure.GetCachedData(BusinessContext, this.BusinessContext.OrgId, this.BusinessContext.OrgUnitId, RateStructure).SortOrder;
        }

        #endregion


        #region Multicurrency methods

        /// <summary>
        /// Returns the precision of base currency
        /// </summary>
        public override int BaseCurrencyPrecision
        {
            get
            {
                return CachedApplicationCurrency.GetCachedData(this.BusinessContext, this.BaseCurrency).CurrencyPrecision;
            }
        }

        /// <summary>
        /// Returns the symbol of base currency
        /// </summary>
        public override string BaseCurrencySymbol
        {
            get
            {
                return CachedApplicationCurrency.GetCachedData(this.BusinessContext, this.BaseCurrency).CurrencySymbol;
            }
        }

        /// <summary>
        /// Returns the precision of Invoice currency
        /// </summary>
        public override int InvoiceCurrencyPrecision
        {
            get
            {

                return CachedApplicationCurrency.GetCachedData(this.BusinessContext, this.CurrencyCode).CurrencyPrecision;
            }
        }

        /// <summary>
        /// Returns the symbol of Invoice currency
        /// </summary>
        public override string InvoiceCurrencySymbol
        {
            get
            {
                return CachedApplicationCurrency.GetCachedData(this.BusinessContext, this.CurrencyCode).CurrencySymbol;
            }
        }

        /// <summary>
        /// Gets/Sets the Amount Display Format
        /// </summary>
        public override CurrencyToDisplay AmountDisplayMode
        {
            get
            {
                return base.AmountDisplayMode;
            }
            set
            {
                base.AmountDisplayMode = value;
            }
        }

        /// <summary>
        /// Locks orders when an invoice has been printed.
        /// </summary>
        public override bool IsOrderCurrencyLocked
        {
            get
            {
                bool isLocked = false;
                if (this.Details.Count > 0)
                {
                    foreach (OrderDetail detail in this.Details)
                    {
                        // Any printed invoice or received payment locks the currency, whichever
                        // line is being looked at.
                        if (IsInvoicePrinted() || IsPaymentReceived())
                        {
                            isLocked = true;
                        }
                        else
                        if (detail.Product != null && detail.Product.CurrencyLockCode.Length > 0 && LockedCurrency().Length > 0 && !Utilities.StringsEqual((detail.Product.CurrencyLockCode), LockedCurrency()) && !(detail.IsNewObjectFlag && detail.TransferFromOrder.Length > 0))
                        {
                            isLocked = true;
                        }
                    }
                }

                return isLocked;
            }
            set
            {
                this._IsOrderCurrencyLocked = value;
            }
        }

        /// <summary>
        /// Gets the new Locked Currency
        /// </summary>
        /// <returns></returns>
        public virtual string LockedCurrency()
        {
            string LockedCurrency = string.Empty;
            string currencyCode = null;
            currencyCode = this.CurrencyCode;
            if (this.Details.Count > 0)
            {
                foreach (OrderDetail detail in this.Details)
                {
                    // The result is the order currency when at least one product is locked to it,
                    // and empty otherwise.
                    if (detail.Product != null && detail.Product.CurrencyLockCode.Length > 0 && Utilities.StringsEqual((detail.Product.CurrencyLockCode), currencyCode))
                    {
                        LockedCurrency = this.CurrencyCode;
                    }
                }
            }
            return LockedCurrency;
        }
        /// <summary>
        /// Gets the BaseCurrency required for Currency Converions
        /// </summary>
        public override string BaseCurrency
        {
            get
            {
                return CachedApplicationOrganization.GetCachedData(this.BusinessContext, this.OrganizationId).CurrencyCode;
            }
        }
        #endregion
    }
}
