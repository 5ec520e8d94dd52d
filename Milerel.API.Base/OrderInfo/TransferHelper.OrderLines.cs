using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Globalization;

using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.DataAccess;

namespace Milerel.API.Base.OrderInfo
{
    /// <summary>
    /// Assists with the tranfer operation
    /// </summary>
    public partial class TransferHelper
    {
        /// <summary>
        /// Set inital Begin and End Dates for TransferToNewOrder or Transfer to an existing Order
        /// </summary>
        protected void SetInitialBeginEndDates()
        {
            // Transfer to a new order or increase count

            if (TransferRequestedDetail.Subsystem != "MTG")
            {
                // Subscriptions start the new line at the next renewal cycle rather than at the
                // transfer date. Any other subsystem except meetings starts from the transfer
                // date, shifted by one day in the edge cases described below.
                if (TransferRequestedDetail.Subsystem == "SUB")
                {
                    // Consume the actual beginning of next cycle that the Member will get 
                    // upon a normal renewal activity, not based on the transfer date.
                    var nextCycleBeginDate = GetCycleBeginDate();

                    TransferProcessInfo.TargetBeginDate = nextCycleBeginDate;

                    // Check whether if the new product is non subscription product, we don't have
                    // the schedule control to determine the cycle date, so set it to default
                    // value of the transfer date.
                    if (TransferInput.NewProductId > 0)
                    {
                        // SetCycleBeginDate can move the date to fit the product's own schedule. A
                        // result that differs from the target means the new product cannot start
                        // on that cycle date, so the transfer stops with a validation issue.
                        TransferredNewOrderDetail.SetCycleBeginDate(TransferProcessInfo.TargetBeginDate);

                        if (TransferredNewOrderDetail.CycleBeginDate != TransferProcessInfo.TargetBeginDate)
                        {
                            TransferProcessResult.Success = false;
                            TransferredNewOrderDetail.ValidationIssues.Assert(true, new IssueBase("ORD_XFR_UNABLE_TO_DETERMINE_BEGIN_DATE_NEW_PRODUCT_ISSUE", TransferredNewOrderDetail));
                            return;
                        }
                    }
                    else
                    {
                        // With no new product, the line keeps the same subscription schedule, so
                        // the begin date is assigned directly without any adjustment.
                        TransferredNewOrderDetail.CycleBeginDate = TransferProcessInfo.TargetBeginDate;
                    }

                    // If the beginning of the next cycle date should be on or after the end date of the
                    // unfulfilled issues, this transfer has no reason.
                    if (nextCycleBeginDate != DateTime.MinValue && nextCycleBeginDate >= OriginalOrderDetail.CycleEndDate)
                    {
                        // A next cycle that begins on or after the source line's cycle end leaves
                        // no unfulfilled issues to move. DateTime.MinValue is excluded here
                        // because it means "undetermined" and is reported separately below.
                        TransferProcessResult.Success = false;
                        TransferredNewOrderDetail.ValidationIssues.Assert(true, new IssueBase("ORD_XFR_NO_UNFULFILLED_ISSUES", TransferredNewOrderDetail));
                        return;
                    }

                    var nextCycleEndDate = GetCycleEndDate();
                    // DateTime.MinValue is the sentinel for a date that could not be calculated.
                    // Either value missing stops the transfer.
                    if (nextCycleBeginDate == DateTime.MinValue || nextCycleEndDate == DateTime.MinValue)
                    {
                        // CycleEndDate cannot be determined
                        TransferProcessResult.Success = false;
                        TransferredNewOrderDetail.ValidationIssues.Assert(true, new IssueBase("ORD_XFR_UNABLE_TO_DETERMINE_BEGIN_DATE_SUB_PRODUCT", TransferredNewOrderDetail));
                        return;
                    }

                    // Override the first proration check method (OnAfterSetProperty) for checking
                    // if a subscription order can be prorated to see if this order can be prorated.
                    // In the transfer, even though the cycle date has changed, the member should 
                    // still receive the remaining issues in their current cycle. 
                    TransferredNewOrderDetail.IsProrationRequired = false;

                    // Proration is turned off before the end date is assigned so that setting the
                    // date does not trigger the automatic proration check.
                    TransferredNewOrderDetail.CycleEndDate = nextCycleEndDate;
                }
                else
                {
                    // If transferring to a new order and transfer date equals to the end day of the original order 
                    // then the transfer date for the new order should be the first day of the next month 
                    // OR
                    // If transferring to a new order and transfer date equals to the start day of the member/membership term 
                    // and term end date is later than the transfer date 
                    // then the transfer date for the new order should be the second day of the term

                    if (((TransferProcessInfo.TransferDate.Day == DateTime.DaysInMonth(TransferProcessInfo.TransferDate.Year, TransferProcessInfo.TransferDate.Month)) ||
                            TransferProcessInfo.TransferDate == TransferRequestedDetail.CycleBeginDate) &&
                        (TransferProcessInfo.TransferDate < TransferredNewOrderDetail.CycleEndDate) &&
                        (TransferRequestedDetail.CycleBeginDate < TransferProcessInfo.TransferDate))           
                        TransferProcessInfo.TargetBeginDate = TransferProcessInfo.TransferDate.AddDays(1);
                    else
                        TransferProcessInfo.TargetBeginDate = TransferProcessInfo.TransferDate;

                    // If we are transferring the line to a renewal arrangement, we want the transferred line's begin date to be the beginning 
                    // of the new arrangement, not the transfer date. In this situation, the Order Number will be different when then new line is created 
                    // and it will be flagged as a New Object until it is posted, when we create the renewal contract.

                    if (OriginalOrderDetail.OrderNumber != TransferredNewOrderDetail.OrderNumber && TransferredNewOrderDetail.IsNewObjectFlag && TransferredNewOrderDetail.LineLevel == 1)
                        TransferredNewOrderDetail.CycleBeginDate = TransferProcessInfo.TargetBeginDate;
                    else
                        TransferredNewOrderDetail.SetCycleBeginDate(TransferProcessInfo.TargetBeginDate);

                    // The direct assignment used for a renewal arrangement always matches the
                    // target. Only SetCycleBeginDate can produce a different date, which fails the
                    // transfer.
                    if (TransferredNewOrderDetail.CycleBeginDate != TransferProcessInfo.TargetBeginDate)
                    {
                        TransferProcessResult.Success = false;
                        TransferredNewOrderDetail.ValidationIssues.Assert(true, new IssueBase("ORD_XFR_UNABLE_TO_DETERMINE_BEGIN_DATE_NEW_PRODUCT_ISSUE", TransferredNewOrderDetail));
                        return;
                    }

                }

                // For a partial-term transfer, the new line takes over the source line's end date
                // only while the rate structure and rate code are still the defaults. Comparison
                // ignores case. A user-chosen rate keeps the end date calculated above.
                if (TransferInput.IsFullTermOrderRequested == false)
                {
                    if (TransferInput != null && (TransferInput.DefaultTargetLineRateStructure.Equals(TransferInput.TargetLineRateStructure,StringComparison.InvariantCultureIgnoreCase) &&
                        TransferInput.DefaultTargetLineRateCode.Equals(TransferInput.TargetLineRateCode,StringComparison.InvariantCultureIgnoreCase)))
                    {
                        // For subscriptions this end date may be replaced just below: the same
                        // product keeps the source end issue, while a new product gets an end date
                        // recalculated for its own schedule.
                        TransferredNewOrderDetail.CycleEndDate = TransferRequestedDetail.CycleEndDate;

                        if (TransferredNewOrderDetail.Subsystem.Equals("SUB",StringComparison.InvariantCultureIgnoreCase))
                        {
                            if (TransferInput.NewProductId == 0)
                            {
                                TransferredNewOrderDetail.EndIssue = TransferRequestedDetail.EndIssue;
                                TransferProcessInfo.TargetLineEndIssue = TransferRequestedDetail.EndIssue;
                            }
                            else
                            {
                                TransferredNewOrderDetail.CycleEndDate = GetCycleEndDate();
                            }
                        }
                    }
                }
                // AddMonths clamps to the last day of the target month. For example, an end date
                // on the 30th of November with 3 grace units gives the 28th (or 29th) of February.
                TransferredNewOrderDetail.GraceDate = TransferredNewOrderDetail.CycleEndDate.AddMonths(TransferredNewOrderDetail.RateCodeItem.GraceUnits);

                // The invariant culture keeps English month abbreviations in the description
                // regardless of the current thread culture.
                TransferredNewOrderDetail.Description = TransferredNewOrderDetail.ParentProduct + " - " + TransferredNewOrderDetail.Product.ShortName + " " + 
                    TransferredNewOrderDetail.CycleBeginDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo) + " to " +TransferredNewOrderDetail.CycleEndDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo);
            }
            else
                TransferProcessInfo.TargetBeginDate = TransferRequestedDetail.CycleBeginDate;

            // Set the end date target for proration purpose.
            TransferProcessInfo.TargetEndDate = TransferredNewOrderDetail.CycleEndDate;
            
            // Set the end date to the original order (source line) for proration purpose.
            // For Membership, the proration factor uses calculated amount method, so the 
            // dates are reflecting the actual cue. However, for Subscription, the proartion
            // factor uses simple divider method, so the issue set in the original line 
            // is meanigful.
            if (TransferRequestedDetail.Subsystem == "MTG" && TransferRequestedDetail.CycleEndDate != DateTime.MinValue)
                TransferProcessInfo.SourceEndDate = TransferRequestedDetail.CycleEndDate;
            else if (TransferRequestedDetail.Subsystem != "MTG")
            {
                // Membership and subscription source end dates are worked out by SetSourceEndDate.
                // A meeting with no cycle end date leaves SourceEndDate unchanged.
                SetSourceEndDate();
            }

            // Save off cycle and rate info from auto-calculation logic
            TargetAutoCalculatedEndDate = TransferredNewOrderDetail.CycleEndDate;
            // These auto-calculated values are captured before a user-entered end date can
            // override them, so the calculated cycle and rate stay available afterwards.
            TargetAutoCalculatedRateStructure = TransferredNewOrderDetail.RateStructure;
            TargetAutoCalculatedRateCode = TransferredNewOrderDetail.RateCode;

            // Update the cycle end date according to the transfer 
            // This value is used to save as a flag to indicate the original end date before
            // we perform the proration.
            TransferRequestedDetail.CycleEndDate = TransferProcessInfo.SourceEndDate;
            // Only subscriptions track issues. Every other subsystem gets an end issue of 0.
            TransferRequestedDetail.EndIssue = TransferRequestedDetail.Subsystem == "SUB" ? TransferProcessInfo.SourceLineEndIssue : 0;
            
            // Sets for Membership's end date and Subscription's issue information
            if (TIMSS.Common.Utilities.StringInArr(TransferRequestedDetail.Subsystem, "MBR", "SUB"))
            {
                // The end date is re-applied from TargetEndDate, and the grace date is recomputed
                // from it so the two stay consistent.
                TransferredNewOrderDetail.CycleEndDate = TransferProcessInfo.TargetEndDate;
                TransferredNewOrderDetail.GraceDate = TransferredNewOrderDetail.CycleEndDate.AddMonths(TransferredNewOrderDetail.RateCodeItem.GraceUnits);                
            }

            // As on the source line, start and end issues are only kept for subscriptions and are
            // 0 otherwise.
            TransferredNewOrderDetail.EndIssue = TransferRequestedDetail.Subsystem == "SUB" ? TransferProcessInfo.TargetLineEndIssue : 0;
            TransferredNewOrderDetail.StartIssue =TransferRequestedDetail.Subsystem == "SUB" ? TransferProcessInfo.TargetLineStartIssue : 0;

            // Check whether a new end date for customer's subscription or membership has been selected on the transfer screen.
            if (TransferInput.NewEndDate != DateTime.MinValue && TransferProcessInfo.TargetEndDate != TransferInput.NewEndDate)
            {
                // Override the beginning and ending date according to the inputs from the user.
                TransferProcessInfo.TargetEndDate = TransferInput.NewEndDate;

                // Sets for Membership's end date and Subscription's issue information
                if (TIMSS.Common.Utilities.StringsEqual(TransferRequestedDetail.Subsystem, "MBR"))
                {
                    // A membership uses the user-entered end date exactly as given.
                    TransferredNewOrderDetail.CycleEndDate = TransferProcessInfo.TargetEndDate;
                    TransferredNewOrderDetail.GraceDate = TransferredNewOrderDetail.CycleEndDate.AddMonths(TransferredNewOrderDetail.RateCodeItem.GraceUnits);                    
                }
                if (TIMSS.Common.Utilities.StringsEqual(TransferRequestedDetail.Subsystem, "SUB"))
                {
                    // The requested date is assigned first because GetCycleEndDate works from the
                    // current cycle end date. Its result may snap the date to the subscription
                    // schedule.
                    TransferredNewOrderDetail.CycleEndDate = TransferProcessInfo.TargetEndDate;

                    // If the new order date is after the old order's cycle end date, this order was already evaluated in GetCycleEndDate (by calling AdjustSubTransferDate).
                    // The new order date will be the same as the old order date when the transfer checkbox is clicked.  The new cycle end date will be calculated
                    // in GetCycleEndDate by calling GetInitialEndDate.  If the calculated date is the same as requested, we are finished.
                    TransferredNewOrderDetail.CycleEndDate = GetCycleEndDate();

                    // The grace date must be recomputed after the final end date, otherwise it
                    // would still follow the pre-override date.
                    TransferredNewOrderDetail.GraceDate = TransferredNewOrderDetail.CycleEndDate.AddMonths(TransferredNewOrderDetail.RateCodeItem.GraceUnits);
                }
            }

            // Set Description
            if (TIMSS.Common.Utilities.StringInArr(TransferRequestedDetail.Subsystem, "MBR", "SUB"))
                TransferredNewOrderDetail.Description = TransferredNewOrderDetail.ParentProduct + " - " + TransferredNewOrderDetail.Product.ShortName + " " + TransferredNewOrderDetail.CycleBeginDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo) + " to " + TransferredNewOrderDetail.CycleEndDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo);
        }

        /// <summary>
        /// Copies Source object to Target objext for creating new product line
        /// </summary>
        /// <param name="oSourceObject"></param>
        /// <param name="oTargetObject"></param>
        /// <param name="OrderObject"></param>
        public virtual void CopyFromSource(BusinessObject oSourceObject, BusinessObject oTargetObject, OrderObjectTypeEnum OrderObject)
        {
            Schema oSchema;

            for (int i = 0; i <= oSourceObject.Schema.ValueProperties.Count - 1; i++)
            {
                oSchema = oSourceObject.Schema;

                // Master fields are copied except the order number. When the ship customer
                // changes, the bill and ship customer ids are left for the target's own values.
                if (OrderObject == OrderObjectTypeEnum.OrderMaster)
                {
                    // Don't want to copy the order number, especially if this operation is transfer to a new order (same customer)
                    // If its a customer change requested, ensure the Master information is not transferred as well.
                    if (!string.IsNullOrEmpty(TransferInput.NewShipCustomerId) && TIMSS.Common.Utilities.StringInArr(oSchema.ValueProperties[i].Name, "ShipMasterCustomerId", "ShipSubCustomerId", "BillMasterCustomerId", "BillSubCustomerId"))
                    { }
                    else if (!TIMSS.Common.Utilities.StringsEqual(oSchema.ValueProperties[i].Name, "OrderNumber"))
                        oTargetObject.SetPropertyValue(oSchema.ValueProperties[i], oSourceObject.GetPropertyValue(oSchema.ValueProperties[i].Name), TIMSS.Enumerations.ValuePropogationFlags.Copy);
                }

                // Detail fields are copied except the order number, AddedBy, BinLocation and
                // ChangedBy. When the ship customer changes, the ship customer ids are skipped as
                // well.
                if (OrderObject == OrderObjectTypeEnum.OrderDetail)
                {
                    // Don't want to copy the order number, 
                    //Don't want to copy AddedBy, BinLocation, ChangedBy & Shipping properties like BinLocation, ChangedBy and AddedBy
                    // If its a customer change requested, ensure the SHIP Master information is not transferred as well.

                    if (!string.IsNullOrEmpty(TransferInput.NewShipCustomerId) && TIMSS.Common.Utilities.StringInArr(oSchema.ValueProperties[i].Name, "ShipMasterCustomerId", "ShipSubCustomerId"))
                    { }
                    else
                    {
                        // The copy goes through the Internal propagation flag for each value
                        // property, so every remaining field of the source is carried over one by
                        // one.
                        if (!TIMSS.Common.Utilities.StringInArr(oSchema.ValueProperties[i].Name, "AddedBy", "BinLocation", "ChangedBy"))
                            oTargetObject.SetPropertyValue(oSchema.ValueProperties[i], oSourceObject.GetPropertyValue(oSchema.ValueProperties[i].Name), TIMSS.Enumerations.ValuePropogationFlags.Copy);
                    }
                }
            }
        }

        /// <summary>
        /// Sets the reference for the orders and order lines
        /// </summary>
        protected void SetOrderReferenceForSubLines()
        {
            int ctr = 0;
            int z = 0;
            OrderMaster oOrderMaster;

            // Sub-lines are searched on whichever order received the transferred line, new or
            // existing.
            if (TransferInput.IsTransferToNewOrderRequested == true)
                oOrderMaster = TransferredNewOrderMaster;
            else
                oOrderMaster = TransferredExistingOrderMaster;

            for (ctr = 0; ctr <= oOrderMaster.Details.Count - 1; ctr++)
            {
                // Only newly created sub-lines of the transferred line are linked. The line itself
                // is excluded even though it relates to itself.
                if (oOrderMaster.Details[ctr].RelatedLineNumber == TransferredNewOrderDetail.OrderLineNumber
                    && oOrderMaster.Details[ctr].OrderLineNumber != TransferredNewOrderDetail.OrderLineNumber
                    && oOrderMaster.Details[ctr].ObjectState == TIMSS.Enumerations.BusinessObjectState.Added)
                {

                    for (z = 0; z <= OriginalOrderMaster.Details.Count - 1; z++)
                    {
                        // Each new sub-line is paired with the first original sub-line of the same
                        // product under the source line. The break ensures a new line is linked
                        // only once.
                        if (OriginalOrderMaster.Details[z].RelatedLineNumber == TransferRequestedDetail.OrderLineNumber
                            && OriginalOrderMaster.Details[z].ProductId == oOrderMaster.Details[ctr].ProductId)
                        {
                            oOrderMaster.Details[ctr].TransferFromOrder = OriginalOrderMaster.Details[z].OrderNumber;
                            oOrderMaster.Details[ctr].TransferFromOrderLineNumber = OriginalOrderMaster.Details[z].OrderLineNumber;

                            // The same index z is used on the original and the
                            // transferred-existing collections. This relies on both holding the
                            // lines in the same order.
                            this.TransferredExistingOrderMaster.Details[z].TransferToOrder = oOrderMaster.Details[ctr].OrderNumber;
                            this.TransferredExistingOrderMaster.Details[z].TransferToOrderLineNumber = oOrderMaster.Details[ctr].OrderLineNumber;

                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Creates New Line number for the order/product
        /// </summary>
        protected int CreateNewOrderLine(OrderMaster oOrderMaster, OrderDetails oDetailsToAdd)
        {
            int newLineNo = 0;
            OrderDetail oExistingDetail;

            // The source line is located by the requested line number. Its ship customer and
            // quantity are reused unless a new ship customer was given.
            OrderDetail oDetail = (OrderDetail)oDetailsToAdd.Find(x => x.OrderLineNumber == TransferInput.OrderLineNumber);

            if (IsMasterProductTransfer() == true)
            {
                // A master product becomes a top-level line. Any other line is added as a
                // sub-product under the source line's related line number.
                newLineNo = oOrderMaster.AddProduct(
                    TransferInput.NewProductId == 0 ? TransferRequestedDetail.ProductId : TransferInput.NewProductId,
                    String.IsNullOrEmpty(TransferInput.NewShipCustomerId) ? oDetail.ShipMasterCustomerId : TransferInput.NewShipCustomerId,
                    String.IsNullOrEmpty(TransferInput.NewShipCustomerId) ? oDetail.ShipSubCustomerId : TransferInput.NewSubShipCustomerId,
                    (int)oDetail.OrderQuantity);
            }
            else
            {
                newLineNo = oOrderMaster.AddSubProduct(
                    TransferInput.NewProductId == 0 ? TransferRequestedDetail.ProductId : TransferInput.NewProductId,
                    TransferRequestedDetail.RelatedLineNumber,
                    String.IsNullOrEmpty(TransferInput.NewShipCustomerId) ? oDetail.ShipMasterCustomerId : TransferInput.NewShipCustomerId,
                    String.IsNullOrEmpty(TransferInput.NewShipCustomerId) ? oDetail.ShipSubCustomerId : TransferInput.NewSubShipCustomerId,
                    (int)oDetail.OrderQuantity);
            }

            oExistingDetail = (OrderDetail)oOrderMaster.Details.Find(x => x.OrderLineNumber == newLineNo);
            // A return value of 0 tells the caller that no line was created. In that case the
            // transfer links and process info are left untouched.
            if (oExistingDetail == null)
            {
                return 0;
            }

            oExistingDetail.TransferFromOrder = TransferInput.OrderNumber;
            oExistingDetail.TransferFromOrderLineNumber = TransferInput.OrderLineNumber;

            // Both the new-order proration flag and the transfer proration flag follow the single
            // CanProrate input.
            TransferProcessInfo.ProrateNewOrder = TransferInput.CanProrate;
            TransferProcessInfo.CanProrateTransfer = TransferInput.CanProrate;

            TransferProcessInfo.TargetProductId = oExistingDetail.ProductId;
            TransferProcessInfo.TargetProductCode = oExistingDetail.ProductCode;
            TransferProcessInfo.TargetProductName = oExistingDetail.Description;
            TransferProcessInfo.TargetParentProduct = oExistingDetail.ParentProduct;

            if (TransferInput.NewProductId > 0)
            {
                // Only a changed product gets a fresh order date. The same product keeps the date
                // set by AddProduct or AddSubProduct.
                oExistingDetail.OrderDate = GetOrderDate();
            }

            // From here on, the date and proration logic works on this line.
            TransferredNewOrderDetail = oExistingDetail;

            return newLineNo;
        }

        /// <summary>
        /// Order Date
        /// </summary>
        /// <returns></returns>
        protected DateTime GetOrderDate()
        {
            var todaysDate = Global.App.ServerDateTime.Date;

            // Inside an adjustment batch the batch date wins. Otherwise the sales date is used,
            // which may be the server date.
            if (Global.FinancialBatches.Exists(Context)
                && Global.FinancialBatches[Context].BatchTypeCode.ToUpper() == "ADJUSTMENT"
            )
                todaysDate = Global.FinancialBatches[Context].BatchDate;
            else
                todaysDate = GetOrderLineSalesDate();

            return todaysDate;
        }

        /// <summary>
        /// Sales Date
        /// </summary>
        /// <returns></returns>
        private DateTime GetOrderLineSalesDate()
        {
            if (TransferInput.UseOrderTransactionDate == false)
                return Global.App.ServerDateTime.Date;

            // When the transaction date is requested, the first transaction with type code "4"
            // supplies the date. With no such transaction, the server date is used.
            foreach (Milerel.API.Generated.AccountingInfo.ARTransaction transaction in TransferRequestedDetail.OrderLineTransactions.Expand())
            {
                if (transaction.TransactionTypeCode == "4")
                    return transaction.TransactionDate;
            }

            return Global.App.ServerDateTime.Date;
        }

        /// <summary>
        /// Reset the values
        /// </summary>
        protected void ResetOriginalMasterValues(OrderMaster oOrderMaster)
        {
            // Bring the down the new return info.
            var customerInfoDto = OrderCommon.HelperObject.GetCustomerInfoForOrderMaster(oOrderMaster.BusinessContext, oOrderMaster.ShipMasterCustomerId,
                oOrderMaster.ShipSubCustomerId, oOrderMaster.OrganizationId, oOrderMaster.OrganizationUnitId, oOrderMaster.BillMasterCustomerId,
                oOrderMaster.BillSubCustomerId, oOrderMaster.OrderDate);

            // The bill and ship fields are refreshed from customer lookup data for the master's
            // current customers, replacing values that came from the source order.
            oOrderMaster.BillMasterCustomerId = customerInfoDto.BillMasterCustomerId;
            oOrderMaster.BillSubCustomerId = customerInfoDto.BillSubcustomerId;
            oOrderMaster.BillAddressTypeCode = customerInfoDto.BillAddressTypeCode;
            oOrderMaster.BillAddressId = customerInfoDto.BillAddressId;
            oOrderMaster.BillCustomerClassCode = customerInfoDto.BillCustomerClassCode;
            oOrderMaster.BillCustomerStatusCode = customerInfoDto.BillCustomerStatusCode;

            oOrderMaster.ShipMasterCustomerId = customerInfoDto.MasterCustomerId;
            oOrderMaster.ShipSubCustomerId = customerInfoDto.SubcustomerId;
            oOrderMaster.ShipAddressTypeCode = customerInfoDto.ShipAddressTypeCode;
            oOrderMaster.ShipAddressId = customerInfoDto.ShipAddressId;
            oOrderMaster.ShipCustomerClassCode = customerInfoDto.CustomerClassCode;
            oOrderMaster.ShipCustomerStatusCode = customerInfoDto.CustomerStatusCode;
        }

        /// <summary>
        /// Creates new Detail
        /// </summary>
        /// <param name="oOrderMaster"></param>
        /// <param name="oDetailsToAdd"></param>
        /// <returns></returns>
        protected int CreateNewDetailFromExisitngLine(OrderMaster oOrderMaster, OrderDetails oDetailsToAdd)
        {
            OrderDetail oOrderDetail;
            int newLineNo = 0;

            oOrderDetail = (OrderDetail)oOrderMaster.Details.Add();
            OrderDetail oDetailForTransfer = (OrderDetail)oDetailsToAdd.Find(x => x.OrderLineNumber == TransferInput.OrderLineNumber);
            CopyFromSource(oDetailForTransfer, oOrderDetail, OrderObjectTypeEnum.OrderDetail);
            // A new order starts at line 1. An existing order gets one more than its highest line
            // number.
            newLineNo = TransferInput.IsTransferToNewOrderRequested ? 1 : GetLineNumber(oOrderMaster);

            oOrderDetail.OrderNumber = oOrderMaster.OrderNumber;
            oOrderDetail.OrderLineNumber = newLineNo;
            // A master line relates to itself. A sub-line keeps its original parent's line number.
            oOrderDetail.RelatedLineNumber = IsMasterProductTransfer() ? newLineNo : oDetailForTransfer.RelatedLineNumber;

            if (!String.IsNullOrEmpty(TransferInput.NewShipCustomerId))
            {
                oOrderDetail.SetShipCustomer(TransferInput.NewShipCustomerId, TransferInput.NewSubShipCustomerId);
                // After a ship customer change, the master's bill and ship details are refreshed
                // to match the new customer.
                ResetOriginalMasterValues(oOrderMaster);
            }

            // Copied transfer and invoice fields are cleared so the new line does not appear
            // already transferred, renewed or invoiced.
            oOrderDetail.TransferToOrder = "";
            oOrderDetail.TransferToOrderLineNumber = 0;

            oOrderDetail.TransferFromOrder = oDetailForTransfer.OrderNumber;
            oOrderDetail.TransferFromOrderLineNumber = oDetailForTransfer.OrderLineNumber;

            oOrderDetail.RenewalCreatedFlag = false;
            oOrderDetail.InvoiceNumber = "";
            oOrderDetail.InvoiceDate = DateTime.MinValue;
            oOrderDetail.InvoicePostedFlag = false;
            oOrderDetail.Batch = "";

            // An adjustment batch in context assigns the new line to that batch. Otherwise the
            // batch stays empty.
            if (Global.FinancialBatches.Exists(Context)
                && Global.FinancialBatches[Context].BatchTypeCode.ToUpper() == "ADJUSTMENT")
                oOrderDetail.Batch = Global.FinancialBatches[Context].BatchId;

            // Prevent double discounting
            if (oOrderDetail.Subsystem == "MTG")
            {
                // The adjustment is folded into the total and then cleared, so it is not applied a
                // second time. For example, a total of 100 with an adjustment of 15 becomes 85
                // with an adjustment of 0.
                oOrderDetail.BaseTotalAmount -= oOrderDetail.BaseAdjustment;
                oOrderDetail.BaseAdjustment = 0.0M;
            }

            // Add the OrderFundRaisingDetail Line for Transfered Donations
            if (oOrderDetail.Product != null)
            {
                // Need to create an OrderFundraising detail line explicity since the transfered order has a donation product.
                if (oOrderDetail.Product.IsDonationFlag && oOrderDetail.OrderFundRaisingDetail == null)
                {
                    // The fundraising detail is created only when the donation product has none
                    // yet, which avoids a duplicate child record.
                    var newFundRaisingDetail = (Milerel.API.Generated.OrderInfo.OrderFundRaisingDetail)oOrderDetail.Children["OrderFundRaisingDetail"].Add();
                }
            }

            TransferProcessInfo.TargetProductId = oOrderDetail.ProductId;
            TransferProcessInfo.TargetProductCode = oOrderDetail.ProductCode;
            TransferProcessInfo.TargetProductName = oOrderDetail.Description;
            TransferProcessInfo.TargetParentProduct = oOrderDetail.ParentProduct;

            return newLineNo;
        }

        /// <summary>
        /// Copy Sub Products
        /// </summary>
        protected void CopySubProducts(OrderMaster oOrderMaster, OrderDetail oParentDetail)          
        {
            // List of Order Detail Lines
            OrderDetail subProductDetailLine = null;
            OrderDetail newOrderDetailLine;
            // Numbering continues from the highest existing line, including expanded sub-lines.
            // Max throws on an empty sequence, so at least one line must be present.
            var nextDetailLine = oOrderMaster.Details.Expand().Max(a => ((OrderDetail)a).OrderLineNumber);

            // Enumerate the list of detail lines in the current order. Sub-product lines are related to the parent master line.
            for (int lineNumber = 0; lineNumber <= (TransferRequestedDetails.Count - 1); lineNumber++)
            {
                subProductDetailLine = (OrderDetail)TransferRequestedDetails[lineNumber];

                // Only active sub-lines of the transferred line qualify, plus waitlisted meeting
                // lines. Each subsystem adds its own fulfil-status or product check.
                if (subProductDetailLine.RelatedLineNumber == TransferInput.OrderLineNumber && subProductDetailLine.OrderLineNumber != TransferInput.OrderLineNumber
                    && ((subProductDetailLine.LineStatusCode == "A") || (subProductDetailLine.Subsystem == "MTG" && subProductDetailLine.LineStatusCode == "W"))
                    &&
                    (
                        (
                            (subProductDetailLine.LineTypeCode != "IC") && (subProductDetailLine.Subsystem == "MBR")
                        ) ||
                        (
                            (subProductDetailLine.LineTypeCode != "IC") && TIMSS.Common.Utilities.StringInArr(subProductDetailLine.Subsystem, "MTG", "SUB")
                        ) ||
                        (
                            (subProductDetailLine.LineTypeCode == "IC") && (subProductDetailLine.Subsystem == "INV" && subProductDetailLine.FulfillStatusCode != "P" && subProductDetailLine.FulfillStatusCode != "S")
                        ) ||
                        (
                            (subProductDetailLine.Subsystem == "ADV") && (subProductDetailLine.FulfillStatusCode == "A")
                        ) ||
                        (
                            (subProductDetailLine.Subsystem == "CRT") && (subProductDetailLine.FulfillStatusCode != "A")
                        ) ||
                        (
                            (subProductDetailLine.Subsystem == "XBT") && (IsXBTProductValid(subProductDetailLine.BusinessContext, subProductDetailLine.ProductId))
                        )
                    )
                    )
                {
                    // This line is to be transferred.  This code block is ONLY used in case of master transfer.

                    bool addDetailFlag = false;
                    // addDetailFlag is true when the line should be skipped. A line is copied when
                    // the flag stays false.
                    var subTransfer = default(OrderTransferSubProduct);

                    // If the Inventory Committed line is unfilled flag to accept as choice.
                    if (!subProductDetailLine.LineTypeCode.Equals("IC",StringComparison.InvariantCultureIgnoreCase))
                    {
                        // Without a selection list, every eligible sub-line is copied.
                        // Inventory-committed lines bypass the list and are always copied.
                        if (TransferInput.SubProductListForTransfer != null)
                        {
                            subTransfer = TransferInput.SubProductListForTransfer.Find(a => a.TransferredFromOrderLineNumber == subProductDetailLine.OrderLineNumber
                                   && a.SelectedForTransfer == true && a.TransferredToNewOrderLineNumber == 0);
                            // A line is copied only if it is selected and not yet copied, meaning
                            // TransferredToNewOrderLineNumber is still 0.
                            addDetailFlag = subTransfer == null;
                            if (!addDetailFlag)
                            {
                                // If we've found a subproduct selected for transfer, account for the possibility of 
                                // bundled products where there will be more than one child for each parent.
                                // If the related line transfer from order line number is equal to the current order line number,
                                // we've found the "child" subproduct of a "parent".  Since the relationship is what determines the 
                                // group of detail lines to transfer, we can safely add "children" to our processing loop.

                                if(subTransfer.TransferredFromOrderLineNumber != subTransfer.RelatedTransferredFromOrderLineNumber) // This line not a parent
                                {
                                    // A grandchild is copied only when its own parent is also
                                    // selected and not yet copied.
                                    if(TransferInput.OrderLineNumber != subTransfer.RelatedTransferredFromOrderLineNumber) // Not children of the master line either
                                    {
                                        // Check to see if the parent is marked for Transfer.  If so, this line is at the same level
                                        // and we add it for transfer.

                                        var foundParent = default(OrderTransferSubProduct);
                                        foundParent = TransferInput.SubProductListForTransfer.Find(a => a.TransferredFromOrderLineNumber == subTransfer.RelatedTransferredFromOrderLineNumber
                                            && a.SelectedForTransfer == true && a.TransferredToNewOrderLineNumber == 0);
                                        addDetailFlag = foundParent == null;
                                    }
                                }
                            }
                        }
                    }
                    if (!addDetailFlag)
                    {
                        newOrderDetailLine = (OrderDetail)oOrderMaster.Details.Add();

                        this.CopyFromSource(subProductDetailLine, newOrderDetailLine, OrderObjectTypeEnum.OrderDetail);
                        // The counter is incremented before it is assigned, so the first copied
                        // sub-line gets the highest existing number plus 1.
                        nextDetailLine++;

                        newOrderDetailLine.TransferToOrder = "";
                        newOrderDetailLine.TransferToOrderLineNumber = 0;

                        newOrderDetailLine.OrderNumber = oOrderMaster.OrderNumber;
                        newOrderDetailLine.OrderLineNumber = nextDetailLine;

                        if (subTransfer != null)
                        {
                            // Recording the new line number marks the selection entry as used, so
                            // later matches on it fail.
                            subTransfer.TransferredToNewOrderLineNumber = newOrderDetailLine.OrderLineNumber;
                        }

                        // Copied sub-lines always attach to the new parent line. Their status,
                        // ship customer and order date follow that parent.
                        newOrderDetailLine.RelatedLineNumber = oParentDetail.OrderLineNumber;

                        newOrderDetailLine.TransferFromOrder = TransferInput.OrderNumber;
                        newOrderDetailLine.TransferFromOrderLineNumber = TransferInput.OrderLineNumber;

                        newOrderDetailLine.InvoiceNumber = "";
                        newOrderDetailLine.InvoiceDate = DateTime.MinValue;
                        newOrderDetailLine.InvoicePostedFlag = false;

                        newOrderDetailLine.LineStatusCode = oParentDetail.LineStatusCode;
                        newOrderDetailLine.LineStatusDate = oParentDetail.LineStatusDate;

                        newOrderDetailLine.ShipMasterCustomerId = oParentDetail.ShipMasterCustomerId;
                        newOrderDetailLine.ShipSubCustomerId = oParentDetail.ShipSubCustomerId;
                        newOrderDetailLine.ShipAddressId = oParentDetail.ShipAddressId;
                        newOrderDetailLine.ShipAddressTypeCode = oParentDetail.ShipAddressTypeCode;

                        newOrderDetailLine.OrderDate = oParentDetail.OrderDate;
                        // The sub-line sits one level below its new parent.
                        newOrderDetailLine.LineLevel = oParentDetail.LineLevel+1;

                        // Prevent double discounting
                        if (newOrderDetailLine.Subsystem == "MTG")
                        {
                            newOrderDetailLine.BaseTotalAmount -= newOrderDetailLine.BaseAdjustment;
                            newOrderDetailLine.BaseAdjustment = 0.0M;
                        }

                        // dates change when sub and mbr products are transfered
                        if (TIMSS.Common.Utilities.StringInArr(subProductDetailLine.Subsystem,"MBR", "SUB"))
                        {
                            // Membership and subscription sub-lines take their cycle and grace
                            // dates from the new parent. Their description is rebuilt to match
                            // those dates.
                            newOrderDetailLine.RenewalCreatedFlag = false;

                            newOrderDetailLine.InitialBeginDate = oParentDetail.InitialBeginDate;
                            newOrderDetailLine.GraceDate = oParentDetail.GraceDate;
                            newOrderDetailLine.CycleBeginDate = oParentDetail.CycleBeginDate;
                            newOrderDetailLine.CycleEndDate = oParentDetail.CycleEndDate;

                            newOrderDetailLine.Description = newOrderDetailLine.ParentProduct + " - " + newOrderDetailLine.Product.ShortName + " " + newOrderDetailLine.CycleBeginDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo) + " to " + newOrderDetailLine.CycleEndDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Makes sure the XBT is valid.
        /// </summary>
        /// <param name="businessContext"></param>
        /// <param name="productId"></param>
        /// <returns></returns>
        protected bool IsXBTProductValid(BusinessContext businessContext, long productId)
        {
            StringBuilder sb = new StringBuilder();

            sb.Append(" SELECT 1 ");
            sb.Append(" FROM  XBT_PRODUCT  (nolock)");
            sb.Append(" WHERE PRODUCT_ID =  ");
            sb.Append(productId);
            sb.Append(" AND END_DATE > ");
            // A product is valid only while its end date is after the order date, which may be an
            // adjustment batch date.
            sb.Append(TIMSS.Common.Functions.QuoteString(this.GetOrderDate().ToShortDateString()));

            SimpleRequest oRequest = new SimpleRequest("XBT_PRODUCT", sb.ToString());
            System.Data.DataSet dsData = OrderCommon.ReturnDataTableQuery(businessContext, oRequest);

            // The product counts as valid only when at least one row is returned. A null data set
            // counts as invalid.
            return (dsData != null) && (dsData.Tables[0].Rows.Count > 0);
        }

        /// <summary>
        /// Determines the line number.  This works because OrderMaster.Details returns all lines in the collection except deleted lines (including new lines).
        /// </summary>
        /// <param name="oOrderMaster"></param>
        /// <returns></returns>
        protected int GetLineNumber(OrderMaster oOrderMaster)
        {
            int orderLineNo = 0;

            foreach (OrderDetail orderDetailLine in oOrderMaster.Details)
            {
                if (orderLineNo < orderDetailLine.OrderLineNumber)
                {
                    orderLineNo = orderDetailLine.OrderLineNumber;
                }
            }

            // With lines 1, 2 and 5 the result is 6. With no lines it is 1.
            return orderLineNo + 1;
        }

        /// <summary>
        /// Sets the default value of TransferDate
        /// </summary>
        /// <returns></returns>
        protected DateTime SetDefaultTransferDate()
        {
            DateTime transferDate;

            // If the original order cannot be loaded, the server date is used.
            if (!PopulateOriginalOrderInfo())
                return Global.App.ServerDateTime.Date;

            if (OriginalOrderDetail.Subsystem != "SUB")
            {
                if (Global.FinancialBatches.Exists(Context)
                    && Global.FinancialBatches[Context].BatchTypeCode.ToUpper() == "ADJUSTMENT")
                    transferDate = Global.FinancialBatches[Context].BatchDate;
                else
                    transferDate = Global.App.ServerDateTime.Date;
            }
            else
            {
                transferDate = GetStartDateForTransferToSubscription(OriginalOrderDetail.BusinessContext);
                // When no subscription start date is found, or it falls on or after the cycle end,
                // today's server date is used instead.
                if (transferDate == DateTime.MinValue || transferDate >= OriginalOrderDetail.CycleEndDate)
                {
                    transferDate = Global.App.ServerDateTime.Date;
                }
            }

            return transferDate;
        }

        protected bool PopulateOriginalOrderInfo()
        {
            // The order is loaded only once. A collection that is already filled is reused.
            if (this.OriginalOrderMasters == null || this.OriginalOrderMasters.Count == 0)
            {
                this.OriginalOrderMasters = (OrderMasters)Global.GetCollection(Context, TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderMasters");
                this.OriginalOrderMasters.Fill(TransferInput.OrderNumber);
            }
            if (this.OriginalOrderMasters.Count > 0)
            {
                this.OriginalOrderMaster = (OrderMaster)this.OriginalOrderMasters[0];
                this.OriginalOrderDetails = (OrderDetails)OriginalOrderMaster.Details.Expand();
                // Find returns null when the requested line number is not on the order. The method
                // still returns true in that case.
                this.OriginalOrderDetail = (OrderDetail)OriginalOrderDetails.Find(x => x.OrderLineNumber == TransferInput.OrderLineNumber);
                return true;
            }
            else
                return false;
        }


        /// <summary>
        /// Checks if the transfer date is  corrected
        /// </summary>
        protected bool IsTransferDateChanged()
        {
            bool Changed = false;
            var orderDate = Global.App.ServerDateTime.Date;

            if (Global.FinancialBatches.Exists(Context)
                && Global.FinancialBatches[Context].BatchTypeCode.ToUpper() == "ADJUSTMENT")
                orderDate = Global.FinancialBatches[Context].BatchDate;

            // The date counts as changed only when it differs from both the server date and the
            // adjustment batch date.
            if (TransferInput.TransferDate != Global.App.ServerDateTime.Date && TransferInput.TransferDate != orderDate)
                Changed = true;

            return Changed;
        }

        protected int DayDifference(DateTime startDate, DateTime endDate)
        {
            int i = 0;
            // Short date strings are compared, so time of day is ignored. For example, from the
            // 1st to the 4th gives 3, and the reverse gives -3.
            while (startDate.AddDays(i).ToShortDateString() != endDate.ToShortDateString())
            {
                if (startDate < endDate)
                    i=i+1;
                else
                    i = i-1;
            }
            return i;
        }

        protected int YearDifference(DateTime start, DateTime end)
        {
            // This counts whole years. Starting on the 15th of March, the 14th of March three
            // years later gives 2, while the 15th gives 3.
            int a = end.Year - start.Year - 1;
            int b = (end.Month > start.Month || (end.Month == start.Month && end.Day >= start.Day)) ? 1 : 0;
            return a + b;
        }
    }
}
