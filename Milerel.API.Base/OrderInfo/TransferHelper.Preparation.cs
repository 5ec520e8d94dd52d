/*
 * Prepares an order line transfer by loading the source order and line, checking the transfer
 * input and a recent EFT receipt window, and picking the target master. The target is either a new
 * master added to the same collection or the existing one, and the requested line is copied onto a
 * new line there. The partial class's fields carry state between steps: TransferInput,
 * TransferProcessInfo, the existing and new masters, the requested detail(s) and the new
 * detail(s). PrepareOrderForTransfer must run first because it sets TransferRequestedDetail and
 * TransferredNewOrderDetail, which SetSourceEndDate, AssignDatesToSubLines and SetTargetRateInfo
 * read. AssignDatesToSubLines also reads SourceEndDate, which SetSourceEndDate writes.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Data;

using TIMSS.Common;
using TIMSS.Enumerations;
using Milerel.DataAccess;
using Milerel.Common.Core;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Base;
using Milerel.API.Base.OrderInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.SubscriptionInfo;

namespace Milerel.API.Base.OrderInfo
{
    /// <summary>
    ///  This class supports order transfer functions which are used mainly inside
    ///  Order Custom Business Method and Web Service layer.
    /// </summary>
    public partial class TransferHelper
    {
        #region Functions

        /// <summary>
        /// This function will run for all detail lines in an order, and will set dates for all subproducts in new order.
        /// </summary>
        protected void AssignDatesToSubLines()
        {

            // Only MBR and SUB requested lines get date work here; for any other subsystem the
            // method changes nothing.
            if (Utilities.StringInArr(TransferRequestedDetail.Subsystem, new string[] { "MBR", "SUB" }))
            {
                // The target master is chosen the same way as in PrepareOrderForTransfer, so both
                // methods see the same line numbers.
                Milerel.API.Generated.OrderInfo.OrderMaster orderMaster = (TransferInput.IsTransferToNewOrderRequested) ? TransferredNewOrderMaster : TransferredExistingOrderMaster;
                /* Special Logic for Membership */
                for (int i = 0; i <= orderMaster.Details.Count - 1; i++)
                {
                    // The first pass dates the sublines on the target side, where the new line
                    // lives.
                    OrderDetail orderLines = (OrderDetail)orderMaster.Details[i];
                    // Matches only sublines hanging off the new line, not the new line itself, and
                    // only objects still in the Added state, so existing sublines keep their
                    // dates.
                    if (orderLines.OrderLineNumber != TransferredNewOrderDetail.OrderLineNumber
                        && orderLines.RelatedLineNumber == TransferredNewOrderDetail.OrderLineNumber
                        && orderLines.ObjectState == BusinessObjectState.Added)
                    {
                        //Prorate should only calculate the prices of the products that are newly added.
                        // We should not be re-calculating the existing subproducts.
                        orderLines.CycleBeginDate = TransferredNewOrderDetail.CycleBeginDate;
                        // The grace date is derived from the new end date by adding GraceUnits
                        // months. AddMonths clamps to the month length, so an end on the 31st
                        // followed by a 30-day month lands on the 30th.
                        orderLines.CycleEndDate = TransferProcessInfo.TargetEndDate;
                        orderLines.GraceDate = orderLines.CycleEndDate.AddMonths(orderLines.RateCodeItem.GraceUnits);
                        // The description reads "ParentProduct - ShortName <begin> To <end>".
                        // Dates are formatted as dd-MMM-yyyy with invariant culture, so month
                        // abbreviations do not depend on the server culture.
                        orderLines.Description = orderLines.ParentProduct + " - " + orderLines.Product.ShortName + " " + orderLines.CycleBeginDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo) + " To " + orderLines.CycleEndDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo);
                    }
                }

                // The second pass trims the source side, covering the lines gathered into
                // TransferRequestedDetails by PrepareOrderForTransfer.
                for (int i = 0; i <= TransferRequestedDetails.Count - 1; i++)
                {
                    // Despite the name, this variable is a single source line, not a collection.
                    Milerel.API.Generated.OrderInfo.OrderDetail orderLines = TransferRequestedDetails[i];
                    // This matches the requested line itself and every line whose related number
                    // points at it, limited to MBR and SUB.
                    if ((orderLines.RelatedLineNumber == TransferRequestedDetail.OrderLineNumber || orderLines.OrderLineNumber == TransferRequestedDetail.OrderLineNumber)
                        && (orderLines.Subsystem == "MBR" || orderLines.Subsystem == "SUB"))
                    {
                        // Sublines take the requested line's end date; for the requested line
                        // itself this assigns the value to itself. The grace date becomes the
                        // source end date from SetSourceEndDate, and the renewal flag is cleared.
                        orderLines.CycleEndDate = TransferRequestedDetail.CycleEndDate;
                        orderLines.GraceDate = TransferProcessInfo.SourceEndDate;
                        orderLines.RenewalCreatedFlag = false;
                        orderLines.Description = orderLines.ParentProduct + " - " + orderLines.Product.ShortName + " " + orderLines.CycleBeginDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo) + " To " + orderLines.CycleEndDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo);
                    }
                    else if (orderLines.ObjectState == BusinessObjectState.Added && (orderLines.Subsystem == "MBR" || orderLines.Subsystem == "SUB"))
                    {
                        // Other added MBR/SUB source lines keep their dates and only have the
                        // description rebuilt in the same format.
                        orderLines.Description = orderLines.ParentProduct + " - " + orderLines.Product.ShortName + " " + orderLines.CycleBeginDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo) + " To " + orderLines.CycleEndDate.ToString("dd-MMM-yyyy", DateTimeFormatInfo.InvariantInfo);
                    }
                }
            }
        }

        /// <summary>
        /// Returns true when validation failed, so callers stop on true. The parameter shadows the
        /// field of the same name.
        /// </summary>
        private bool ValidateInputDetails(OrderDetail TransferRequestedDetail)
        {
            bool validationFlagFailed = false;
            // Each of these five calls pairs a failure condition with its issue code on the
            // requested line: new ship-to without customer, new product without id, empty rate
            // code, empty rate structure, and an unset transfer date.
            TransferRequestedDetail.ValidationIssues.Assert(TransferInput.TransferToNewShipToFlag && string.IsNullOrEmpty(TransferInput.NewShipCustomerId), new IssueBase("ORD_XFR_TRANSFER_TO_NEW_SHIPTO_NULL_ISSUE", TransferRequestedDetail));
            TransferRequestedDetail.ValidationIssues.Assert(TransferInput.TransferToNewProductFlag && TransferInput.NewProductId == 0, new IssueBase("ORD_XFR_TRANSFER_NEW_PRODUCT_NULL_ISSUE", TransferRequestedDetail));
            TransferRequestedDetail.ValidationIssues.Assert(string.IsNullOrEmpty(TransferInput.TargetLineRateCode), new IssueBase("ORD_XFR_RATE_CODE_CANNOT_NULL_ISSUE", TransferRequestedDetail));
            TransferRequestedDetail.ValidationIssues.Assert(string.IsNullOrEmpty(TransferInput.TargetLineRateStructure), new IssueBase("ORD_XFR_RATE_STRUCTURE_CANNOT_NULL_ISSUE", TransferRequestedDetail));
            TransferRequestedDetail.ValidationIssues.Assert(TransferInput.TransferDate == System.DateTime.MinValue, new IssueBase("ORD_XFR_TRANSFER_DATE_CANNOT_NULL_ISSUE", TransferRequestedDetail));

            // This repeats the five Assert conditions, so the return value is true exactly when at
            // least one of them held.
            if ((TransferInput.TransferToNewShipToFlag && string.IsNullOrEmpty(TransferInput.NewShipCustomerId))
                || (TransferInput.TransferToNewProductFlag && TransferInput.NewProductId == 0)
                || string.IsNullOrEmpty(TransferInput.TargetLineRateStructure) || string.IsNullOrEmpty(TransferInput.TargetLineRateCode)
                || TransferInput.TransferDate == System.DateTime.MinValue)
            {
                validationFlagFailed = true;
            }

            return validationFlagFailed;
        }

        private bool ValidateEFTReceipt(OrderDetail OriginalOrderDetail)
        {
            bool receiptFlag = false ;
            // The wait period in days comes from the cached organization-unit settings for the
            // current context's org and org unit.
            Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganizationUnit orgUnit = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganizationUnit.GetCachedData(Context, Context.OrgId, Context.OrgUnitId);
            int EFT681ResultWaitDays = orgUnit.EFT681ResultWaitDays;
            DateTime receiptDate = DateTime.MinValue;
            DateTime endDate = DateTime.MinValue;

            StringBuilder sbBuilder = new StringBuilder();
            sbBuilder.Append(" SELECT FR.ADDDATE  ");
            sbBuilder.Append(" FROM FAR_TXN FT WITH (NOLOCK) ");
            sbBuilder.Append(" INNER JOIN FAR_RECEIPT FR WITH (NOLOCK) ON FR.RECEIPT_NO = FT.RECEIPT_NO ");
            sbBuilder.Append(" WHERE FT.TXN_TYPE_CODE IN ('1','2','3') AND ");
            // The order number is passed through Functions.QuoteString, while the line number is
            // inserted as an integer.
            sbBuilder.AppendFormat(" FT.ORDER_NO= {0} AND FT.ORDER_line_NO = {1} ", Functions.QuoteString(OriginalOrderDetail.OrderNumber), OriginalOrderDetail.OrderLineNumber);
            sbBuilder.Append(" AND FR.APPLICATION='EFT680' ");
            // This keeps only receipts still inside the wait window, comparing calendar dates.
            // With a wait of 5 days and a receipt added on day D, rows come back from D through
            // D+4 and none from D+5.
            sbBuilder.AppendFormat(" AND CAST(GETDATE() AS DATE) < DATEADD(D,{0}, CAST(FR.ADDDATE AS DATE)) ", EFT681ResultWaitDays);

            SimpleRequest request = new SimpleRequest("EFT_RECEIPT", sbBuilder.ToString(), null);
            DataSet ds = OrderCommon.ReturnDataTableQuery(Context, request);

            // The query has no ORDER BY, so when several receipts qualify the date used comes from
            // whichever row is returned first.
            if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
            {
                // True here means a receipt is still within its wait window, which
                // PrepareOrderForTransfer treats as blocking the transfer.
                receiptFlag = true;
                receiptDate = Convert.ToDateTime(ds.Tables[0].Rows[0][0]);
                // The end of the window is the receipt date plus the wait days, matching the SQL
                // cut-off; both dates feed the issue text.
                endDate = receiptDate.AddDays(EFT681ResultWaitDays);
            }

            // When no row is found, both dates stay at DateTime.MinValue and are still formatted
            // into the issue arguments.
            OriginalOrderDetail.ValidationIssues.Assert(receiptFlag, new IssueBase("EFT_RECEIPT_ISSUE", OriginalOrderDetail, null, new string[] { "transfer", "transferred", receiptDate.Date.ToShortDateString(), endDate.Date.ToShortDateString() }));
            return receiptFlag;
        }

        /// <summary>
        /// Sets up Order-Masters for the Transfer process. Steps are :
        ///   a. Load the Source order
        ///   b. (if Transferring to new Order is required) create a new Order, 
        ///   c. (if transferring products from one line to another) : Add a new OrderDetail
        /// </summary>
        /// <returns></returns>
        protected bool PrepareOrderForTransfer()
        {
            // The collection is created before the try block; it later holds both the reloaded
            // source order and any new order, so both are saved together.
            TransferredMasterCollectionToSave = (OrderMasters)Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderMasters");

            try
            {
                // A false result from PopulateOriginalOrderInfo ends preparation before anything
                // is loaded.
                if (!PopulateOriginalOrderInfo())
                    return false;

                TransferredMasterCollectionToSave.Fill(TransferInput.OrderNumber);
                // This assumes Fill returned the order at index 0; an empty result throws, and the
                // catch below turns that into false.
                TransferredExistingOrderMaster = (OrderMaster)TransferredMasterCollectionToSave[0];
                // If no line matches, this is null, and the first dereference in
                // ValidateInputDetails throws into the same catch.
                TransferRequestedDetail = (OrderDetail)TransferredExistingOrderMaster.Details.Expand().Find(x => x.OrderLineNumber == TransferInput.OrderLineNumber);

                // Both validators return true on failure or block, so true here aborts the
                // transfer.
                if (ValidateInputDetails(TransferRequestedDetail))
                    return false;

                if (ValidateEFTReceipt(TransferRequestedDetail))
                    return false;

                TransferProcessInfo.SourceProductName = TransferRequestedDetail.Description;

                if (TransferRequestedDetail.OrderLineNumber == TransferRequestedDetail.RelatedLineNumber)
                {
                    TransferRequestedDetails = TransferredExistingOrderMaster.Details.Expand().FindAll(x => x.RelatedLineNumber == TransferInput.OrderLineNumber).ToList();
                }
                else
                {
                    TransferRequestedDetails = TransferredExistingOrderMaster.Details.Expand().FindAll(x => ((x.RelatedLineNumber == TransferRequestedDetail.RelatedLineNumber) && (x.RelatedLineNumber != x.OrderLineNumber)) || x.RelatedLineNumber == TransferInput.OrderLineNumber).ToList();
                }

                if (TransferInput.IsTransferToNewOrderRequested)
                {
                    // The new master is added to the same collection as the source so that
                    // TargetOrderMasters covers both orders.
                    TransferredNewOrderMaster = (OrderMaster)this.TransferredMasterCollectionToSave.Add();
                    CopyFromSource(this.TransferredExistingOrderMaster, this.TransferredNewOrderMaster, OrderObjectTypeEnum.OrderMaster);
                    // With a new ship customer, the bill customer is either that same customer or
                    // kept from the source order, depending on the input flag. Without one, the
                    // copied customers stay as they are.
                    if (!string.IsNullOrEmpty(TransferInput.NewShipCustomerId))
                    {
                        if (TransferInput.UseShipCustomerAsBillCustomerForNewOrder)
                        {
                            TransferredNewOrderMaster.SetBillCustomer(TransferInput.NewShipCustomerId, TransferInput.NewSubShipCustomerId);
                        }
                        else
                        {
                            TransferredNewOrderMaster.SetBillCustomer(TransferredExistingOrderMaster.BillMasterCustomerId, TransferredExistingOrderMaster.BillSubCustomerId);
                        }
                        TransferredNewOrderMaster.SetShipCustomer(TransferInput.NewShipCustomerId, TransferInput.NewSubShipCustomerId);
                        
                    }
                    // The order method code is cleared after the copy rather than inherited from
                    // the source order.
                    TransferredNewOrderMaster.OrderMethodCode = string.Empty;
                }

                // The branch below creates the new line through CreateNewOrderLine when a new
                // product is given. It does the same for an MBR line whose new ship customer's
                // postal code differs from the current ship postal code; an empty code from
                // GetPostalCodeForNewCustomer also counts as different.
                Milerel.API.Generated.OrderInfo.OrderMaster orderMaster = TransferInput.IsTransferToNewOrderRequested ? TransferredNewOrderMaster : TransferredExistingOrderMaster;

                // Recalculate the price for products across postal code
                if (TransferInput.NewProductId > 0 || ((TransferRequestedDetail.Subsystem.Equals("MBR", StringComparison.InvariantCultureIgnoreCase)) &&
                    !string.IsNullOrEmpty(TransferInput.NewShipCustomerId) && GetPostalCodeForNewCustomer() != TransferRequestedDetail.ShipAddress.PostalCode))
                {
                    // Increment line numbers and copy detail
                    NewOrderLineNumber = CreateNewOrderLine((Milerel.API.Base.OrderInfo.OrderMaster)orderMaster, (OrderDetails)TransferredExistingOrderMaster.Details.Expand());

                    // A zero line number means no line was created, which is caught after the
                    // branches.
                    if (NewOrderLineNumber > 0)
                    {
                        // Walks backwards because Remove shrinks the list; a forward loop would
                        // skip the element that slides into the removed slot.
                        for (int i = orderMaster.Details.Expand().Count - 1; i >= 0; i--)
                        {
                            Milerel.API.Generated.OrderInfo.OrderDetail oDetail = orderMaster.Details[i];
                            // Only newly created sublines are considered; parent lines, where the
                            // two numbers match, are left alone.
                            if ((oDetail != null) && oDetail.IsNewObjectFlag && oDetail.OrderLineNumber != oDetail.RelatedLineNumber)
                            {
                                // IP-type MBR sublines of the new line are matched against the
                                // caller's subproduct list by product id, and only when that list
                                // was supplied.
                                if (oDetail.LineTypeCode.Equals("IP", StringComparison.InvariantCultureIgnoreCase) && oDetail.Subsystem.Equals("MBR", StringComparison.InvariantCultureIgnoreCase) && oDetail.RelatedLineNumber == NewOrderLineNumber && TransferInput.SubProductListForTransfer != null)
                                {
                                    OrderTransferSubProduct subProduct = TransferInput.SubProductListForTransfer.FirstOrDefault(a => a.SubProductID == oDetail.ProductId);
                                    if (subProduct != null)
                                    {
                                        // If the product is unchanged, selected subproducts record
                                        // their new line number and unselected ones are removed
                                        // from the target. If the product changes, the source
                                        // subline named by TransferredFromOrderLineNumber is
                                        // linked to the new subline instead.
                                        if (TransferInput.NewProductId == 0)
                                        {
                                            if (subProduct.SelectedForTransfer)
                                            {
                                                subProduct.TransferredToNewOrderLineNumber = oDetail.OrderLineNumber;
                                            }
                                            else
                                            {
                                                orderMaster.Details.Remove(oDetail);
                                            }
                                        }
                                        else
                                        {
                                            // The source lookup uses the expanded detail list, so
                                            // nested lines are searched too.
                                            Milerel.API.Generated.OrderInfo.OrderDetail od = TransferredExistingOrderMaster.Details.Expand().Find(a => ((OrderDetail)a).OrderLineNumber == subProduct.TransferredFromOrderLineNumber);
                                            if (od != null)
                                            {
                                                od.TransferToOrder = orderMaster.OrderNumber;
                                                od.TransferToOrderLineNumber = oDetail.OrderLineNumber;
                                            }
                                        }
                                    }
                                }
                                else if (oDetail.LineTypeCode.Equals("IC", StringComparison.InvariantCultureIgnoreCase) && TransferInput.NewProductId == 0 && oDetail.IsNewObjectFlag)
                                {
                                    // New IC lines are dropped when the product is unchanged; with
                                    // a new product they are kept.
                                    orderMaster.Details.Remove(oDetail);
                                }
                            }
                        }
                    }
                }
                else
                {
                    // Increment line numbers and copy detail
                    this.NewOrderLineNumber = this.CreateNewDetailFromExisitngLine((TransferInput.IsTransferToNewOrderRequested) ? TransferredNewOrderMaster : TransferredExistingOrderMaster, (OrderDetails)this.TransferredExistingOrderMaster.Details.Expand());
                }
                // Either creation method returning zero ends preparation without recording an
                // issue here.
                if (this.NewOrderLineNumber == 0)
                    return false;

                // This searches Details without Expand, unlike the lookups on the source master.
                TransferredNewOrderDetail = (OrderDetail)orderMaster.Details.Find(x => x.OrderLineNumber == NewOrderLineNumber);

                // If it's a meeting line set StopMeetingQuantityCheck = true 
                if (TransferredNewOrderDetail.Subsystem.Equals("MTG", StringComparison.InvariantCultureIgnoreCase) && TransferInput.NewProductId == 0)
                {
                    // Meeting lines keep the same product here, so the quantity check is switched
                    // off for the copied line.
                    TransferredNewOrderDetail.StopMeetingQuantityCheck = true;
                }
                // The target collection is the container of the chosen master, which is the
                // collection created at the start of this method.
                TransferProcessInfo.TargetOrderMasters = (TransferInput.IsTransferToNewOrderRequested ? TransferredNewOrderMaster : TransferredExistingOrderMaster).Container as OrderMasters;
                TransferProcessInfo.TargetOrderNumber = (TransferInput.IsTransferToNewOrderRequested ? TransferredNewOrderMaster : TransferredExistingOrderMaster).OrderNumber;
                TransferProcessInfo.TargetOrderLine = TransferredNewOrderDetail.OrderLineNumber;
                // When the product is unchanged, subproducts are copied from the source and
                // references set, and the new line is flagged to skip proration.
                if (TransferInput.NewProductId == 0)
                {
                    CopySubProducts((Milerel.API.Base.OrderInfo.OrderMaster)orderMaster, TransferredNewOrderDetail);
                    SetOrderReferenceForSubLines();
                    TransferredNewOrderDetail.IsProrationRequired = false;
                }

                // This runs for both the same-product and new-product paths.
                AddTransferedSubproductList(TransferredNewOrderDetail);

                //Get a pointer to the New OrderDetail, Set attributes for TransferredFromOrder and TransferredFromOrderLine
                TransferredNewOrderDetails = orderMaster.Details.FindAll(x => x.RelatedLineNumber == NewOrderLineNumber || x.OrderLineNumber == NewOrderLineNumber).ToList();
                // The source line is pointed at the target order and new line number, linking the
                // two sides of the transfer.
                TransferRequestedDetail.TransferToOrder = orderMaster.OrderNumber;
                TransferRequestedDetail.TransferToOrderLineNumber = NewOrderLineNumber;
            }
            catch (Exception)
            {
                // Any exception in preparation is swallowed and reported only as false.
                return false;
            }
            return true;
        }

        /// <summary>
        /// Returns the postal code of the new ship customer's address row with PRIORITY_SEQ 0, or
        /// an empty string when no row is found.
        /// </summary>
        private string GetPostalCodeForNewCustomer()
        {
            string postalCode = string.Empty;

          StringBuilder sbBuilder = new StringBuilder();
            sbBuilder.Append(" SELECT POSTAL_CODE  ");
            sbBuilder.Append(" FROM CUS_ADDRESS_DETAIL CAD WITH (NOLOCK) ");
            sbBuilder.Append("INNER JOIN CUS_ADDRESS CA WITH (NOLOCK) ON CA.MASTER_CUSTOMER_ID=CAD.MASTER_CUSTOMER_ID AND CA.SUB_CUSTOMER_ID=CAD.SUB_CUSTOMER_ID ");
            sbBuilder.Append(" WHERE CAD.PRIORITY_SEQ=0 AND ");
            // The master id is passed through Functions.QuoteString, while the sub id is inserted
            // as it stands.
            sbBuilder.AppendFormat(" CA.MASTER_CUSTOMER_ID= {0} AND CA.SUB_CUSTOMER_ID = {1} ", Functions.QuoteString(TransferInput.NewShipCustomerId), TransferInput.NewSubShipCustomerId);

            SimpleRequest request = new SimpleRequest("POSTAL_CODE", sbBuilder.ToString(), null);
            DataSet ds = OrderCommon.ReturnDataTableQuery(Context, request);

            if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
            {
                // A database null is turned into an empty string, so callers compare against empty
                // rather than null.
                postalCode = Common.GetNullAsEmptyString(ds.Tables[0].Rows[0][0]);
            }

            return postalCode;
        }

        protected bool PropogateTransferDateChangeToSubLines()
        {
            return true;
        }

        /// <summary>
        ///  This function sets the end date field appropriately for the source line. This is a 
        ///  critical field which impacts the calculation of prorations.
        /// </summary>
        protected bool SetSourceEndDate()
        {
            // This local is only used in the SUB branch for started lines.
            SubscriptionIssues iSubscriptionIssues = null;

            //Populate Source Line End Date
            if (TransferRequestedDetail.CycleBeginDate > this.TransferProcessInfo.TransferDate)
            {
                //Special Handling for Subscription Orders
                if (TransferRequestedDetail.Subsystem == "SUB")
                {
                    // If the line starts after the transfer date, the source ends where it begins,
                    // so it keeps no service. A SUB line also ends on its start issue.
                    this.TransferProcessInfo.SourceLineEndIssue = TransferRequestedDetail.StartIssue;
                    this.TransferProcessInfo.SourceEndDate = TransferRequestedDetail.CycleBeginDate;
                }
                else
                {
                    this.TransferProcessInfo.SourceEndDate = TransferRequestedDetail.CycleBeginDate;
                }
            }
            else
            {
                //In this case equivalent issue date should not be produced in prorations.
                //Subscriptions cannot deal with half issues or even quarters in a distribution system. Hence
                //they cannot fully credit you.Let us say,
                //Subscription has weekly issues, and the person is proposing a partial week. We have 2, 3, 4, 5.the price proration
                //is as fine as you wish (and exists in the order file)

                //From the deliveries / distribution perspective, if you stop at Issue #4 , the customer is entitled to 4 issues by Monday 5pm.  if there is any inventory 
                //invlolved, the partial calendar day is being billed as full day. 

                //in a magazine where the price is 12.40 for 10 , and 14.40 for 12 -  the cost of issue 5 is 2.0/-  if he subscribes for 4 , and then stops at 3 because he sees something else
                // that is on for 2/-  the revenue assurance team will literally say that the customer has recieved 2 days worth of paper for free. 

                // hence, in the oridinary course of business we move to the completed issue (we close the books to that effect.)   Prorations will then account for what is fair (Company stores are going to be closed - so they will have to decrement physically. )

                if (TransferRequestedDetail.Subsystem == "SUB")
                {
                    // For a SUB line already started, the source end is aligned to whole issues,
                    // using the product's expanded issue list.
                    iSubscriptionIssues = TransferRequestedDetail.Product.SubscriptionProduct.Issues.Expand();

                    // The issue is matched on the target begin date. When no issue matches,
                    // neither the end issue nor the end date is set here, and the method still
                    // returns true.
                    SubscriptionIssue iSubscriptionIssue = iSubscriptionIssues.Find(x => x.IssueDate == TransferProcessInfo.TargetBeginDate);
                    if (iSubscriptionIssue != null)
                    {
                        //Special Casing to handle where a matching issue is not found.
                        Milerel.API.Generated.SubscriptionInfo.SubscriptionIssue iPrecedingIssue = iSubscriptionIssues.Find(x => x.ProductId == iSubscriptionIssue.ProductId
                                                                                                                     && x.IssueSeq == (iSubscriptionIssue.IssueSeq - 1));
                        // The source stops at the issue before the matched one if that issue
                        // exists. For example, matched sequence 7 with sequence 6 present gives 6,
                        // while matched sequence 1 with no sequence 0 gives 1.
                        this.TransferProcessInfo.SourceLineEndIssue = (iPrecedingIssue != null) ? (iSubscriptionIssue.IssueSeq - 1) : iSubscriptionIssue.IssueSeq;

                        //Calculate End Date after computing Source Line End Issue.
                        this.TransferProcessInfo.SourceEndDate = GetSubscriptionEndDate(TransferRequestedDetail.BusinessContext, TransferRequestedDetail.ProductId, TransferRequestedDetail.CycleBeginDate, TransferRequestedDetail.StartIssue, this.TransferProcessInfo.TransferDate);
                        // MinValue signals that no end date could be found; this records an issue,
                        // marks the process as failed and stops.
                        if (this.TransferProcessInfo.SourceEndDate == System.DateTime.MinValue)
                        {
                            TransferProcessResult.Success = false;
                            TransferRequestedDetail.ValidationIssues.Assert(true, new IssueBase("ORD_XFR_UNABLE_TO_DETERMINE_END_DATE_ISSUE", this.TransferRequestedDetail));
                            return false;
                        }
                    }
                }
                else
                {
                    // A non-SUB line ends on the transfer date itself when that date is the last
                    // day of its month or equals the cycle begin date. Otherwise it ends the day
                    // before, so a transfer on the 15th ends the source on the 14th.
                    if (TransferProcessInfo.TransferDate.Day == System.DateTime.DaysInMonth(this.TransferProcessInfo.TransferDate.Year, this.TransferProcessInfo.TransferDate.Month) ||
                        TransferProcessInfo.TransferDate == TransferRequestedDetail.CycleBeginDate)
                    {
                        this.TransferProcessInfo.SourceEndDate = this.TransferProcessInfo.TransferDate;
                    }
                    else
                    {
                        this.TransferProcessInfo.SourceEndDate = this.TransferProcessInfo.TransferDate.AddDays(-1);
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// The function sets the appropriate Rate Structure/ Rate code over a new order line.
        /// This is a utility procedure used to repopulate the rate code and rate structure over 
        /// the newly transferred order line. 
        /// </summary>
        protected void SetTargetRateInfo()
        {
            // The rate structure is reapplied when the target differs from the default or from the
            // new line's current structure. All comparisons ignore case.
            if (TransferInput != null && !TransferInput.DefaultTargetLineRateStructure.Equals(TransferInput.TargetLineRateStructure, StringComparison.InvariantCultureIgnoreCase) || !TransferredNewOrderDetail.RateStructure.Equals(TransferInput.TargetLineRateStructure, StringComparison.InvariantCultureIgnoreCase))
            {
                //Assign the specified Target Rate Structure
                TransferredNewOrderDetail.SetRateStructure(TransferInput.TargetLineRateStructure);

                // After the structure is set, the rate code is reassigned only when it still
                // differs from the target code.
                if (!TransferredNewOrderDetail.RateCode.Equals(TransferInput.TargetLineRateCode, StringComparison.InvariantCultureIgnoreCase))
                {
                    TransferredNewOrderDetail.SetRateCode(TransferInput.TargetLineRateCode);
                }
            }
            else if ((TransferInput != null && !TransferInput.DefaultTargetLineRateCode.Equals(TransferInput.TargetLineRateCode, StringComparison.InvariantCultureIgnoreCase)) || !TransferredNewOrderDetail.RateCode.Equals(TransferInput.TargetLineRateCode, StringComparison.InvariantCultureIgnoreCase))
            {
                // When the structure matches both, only the rate code is set, and only when it
                // differs from the default or from the line's current code.
                TransferredNewOrderDetail.SetRateCode(TransferInput.TargetLineRateCode);
            }
        }
        #endregion Functions
    }
}
