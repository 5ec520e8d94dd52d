/*
 * Decides, for each order line, where its stock comes from and what happens when there is not
 * enough. SetWarehouseBasedOnAvailability picks a warehouse and bin from the inventory details it
 * is given. It records each claimed quantity in the order master's used-inventory totals under a
 * ProductId|WarehouseId|BinLocation key, so later lines of the same order see less stock in that
 * bin. CreateAdditionalOrderLinesForInv runs it before generating further lines. When stock is
 * short, AddOutOfStockIssue and IsInventoryStatusChangeValid raise validation issues and may
 * switch the line to status "B". SplitDetailLine and ProrateLineForAvailableQuantity scale a
 * line's base and actual amounts to a new quantity, reading the old OrderQuantity before replacing
 * it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using TIMSS.Common;
using Milerel.API.Core;
using Milerel.API.Generated;
using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Core.Validation;
using Milerel.API.Base.AccountingInfo;
using Milerel.API.Generated.InventoriedProductInfo;

namespace Milerel.API.Base.OrderInfo
{
    public partial class OrderDetail : Milerel.API.Generated.OrderInfo.OrderDetail
    {
        //*********************************************************************
        //
        // Top of Custom Code Area
        //
        //*********************************************************************

        //Order Release Strategy
        public virtual void SplitDetailLine(int Quantity, string LineStatus, string strWareHouseId = "", string strBinLocation = "")
        {
            OrderDetail oDetail;
            int tMaxOrderLineNo = 0;
            int tLineNo = 0;

            oDetail = null;
            foreach (OrderDetail oTDetail in this.OrderMaster.Details)
            {
                if (tLineNo < oTDetail.OrderLineNumber)
                {
                    tLineNo = oTDetail.OrderLineNumber;
                }
            }
            
            tMaxOrderLineNo = tLineNo + 1;
            
            // The maximum is taken before Add, so the new blank detail cannot affect it.
            oDetail = (OrderDetail)this.OrderMaster.Details.Add();

            // The proration below reads oDetail's own amounts and OrderQuantity, so it relies on
            // CopyDetailBack having filled them from this line.
            CopyDetailBack(this, oDetail);

            // Replaces whatever line number the copy carried with the next free number.
            oDetail.OrderLineNumber = tMaxOrderLineNo;



            // For a saved line this compares the values as originally loaded, not pending edits; a
            // new line has no original values, so its current ones are used. The same pattern
            // recurs throughout the file.
            if ((IsNewObjectFlag ? RelatedLineNumber : Convert.ToInt32(get_GetOriginalPropertyValue("RelatedLineNumber"))) !=
                    (IsNewObjectFlag ? OrderLineNumber : Convert.ToInt32(get_GetOriginalPropertyValue("OrderLineNumber"))))
            {
                // This line points at another line, so the split-off line points at that same
                // related line.
                oDetail.RelatedLineNumber = IsNewObjectFlag ? RelatedLineNumber : Convert.ToInt32(get_GetOriginalPropertyValue("RelatedLineNumber"));
            }
            else
            {
                // This line relates to itself, so the split-off line relates to itself too, using
                // its own new number.
                oDetail.RelatedLineNumber = oDetail.OrderLineNumber;
            }

            // Records which line the new detail was split from.
            oDetail.OriginalOrderLineNumber = IsNewObjectFlag ? OrderLineNumber : Convert.ToInt32(get_GetOriginalPropertyValue("OrderLineNumber"));

            // Proration only runs when the source line has a positive total; otherwise the copied
            // amounts stay as they are.
            if ((IsNewObjectFlag ? BaseTotalAmount : Convert.ToDecimal(get_GetOriginalPropertyValue("BaseTotalAmount"))) > 0)
            {
                // Each share is the per-unit amount times Quantity, divided by the copied
                // OrderQuantity before it is replaced further down. For example, tax 30 on 10
                // units split at 4 gives 30 / 10 * 4 = 12. Zero amounts stay zero without
                // dividing.
                oDetail.BaseTaxAmount = Currency.Round((oDetail.BaseTaxAmount == 0 ? 0 : (((oDetail.BaseTaxAmount / oDetail.OrderQuantity) * Quantity))), this.CurrencyCode);
                oDetail.BaseShipAmount = Currency.Round((oDetail.BaseShipAmount == 0 ? 0 : (((oDetail.BaseShipAmount / oDetail.OrderQuantity) * Quantity))), this.CurrencyCode);
                oDetail.BaseAdjustment = Currency.Round((oDetail.BaseAdjustment == 0 ? 0 : (((oDetail.BaseAdjustment / oDetail.OrderQuantity) * Quantity))), this.CurrencyCode);
                // The extended amount is rebuilt from unit figures rather than prorated: (unit
                // price − unit discount − agency unit discount − coupon amount) × Quantity. The
                // last two come from this line, using original values for a saved line.
                oDetail.BaseExtendedAmount = Currency.Round(((oDetail.BaseUnitPrice * Quantity) -
                                                                                (oDetail.BaseUnitDiscount * Quantity) -
                                                                                ((IsNewObjectFlag ? AgencyUnitDiscount : Convert.ToDecimal(get_GetOriginalPropertyValue("AgencyUnitDiscount"))) * Quantity) -
                                                                                ((IsNewObjectFlag ? BaseCouponAmount : Convert.ToDecimal(get_GetOriginalPropertyValue("BaseCouponAmount"))) * Quantity)), this.CurrencyCode);
                // The total sums the extended, adjustment, tax and ship amounts just computed, so
                // it must follow them. Space credit, trade-for-service and cancellation amounts
                // are used as copied.
                oDetail.BaseTotalAmount = Currency.Round(oDetail.BaseExtendedAmount +
                                                                            oDetail.BaseAdjustment -
                                                                            oDetail.BaseSpaceCreditAmount -
                                                                            oDetail.BaseTradeForServiceAmount +
                                                                            oDetail.BaseTaxAmount +
                                                                            oDetail.BaseShipAmount +
                                                                            oDetail.BaseCancellationAmount, this.CurrencyCode);

                // These tax and coupon shares are not part of the total above, so computing them
                // after it leaves BaseTotalAmount unchanged.
                oDetail.BaseShipTaxAmount = Currency.Round((oDetail.BaseShipTaxAmount == 0 ? 0 : (((oDetail.BaseShipTaxAmount / oDetail.OrderQuantity) * Quantity))), this.CurrencyCode);
                oDetail.BaseSalesTaxAmount = Currency.Round((oDetail.BaseSalesTaxAmount == 0 ? 0 : (((oDetail.BaseSalesTaxAmount / oDetail.OrderQuantity) * Quantity))), this.CurrencyCode);
                oDetail.BaseVatTaxAmount = Currency.Round((oDetail.BaseVatTaxAmount == 0 ? 0 : (((oDetail.BaseVatTaxAmount / oDetail.OrderQuantity) * Quantity))), this.CurrencyCode);
                oDetail.BaseCouponAmount = Currency.Round((oDetail.BaseCouponAmount == 0 ? 0 : (((oDetail.BaseCouponAmount / oDetail.OrderQuantity) * Quantity))), this.CurrencyCode);

                // Actual amounts are the new base amounts times the line's Xrate, rounded to the
                // currency; for example, a base total of 12 at Xrate 1.5 gives 18.
                oDetail.ActualExtendedAmount = Currency.Round((oDetail.BaseExtendedAmount == 0 ? 0 : (oDetail.BaseExtendedAmount * oDetail.Xrate)), this.CurrencyCode);
                oDetail.ActualAdjustment = Currency.Round((oDetail.BaseAdjustment == 0 ? 0 : (oDetail.BaseAdjustment * oDetail.Xrate)), this.CurrencyCode);
                oDetail.ActualTotalAmount = Currency.Round((oDetail.BaseTotalAmount == 0 ? 0 : (oDetail.BaseTotalAmount * oDetail.Xrate)), this.CurrencyCode);
                oDetail.ActualTaxAmount = Currency.Round((oDetail.BaseTaxAmount == 0 ? 0 : (oDetail.BaseTaxAmount * oDetail.Xrate)), this.CurrencyCode);
                oDetail.ActualShipAmount = Currency.Round((oDetail.BaseShipAmount == 0 ? 0 : (oDetail.BaseShipAmount * oDetail.Xrate)), this.CurrencyCode);
                oDetail.ActualShipTaxAmount = Currency.Round((oDetail.BaseShipTaxAmount == 0 ? 0 : (oDetail.BaseShipTaxAmount * oDetail.Xrate)), this.CurrencyCode);
                oDetail.ActualSalesTaxAmount = Currency.Round((oDetail.BaseSalesTaxAmount == 0 ? 0 : (oDetail.BaseSalesTaxAmount * oDetail.Xrate)), this.CurrencyCode);
                oDetail.ActualCouponAmount = Currency.Round((oDetail.BaseCouponAmount == 0 ? 0 : (oDetail.BaseCouponAmount * oDetail.Xrate)), this.CurrencyCode);
                oDetail.ActualVatTaxAmount = Currency.Round((oDetail.BaseVatTaxAmount == 0 ? 0 : (oDetail.BaseVatTaxAmount * oDetail.Xrate)), this.CurrencyCode);
            }

            
            // Only a split to status "W" on a line whose Subsystem is "MTG" resets the invoice
            // information on the new line.
            if (TIMSS.Common.Utilities.StringsEqual(LineStatus, "W") && TIMSS.Common.Utilities.StringsEqual(Subsystem, "MTG"))
            {
                
                oDetail.InvoicePostedFlag = false;
                ClearInvoice(oDetail);
            }
           
           
            // Quantities are set only after proration, because every share above divides by the
            // copied OrderQuantity.
            oDetail.OrderQuantity = Quantity;
            oDetail.RequestedQuantity = Quantity;

            // Warehouse and bin are overwritten only when a warehouse is given; otherwise the
            // copied values stay.
            if (!string.IsNullOrEmpty(strWareHouseId))
            {
                //added for POS release to Pick strategy
                oDetail.WarehouseId = strWareHouseId;
                oDetail.BinLocation = strBinLocation;
            }

            oDetail.LineStatusCode = LineStatus;
            // With CommitInventoryOnPerformaFlag set, a split from a line originally in status "P"
            // into status "B" gets reason code "PROBACK".
            if (CommitInventoryOnPerformaFlag && (IsNewObjectFlag?LineStatusCode:Convert.ToString(get_GetOriginalPropertyValue("LineStatusCode"))) == "P" && oDetail.LineStatusCode == "B")
            {
                oDetail.LineStatusReasonCode = "PROBACK";
            }


            // Marks the new line so SetWarehouseBasedOnAvailability returns early for it instead
            // of checking inventory again.
            oDetail.LineAddedToUsedInventory = true;

            // Called last, once the new line's number, amounts, quantities and status are all set.
            AddOrderFundRaisingDetail(oDetail);
        }

        /// <summary>
        /// Assigns the warehouse and bin from availability, then passes an availability flag to
        /// GenerateNewInvDetails. The flag is true only for a POS order using a POS warehouse;
        /// otherwise it is false.
        /// </summary>
        public virtual void CreateAdditionalOrderLinesForInv(InventoryProductDetails oInvProdDetails, bool IsPOSWarehouse)
         {
            bool blnIsInventoryAvailable = false;
            // Runs before GenerateNewInvDetails so that any WarehouseId, BinLocation, status and
            // used-inventory changes are already in place when it is called.
            SetWarehouseBasedOnAvailability(oInvProdDetails, IsPOSWarehouse);

            if (this.OrderMaster.PosFlag & IsPOSWarehouse)
                blnIsInventoryAvailable = true; //For Inventory not found scenario we will be creating an entry always
           
             GenerateNewInvDetails(oInvProdDetails, blnIsInventoryAvailable);
         }

        /// <summary>
        /// Builds a display name for issue messages with a fallback chain: the product's LongName,
        /// else ProductCode, else "Product Id: 42" for ProductId 42, else the literal "Product".
        /// </summary>
        public virtual string ProductName()
        {
            string tProdName = "Product";

            if (Product != null)
                tProdName = Product.LongName;
            else if (!string.IsNullOrEmpty(ProductCode))
                tProdName = ProductCode;
            else if (ProductId > 0)
                tProdName = string.Format("Product Id: {0}", ProductId);

            return tProdName;
        }

        /// <summary>
        /// Set to true on lines created by SplitDetailLine; SetWarehouseBasedOnAvailability returns
        /// early when it is true.
        /// </summary>
        public virtual bool LineAddedToUsedInventory
        {
            get { return _LineAddedToUsedInventory; }
            set { _LineAddedToUsedInventory = value; }
        }

        /// <summary>
        /// Chooses a warehouse and bin for this line from oInvProdDetails and records claimed
        /// quantities, or marks the line out of stock when nothing is left. The paths that read
        /// oInvProdDetails[0] need at least one entry.
        /// </summary>
        public virtual void SetWarehouseBasedOnAvailability(InventoryProductDetails oInvProdDetails, bool IsPOSWarehouse)
        {
            int I = 0;
            InventoryProductDetail oDetail = null;
            string aUsedInvKey = null;
            long tUsedQty = 0;



            // Product and its InventoryProduct are dereferenced here, so both must be set;
            // non-inventoried products keep their current warehouse and bin.
            if (!Product.InventoryProduct.InventoriedFlag)
                return;

            //This flag will prevent continuing the check when all qty in inv table has been consumed by the lines.
            if (LineAddedToUsedInventory)
                return;

            // The automatic path checks total product usage first, then individual bins; the
            // manual path in the else branch checks only the first entry.
            if (!this.ManualWarehouseFlag) //If not manual warehouse, fetch the warehouse details from warehouse
            {
                // tUsedQty is the quantity of this product already claimed by lines of the order,
                // looked up by ProductId rather than by bin key.
                tUsedQty = this.OrderMaster.GetUsedInventoryQuantity(this.ProductId);
                // The line counts as out of stock when nothing remains after that usage; for
                // example, AvailableQuantity 5 with 5 already used gives 0 and takes this branch.
                if ((AvailableQuantity - tUsedQty) <= 0 && Product.InventoryProduct.InventoriedFlag)
                {
                    if (this.OrderMaster.PosFlag & IsPOSWarehouse)
                        oInvProdDetails = GetInventoryDetails(this.ProductId, false) ?? oInvProdDetails; //In POS, if there is no inventory for the product we need to get the default warehouse and bin.
            
                    // The first entry supplies the warehouse and bin even though no stock is left
                    // there.
                    WarehouseId = oInvProdDetails[0].WarehouseId;
                    BinLocation = oInvProdDetails[0].BinLocation;

                    // Status becomes "B" unless the line is in "P" and
                    // CommitInventoryOnPerformaFlag is off.
                    if (CommitInventoryOnPerformaFlag || LineStatusCode != "P")
                    {
                         LineStatusCode = "B";                        
                    } 
                    
                    // No issue is raised while the order master is validating. The Contains check
                    // keeps the same line from getting the issue twice.
                    if (!OrderMaster.IsValidating)
                    {
                        //Only add the issue if the issue has not already been added.
                        if (!ValidationIssues.Contains(IssueBase.GetIssueKey("ORD_PRODUCT_OUT_OF_STOCK_CAN_ORDER_ISSUE", this, null)))
                        {
                            string tMessage = "";

                            // The pre-order wording is chosen only when the pre-order date is
                            // later than both the product's available date and the server time,
                            // and AvailableQuantity is exactly zero.
                            if ((Product.InventoryProduct != null) && Product.InventoryProduct.InventoriedFlag && (Product.InventoryProduct.PreorderAvailableDate > Product.AvailableDate) && (Product.InventoryProduct.PreorderAvailableDate > Global.ServerDateTime) && (AvailableQuantity == 0))
                            {
                                tMessage = string.Format("{0} is currently only available for pre-order. The product will be listed as back ordered. What would you like to do?", ProductName());
                            }
                            else
                            {
                                tMessage = string.Format("{0} is currently unavailable. What would you like to do?", ProductName());
                            }
                            IssueBase tIssue = new IssueBase("ORD_PRODUCT_OUT_OF_STOCK_CAN_ORDER_ISSUE", this, null,
                                                                                        tMessage);

                            // Strips the PartOk and NoAction responses, leaving the other
                            // responses on the issue, since no partial quantity is available in
                            // this branch.
                            RemoveResponsesFromOutOfStockIssue
                                            (tIssue.Responses,
                                                    StandardResponseEnum.PartOk,
                                                    StandardResponseEnum.NoAction);

                            ValidationIssues.Assert(true, tIssue);
                        }
                    }

                    // Don't allow backordered release to pick orders to commit inventory with the same line number if the components are not released to pick
                    if (TIMSS.Common.Utilities.StringsEqual(LineStatusCode, "B")
                            && CommitInventoryOnPerformaFlag
                            && (IsNewObjectFlag || TIMSS.Common.Utilities.StringsEqual(Convert.ToString(get_GetOriginalPropertyValue("LineStatusCode")), "P")))
                    {
                        // The reason code applies only to a line that is now "B" and is either new
                        // or originally in status "P".
                        LineStatusReasonCode = "PROBACK";
                    }
                    //When inventory not there we set the requested qty to order quantity
                    RequestedQuantity = OrderQuantity;
                    
                    FulfillStatusCode = "N"; //change fulfill status for the line to "N (no action)"
                }
                else
                {
                    // AvailableQuantity itself is reduced, so later reads on this line see the net
                    // figure; for example, 10 available with 4 used leaves 6.
                    AvailableQuantity -= tUsedQty; // Substracting the consumed amount from the whole

                    //Quantity for inventory is found, so check to continue if we enough quantity is there
                    if (AvailableQuantity >= RequestedQuantity)
                    {
                        //For loop to enusre that all qty available in the bin is not consumed by existing lines.
                        for (I = 0; I <= oInvProdDetails.Count -1; I++)
                        {
                            // Usage per bin is keyed as ProductId|WarehouseId|BinLocation, the
                            // same format the manual branch uses, so both paths add to the same
                            // totals.
                            aUsedInvKey = string.Format("{0}|{1}|{2}",
                                                            oInvProdDetails[I].ProductId,
                                                            oInvProdDetails[I].WarehouseId,
                                                            oInvProdDetails[I].BinLocation);

                            // The first bin whose net quantity, less what lines already took from
                            // it, covers OrderQuantity is chosen. For example, net 8 with 3 used
                            // qualifies for 5 but not for 6. If no single bin fits, the loop ends
                            // with nothing recorded or changed.
                            if ((oInvProdDetails[I].NetAvailableQuantity - this.OrderMaster.GetUsedInventoryQuantity(aUsedInvKey)) >= OrderQuantity)
                            {
                                // For a POS warehouse the bin values come from
                                // SetBinLocationAndInventoryValues with an empty bin instead of
                                // the list entry.
                                if (IsPOSWarehouse)
                                    SetBinLocationAndInventoryValues(string.Empty);
                                else
                                {
                                    WarehouseId = oInvProdDetails[I].WarehouseId;
                                    BinLocation = oInvProdDetails[I].BinLocation;
                                }

                                RequestedQuantity = OrderQuantity;

                                if (OrderMaster.PosFlag && IsPOSWarehouse)
                                    InvoicePostedFlag = true; //Order Release to Pick will mark invoiced posted flag to true
               
                                // Records the claim so later lines in the same order see this
                                // bin's quantity as used; break stops after the first matching
                                // bin.
                                AddToUsedInventory(aUsedInvKey, (int) OrderQuantity);
                                break;
                            }
                        }
                    }
                }
            }
            else
            {
                // With a manually chosen warehouse only the first entry is checked, against
                // GetQtyForProductInOrder for this line number. Nothing else on the line changes,
                // and if stock is short no usage is recorded.
                oDetail = oInvProdDetails[0];
                aUsedInvKey = string.Format("{0}|{1}|{2}",
                                                oDetail.ProductId,
                                                oDetail.WarehouseId,
                                                oDetail.BinLocation);

                if ((oDetail.NetAvailableQuantity - this.OrderMaster.GetUsedInventoryQuantity(aUsedInvKey)) >= GetQtyForProductInOrder(OrderLineNumber))
                    AddToUsedInventory(aUsedInvKey, (int) OrderQuantity);               
            }
        }
 
        /// <summary>
        /// Walks the collection backwards so RemoveAt does not shift entries not yet visited;
        /// passing the same value twice just removes that one response type.
        /// </summary>
        public virtual void RemoveResponsesFromOutOfStockIssue(IssueResponseCollection Responses, StandardResponseEnum Response1, StandardResponseEnum Response2)
        {
            for (int i = Responses.Count - 1; i >= 0; i--)
            {
                if (Responses[i].StandardResponseValue == Response1 || Responses[i].StandardResponseValue == Response2)
                {
                    Responses.RemoveAt(i);
                }
            }
        }

        /// <summary>
        /// Shorthand for the full check with no partial quantity, not from a POS warehouse, and no
        /// override quantity.
        /// </summary>
        public virtual bool AddOutOfStockIssue()
        {
            return AddOutOfStockIssue(false, false, 0);
        }
        /// <summary>
        /// Handles a line that lacks stock. It either returns false after raising the cannot-order
        /// issue, or returns true after raising a can-order issue with partial figures, raising
        /// OrderQuantity, setting status "B", or leaving the line unchanged.
        /// </summary>
        public virtual bool AddOutOfStockIssue(bool IsPartialQuanityAvailable, bool FromPosWareHouse, long IntAvailableQuantity)
        {
            bool retVal = true;
            bool tCanBackOrder = false;
            bool tPartialAvailable = false;
            bool tInventoryQtyZero = false;
            long tAvailableQty = 0;
            long tOrderedQuantity =0;

            //*************************************************//
            // Validating IsPartialQuanityAvailable=false condition check. Set retVal=false manually since
            // if we wish to keep the message and at the same time need to stop the inventory checking logic
            // below (and outside). Just to keep things clean we set a return to avoid the rest of the code logic.
            //*************************************************//
            if (this.OrderMaster.IsValidating)
                return true;
            else
                if (!Product.InventoryProduct.AllowBackordersFlag && !IsPartialQuanityAvailable)
            {
                // Without backorders and without a partial quantity, the line cannot be ordered at
                // all.
                ValidationIssues.Assert(true, new IssueBase("ORD_PRODUCT_OUT_OF_STOCK_CANNOT_ORDER_ISSUE", this, null, ProductName()));
                return false;
            }

            // Back orders are only applicable to adding product, not to updating
            if (Product.InventoryProduct.AllowBackordersFlag)
            {
                // A saved line can be backordered only when it is in status "P" with
                // CommitInventoryOnPerformaFlag off; any other saved line gets the cannot-order
                // issue.
                if (!IsNewObjectFlag && (!(LineStatusCode == "P") || CommitInventoryOnPerformaFlag))
                {
                    ValidationIssues.Assert(true, new IssueBase("ORD_PRODUCT_OUT_OF_STOCK_CANNOT_ORDER_ISSUE", this, null, ProductName()));
                    return false;
                }
                else
                {
                    tCanBackOrder = true;
                }
            }
            else
            {
                tCanBackOrder = false;
            }

            //Subsitute for AvailableQuantity
            long tAQuantity = 0;
            // A positive IntAvailableQuantity overrides the line's AvailableQuantity; zero or a
            // negative value falls back to it.
            if (IsPartialQuanityAvailable)
            {
                if (IntAvailableQuantity > 0)
                    tAQuantity = (long)IntAvailableQuantity;
                else
                    tAQuantity = AvailableQuantity;

                tAvailableQty = tAQuantity;

                tOrderedQuantity = OrderQuantity;

                // ShouldBackOrder is flagged for a line in status "P" with
                // CommitInventoryOnPerformaFlag off, when backorders are allowed.
                if (!CommitInventoryOnPerformaFlag && LineStatusCode == "P" && Product.InventoryProduct.AllowBackordersFlag)
                {
                    tInventoryQtyZero = true;
                }

                tPartialAvailable = true;
            }
            else
            {
                if (!CommitInventoryOnPerformaFlag && LineStatusCode == "P") //In release to pick strategy, performa order always reduces inventory quantity. So we need this condition.
                    tInventoryQtyZero = true;
            }

            if (tPartialAvailable)
            {
                // New lines and uncommitted status "P" lines get a fresh issue; other saved lines
                // have OrderQuantity raised instead.
                if (IsNewObjectFlag || (!CommitInventoryOnPerformaFlag && LineStatusCode == "P"))
                {
                    // Any earlier can-order issue for this line is removed first, so the message
                    // reflects the current quantities.
                    string tKey = IssueBase.GetIssueKey("ORD_PRODUCT_OUT_OF_STOCK_CAN_ORDER_ISSUE", this, null);
                    if (ValidationIssues.Contains(tKey))
                    {
                        ValidationIssues.Remove(tKey);
                    }

                    // For example, 10 ordered with 4 available reads "You have added 10 of <name>,
                    // however only 4 are currently available."
                    string tMessage = string.Format("You have added {0} of {1}, however only {2} are currently available. What would you like to do?", tOrderedQuantity, ProductName(), tAvailableQty);
                    IssueBase tIssue = new IssueBase("ORD_PRODUCT_OUT_OF_STOCK_CAN_ORDER_ISSUE", this, null, tMessage);
                    // Stores the figures on the issue under these keys, alongside the message.
                    tIssue.SetAdditionalInfoValue<long>("AvailableQuantity", tAvailableQty);
                    tIssue.SetAdditionalInfoValue<bool>("CanBackOrder", tCanBackOrder);
                    tIssue.SetAdditionalInfoValue<long>("OrderedQuantity", tOrderedQuantity);
                    tIssue.SetAdditionalInfoValue<bool>("PartQuantityAvailable", tPartialAvailable);
                    tIssue.SetAdditionalInfoValue<bool>("ShouldBackOrder", tInventoryQtyZero);
                    // When backorders are possible only the PartOk response is removed (it is
                    // passed twice); otherwise Backorder and NoAction are removed.
                    if (tCanBackOrder)
                    {
                        RemoveResponsesFromOutOfStockIssue
                                        (tIssue.Responses,
                                                StandardResponseEnum.PartOk,
                                                StandardResponseEnum.PartOk);
                    }
                    else
                    {
                        RemoveResponsesFromOutOfStockIssue
                                        (tIssue.Responses,
                                                StandardResponseEnum.Backorder,
                                                StandardResponseEnum.NoAction);
                    }

                    // Uses Add rather than Assert, after any old copy was removed above.
                    ValidationIssues.Add(tIssue);
                }
                else
                {
                    // The quantity becomes the original OrderQuantity plus the available quantity;
                    // for example, an original 5 plus 3 available gives 8.
                    OrderQuantity = Convert.ToInt64(get_GetOriginalPropertyValue("OrderQuantity")) + tAQuantity;
                }

                retVal = true;
            }
            else
            {
                // Without a partial quantity, a backorderable line becomes status "B" unless it is
                // an uncommitted status "P" line, which keeps its status.
                if (tCanBackOrder && !tInventoryQtyZero)
                {
                    LineStatusCode = "B";

                    // A new POS line with fulfil status "S" is reset to "N" when backordered.
                    if (IsNewObjectFlag && OrderMaster.PosFlag && TIMSS.Common.Utilities.StringsEqual(this.FulfillStatusCode, "S"))
                    {
                        FulfillStatusCode = "N";
                    }

                    // LineStatusCode was just set to "B", so this test depends only on
                    // CommitInventoryOnPerformaFlag.
                    if (CommitInventoryOnPerformaFlag && LineStatusCode == "B")
                    {
                        LineStatusReasonCode = "PROBACK";
                    }
                    retVal = true;
                }
            }
            return retVal;
            
        }

        /// <summary>
        /// Turns an incoming quantity into the line's new total. For a saved "INV" line the
        /// original OrderQuantity is added, for example 5 + 3 = 8. New lines, other subsystems, and
        /// lines now in "A" that were originally "H", or originally "P" with
        /// CommitInventoryOnPerformaFlag off, get intQty back unchanged.
        /// </summary>
        public virtual int GetProrateQuantity(int intQty)
        {
            int retQty = intQty;
            if (!this.IsNewObjectFlag)
            {
                if (TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "INV"))
                {
                    if (!(TIMSS.Common.Utilities.StringsEqual(this.LineStatusCode, "A") &&
                          ((TIMSS.Common.Utilities.StringsEqual(Convert.ToString(get_GetOriginalPropertyValue("LineStatusCode")), "P") && !CommitInventoryOnPerformaFlag) ||
                          (TIMSS.Common.Utilities.StringsEqual(Convert.ToString(get_GetOriginalPropertyValue("LineStatusCode")), "H")))))
                    {
                        retQty = ((int)Convert.ToInt32(get_GetOriginalPropertyValue("OrderQuantity"))) + intQty;
                    }
                }
            }
            return retQty;
        }


        //This method proportionately breaks down the order line item details like amounts,taxes etc. so that calculations can be handled accordingly by the business logic.
        public virtual void ProrateLineForAvailableQuantity(int Quantity, string strWareHouseId = "", string strBinLocation = "")
        {
            //added this code to set the prorate qty if release to pack strategy
            Quantity = GetProrateQuantity(Quantity);
            // Same proration as SplitDetailLine, but applied to this line in place using current
            // values. Quantity is already the GetProrateQuantity result, and each share divides by
            // the old OrderQuantity, so OrderQuantity may only change afterwards.
            if (this.BaseTotalAmount > 0)
            {
                this.BaseTaxAmount = Currency.Round((this.BaseTaxAmount == 0 ? 0 : (((this.BaseTaxAmount / this.OrderQuantity) * Quantity))), this.CurrencyCode);
                this.BaseShipAmount = Currency.Round((this.BaseShipAmount == 0 ? 0 : (((this.BaseShipAmount / this.OrderQuantity) * Quantity))), this.CurrencyCode);
                this.BaseAdjustment = Currency.Round((this.BaseAdjustment == 0 ? 0 : (((this.BaseAdjustment / this.OrderQuantity) * Quantity))), this.CurrencyCode);
                // Uses the current AgencyUnitDiscount and BaseCouponAmount; the coupon is read
                // before it is itself prorated below.
                this.BaseExtendedAmount = Currency.Round(((this.BaseUnitPrice * Quantity) -
                                                                                (this.BaseUnitDiscount * Quantity) -
                                                                                (this.AgencyUnitDiscount * Quantity) -
                                                                                (this.BaseCouponAmount * Quantity)), this.CurrencyCode);
                // Must follow the extended, adjustment, tax and ship updates it sums.
                this.BaseTotalAmount = Currency.Round(this.BaseExtendedAmount +
                                                                            this.BaseAdjustment -
                                                                            this.BaseSpaceCreditAmount -
                                                                            this.BaseTradeForServiceAmount +
                                                                            this.BaseTaxAmount +
                                                                            this.BaseShipAmount +
                                                                            this.BaseCancellationAmount, this.CurrencyCode);

                this.BaseShipTaxAmount = Currency.Round((this.BaseShipTaxAmount == 0 ? 0 : (((this.BaseShipTaxAmount / this.OrderQuantity) * Quantity))), this.CurrencyCode);
                this.BaseSalesTaxAmount = Currency.Round((this.BaseSalesTaxAmount == 0 ? 0 : (((this.BaseSalesTaxAmount / this.OrderQuantity) * Quantity))), this.CurrencyCode);
                this.BaseVatTaxAmount = Currency.Round((this.BaseVatTaxAmount == 0 ? 0 : (((this.BaseVatTaxAmount / this.OrderQuantity) * Quantity))), this.CurrencyCode);
                this.BaseCouponAmount = Currency.Round((this.BaseCouponAmount == 0 ? 0 : (((this.BaseCouponAmount / this.OrderQuantity) * Quantity))), this.CurrencyCode);

                // Actual amounts follow from the new base amounts times Xrate, rounded to the
                // line's currency.
                this.ActualExtendedAmount = Currency.Round((this.BaseExtendedAmount == 0 ? 0 : (this.BaseExtendedAmount * this.Xrate)), this.CurrencyCode);
                this.ActualAdjustment = Currency.Round((this.BaseAdjustment == 0 ? 0 : (this.BaseAdjustment * this.Xrate)), this.CurrencyCode);
                this.ActualTotalAmount = Currency.Round((this.BaseTotalAmount == 0 ? 0 : (this.BaseTotalAmount * this.Xrate)), this.CurrencyCode);
                this.ActualTaxAmount = Currency.Round((this.BaseTaxAmount == 0 ? 0 : (this.BaseTaxAmount * this.Xrate)), this.CurrencyCode);
                this.ActualShipAmount = Currency.Round((this.BaseShipAmount == 0 ? 0 : (this.BaseShipAmount * this.Xrate)), this.CurrencyCode);
                this.ActualShipTaxAmount = Currency.Round((this.BaseShipTaxAmount == 0 ? 0 : (this.BaseShipTaxAmount * this.Xrate)), this.CurrencyCode);
                this.ActualSalesTaxAmount = Currency.Round((this.BaseSalesTaxAmount == 0 ? 0 : (this.BaseSalesTaxAmount * this.Xrate)), this.CurrencyCode);
                this.ActualCouponAmount = Currency.Round((this.BaseCouponAmount == 0 ? 0 : (this.BaseCouponAmount * this.Xrate)), this.CurrencyCode);
                this.ActualVatTaxAmount = Currency.Round((this.BaseVatTaxAmount == 0 ? 0 : (this.BaseVatTaxAmount * this.Xrate)), this.CurrencyCode);
            }
                        
            // Only now does OrderQuantity change, and RequestedQuantity is set to match it.
            OrderQuantity = Quantity;
            this.RequestedQuantity = OrderQuantity;

            // An empty warehouse leaves WarehouseId and BinLocation as they were.
            if (!string.IsNullOrEmpty(strWareHouseId))
            {
                WarehouseId = strWareHouseId;
                BinLocation = strBinLocation;
            }
        }

        //***********************************************//
        // This method checks whether the available quantity
        // covers the quantity already ordered for the product.
        //***********************************************//
        protected virtual bool IsInventoryQuantityAvailable()
        {
            bool retVal = false;
            long aAvlQty = 0;


            //***************************//
            // Call the method so that //
            // inventory is found...   //
            //***************************//
            GetInventoryDetails(this.ProductId, this.OrderMaster.PosFlag);

            //Consider already consumed amount for that specific inventory
            aAvlQty = AvailableQuantity;

            // Reads AvailableQuantity after GetInventoryDetails has been called above, and fails
            // when it falls short of GetQtyForProductInOrder(0). For example, 4 available against
            // 6 ordered gives −2 and false, while an exact match gives true.
            if (aAvlQty - GetQtyForProductInOrder(0) < 0)
            {
                //inventory is not enough; eventhough found; so return
                return retVal;
            }
            else
                retVal = true;


            return retVal;
        }
        /// <summary>
        /// True only when Product is set, its type code is "S" and its pricing method is "COMP"; a
        /// null Product gives false.
        /// </summary>
        public virtual bool IsStandingOrderProductWithComponentPricing()
        {
            return Product != null && (TIMSS.Common.Utilities.StringsEqual(Product.ProductTypeCode, "S") && TIMSS.Common.Utilities.StringsEqual(Product.PricingMethodCode,"COMP"));
        }

        /// <summary>
        /// Requires a product of type "S" in subsystem "INV" with at least one component that is
        /// active, has standing-order status "A" and has a ship date other than DateTime.MinValue.
        /// </summary>
        public virtual bool IsFulfilledStandingOrderComponentAvailable()
        {
            return Product != null && (TIMSS.Common.Utilities.StringsEqual(Product.ProductTypeCode, "S") &&
                TIMSS.Common.Utilities.StringsEqual(Product.Subsystem, "INV") &&
                Product.Components.Expand().Cast<ProductComponent>().Any(o => o.ActiveFlag && o.StandingOrderStatusCode == "A" && o.StandingOrderShipDate != DateTime.MinValue));       
        }

        /// <summary>
        /// Refreshes inventory, then handles a product with no stock. Backorderable products set
        /// the line to "B" and return true; others raise the cannot-order issue and return false.
        /// Any remaining stock returns true with nothing changed.
        /// </summary>
        protected virtual bool IsInventoryStatusChangeValid(bool IsMasterChange)
        {
            bool retVal = true;

            GetInventoryDetails(this.ProductId, this.OrderMaster.PosFlag);

            // Only an AvailableQuantity of exactly zero counts as out of stock here.
            if (AvailableQuantity == 0 && Product.InventoryProduct.InventoriedFlag)
            {
                if (Product.InventoryProduct.AllowBackordersFlag)
                {
                    if (!IsMasterChange && !this.OrderMaster.IsValidating) //Prevent multiple validation issues when performing Canceled update on master order
                    {
                        //Only add the issue if the issue has not already been added.
                        if (!ValidationIssues.Contains(IssueBase.GetIssueKey("ORD_PRODUCT_OUT_OF_STOCK_CAN_ORDER_ISSUE", this, null)))
                        {
                            string tMessage = "";

                            if ((Product.InventoryProduct != null) && Product.InventoryProduct.InventoriedFlag && (Product.InventoryProduct.PreorderAvailableDate > Product.AvailableDate) && (Product.InventoryProduct.PreorderAvailableDate > Global.ServerDateTime) && (AvailableQuantity == 0))
                            {
                                tMessage = string.Format("{0} is currently only available for pre-order. The product will be listed as back ordered. What would you like to do?", ProductName());
                            }
                            else
                            {
                                tMessage = string.Format("{0} is currently unavailable. What would you like to do?", ProductName());
                            }

                            IssueBase tIssue = new IssueBase("ORD_PRODUCT_OUT_OF_STOCK_CAN_ORDER_ISSUE", this, null,
                                                                                        tMessage);

                            RemoveResponsesFromOutOfStockIssue
                                            (tIssue.Responses,
                                                    StandardResponseEnum.PartOk,
                                                    StandardResponseEnum.NoAction);

                            ValidationIssues.Assert(true, tIssue);
                        }
                    }

                    // Status changes to "B" even when the issue was held back for a master change
                    // or during validation.
                    LineStatusCode = "B";

                    // Don't allow backordered release to pick orders to commit inventory with the same line number if the components are not released to pick
                    if (CommitInventoryOnPerformaFlag && LineStatusCode == "B")
                    {
                        // The "B" test always passes after the line above, so only the flag
                        // decides.
                        LineStatusReasonCode = "PROBACK";
                    }
                }
                else
                {
                    ValidationIssues.Assert(true, new IssueBase("ORD_PRODUCT_OUT_OF_STOCK_CANNOT_ORDER_ISSUE", this, null, ProductName()));
                    retVal = false;
                }
            }



            return retVal;
        }

        /// <summary>
        /// Returns true as soon as any related line is an "INV" line with fulfil status "L", "P" or
        /// "S".
        /// </summary>
        protected virtual bool ComponentAlreadyCommitted()
        {
            var retVal = false;
            var tRelatedLineNumbers = ((OrderMaster)this.OrderMaster).GetRelatedLineNos(this.OrderLineNumber);

            // GetRelatedLineNos yields a comma-separated list such as "3,4"; an empty or null
            // result returns false without any lookup.
            if (!string.IsNullOrEmpty(tRelatedLineNumbers))
            {
                string[] ComponentLines = tRelatedLineNumbers.Split(',');

                for (int i = 0; i <= ComponentLines.Length - 1; i++)
                {
                    // Each entry is parsed and matched by OrderLineNumber; entries with no
                    // matching detail are skipped.
                    var tOD = this.OrderMaster.Details.Find(o => o.OrderLineNumber == Convert.ToInt32(ComponentLines[i]));

                    if (tOD != null && TIMSS.Common.Utilities.StringsEqual(tOD.Subsystem, "INV") && TIMSS.Common.Utilities.StringInArr(tOD.FulfillStatusCode, new string[]{"L", 
                                                                                                                                                                                            "P",
                                                                                                                                                                                            "S"}))
                    {
                        retVal = true;
                        break;
                    }
                }
            }

            return retVal;

        }

        /// <summary>
        /// Raises the invalid-warehouse issue for an "INV" line that is not type "S" and has no
        /// bin, unless the cannot-order issue is already present. Then, for a saved "INV" line
        /// whose bin changed to a non-empty value, it handles the change-warehouse issue by fulfil
        /// status. Always returns true.
        /// </summary>
        public override bool ValidateBinLocation()
        {
            // The conditions short-circuit, so BinLocation.Length is only read for "INV" lines not
            // of type "S", and there it needs a non-null BinLocation.
            bool retVal = (this.Subsystem == "INV" && this.ProductTypeCode != "S" && this.BinLocation.Length == 0 && !ValidationIssues.Contains(IssueBase.GetIssueKey("ORD_PRODUCT_OUT_OF_STOCK_CANNOT_ORDER_ISSUE", this, null)));

            ValidationIssues.Assert(retVal, new IssueBase("ORD_INVALID_WAREHOUSE_ID_ISSUE", this, "BIN_LOCATION"));

            if (!IsNewObjectFlag &&
                    this.get_IsPropertyValueChanged("BinLocation") &&
                    TIMSS.Common.Utilities.StringsEqual(this.Subsystem, "INV") &&
                    this.BinLocation.Length > 0)
            {
                if (TIMSS.Common.Utilities.StringInArr(FulfillStatusCode, new string[] { "S", "P" }))
                {
                    // The change-warehouse issue is asserted only if HandleResponseRequiredIssue
                    // returns false for its key.
                    if (!ValidationIssues.HandleResponseRequiredIssue(IssueBase.GetIssueKey("ORD_CHANGE_WAREHOUSE_ISSUE", this, "BIN_LOCATION")))
                    {
                        ValidationIssues.Assert(true, new IssueBase("ORD_CHANGE_WAREHOUSE_ISSUE", this, "BIN_LOCATION"));
                    }
                }
                else
                {
                    // Fulfil statuses other than "S" and "P" assert the same issue with a false
                    // condition.
                    ValidationIssues.Assert(false, new IssueBase("ORD_CHANGE_WAREHOUSE_ISSUE", this, "BIN_LOCATION"));
                }
            }

            return true;
        }

        //Overriden to update the available quantity as well.
        public override bool SetBinLocation(string pBinLocation)
        {
            // Keeps the previous bin so it can be restored if loading inventory for the new one
            // fails.
            string aOldBinLocation = this.BinLocation;

            BinLocation = pBinLocation;
            // Validation runs against the new value before any inventory values are loaded.
            ValidateBinLocation();

            if (this.Subsystem == "INV" && BinLocation.Length > 0) //We can't get the Bin Location if it's empty and order release to PACK & Pick is Enabled(Inventory Not Found condition)
            {
                // A false return from SetBinLocationAndInventoryValues restores the old bin
                // through base.BinLocation; the method returns true either way.
                if (!SetBinLocationAndInventoryValues(pBinLocation))
                {
                    base.BinLocation = aOldBinLocation; //If error assign the old value
                }
            }
            return true;
        }

        //*********************************************************************
        //
        // Bottom of Custom Code Area
        //
        //*********************************************************************
    }
}
