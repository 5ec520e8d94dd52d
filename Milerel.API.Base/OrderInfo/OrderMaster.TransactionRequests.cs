/*
 * Builds the database commands and request objects an order save needs for its accounting side
 * effects. These include stored-procedure call text for memo transactions and real-to-deferred
 * reversals, FAR_TXN deletes, and update or delete requests for meeting capacity, auto-pay codes,
 * card and EFT rows, exchange rates and receipt bill-to customers. IgnoreBatchInTXN decides
 * whether a transaction carries the current open batch or a separate transaction date, which it
 * returns through a ref parameter; it uses getOrderLineSalesDate, and CommandForMemoTransaction
 * acts on its answer. All of these read shared order state, mainly this.Details,
 * this.Transactions, CurrentOpenBatchInfo and the server date. Several builders return null when
 * there is nothing to do, so callers must test for null before using the result.
 */
namespace Milerel.API.Base.OrderInfo {
    using System;
    using ValidationIssues = Milerel.API.Core.Validation.IssuesCollection;
    using System.Collections.Generic;
    using System.Data;
    using System.Xml.Serialization;
    using System.Linq;
    using Milerel.API.Core;
    using Milerel.API.Generated;
    using TIMSS.Common;
    using Functions = TIMSS.Common.Functions;
    using TIMSS.Enumerations;
    using Milerel.API.Core.Validation;
    using Milerel.API.Generated.AccountingInfo;
    using System.Data.SqlClient;
    using Milerel.DataAccess;
    using System.Text;
    using Milerel.API.Generated.ProductInfo;

    /// <summary>
    /// An object representing the ORDER_MASTER record.
    /// </summary>
    /// <remarks>
    /// <para>
    /// This object inherits from <see cref="Milerel.API.Generated.OrderInfo.OrderMaster"/> class, 
    /// that was generated from the table ORDER_MASTER.  
    /// You should place any customized code in this class.
    /// </para>
    /// </remarks>    
    public partial class OrderMaster : Milerel.API.Generated.OrderInfo.OrderMaster {


        #region Private Method

        /// <summary>
        /// To form the sequel command to pass to usp_AddMemoTransaction stored procedure.
        /// this method will be called To pass the Comments 
        /// for memo transaction locaaly.
        /// </summary>
        /// <param name="OrderLineNumber">Order line number</param>
        /// <param name="Comments">line Comments</param>
        /// <returns>string</returns>
        protected virtual string CommandForMemoTransaction(int OrderLineNumber, string Comments, string InvoiceNo, DateTime InvoiceDate)
        {
            // The arguments are joined with commas by hand, so every optional slot below must
            // still write either a value or the NULL literal to keep the later positions in place.
            StringBuilder oStrBld = new StringBuilder();
            string separator = ",";
            string NullValue = "NULL";
            // DateTime.MinValue is the "no date" marker; IgnoreBatchInTXN may replace it through
            // the ref argument, and a value still at MinValue is sent as NULL.
            DateTime oFutureTxnDate = DateTime.MinValue;

            // Arguments are positional: order number, line number, comments, batch id, batch or
            // transaction date, placeholder value, operator, 0, and then invoice number and date
            // only when an invoice is given.
            oStrBld.Append("usp_AddMemoTransaction ");
            oStrBld.Append(Functions.QuoteString(this.OrderNumber));
            oStrBld.Append(separator);
            // The line number is written unquoted, as a bare integer.
            oStrBld.Append(Convert.ToString(OrderLineNumber));
            oStrBld.Append(separator);
            oStrBld.Append(Functions.QuoteString(Comments));
            oStrBld.Append(separator);

            // Passing the line number as a string sends IgnoreBatchInTXN down its line branch
            // rather than its "NULL" header branch. A false result only occurs after that method
            // has found CurrentOpenBatchInfo non-null, so the batch reads below have an object to
            // use.
            if (IgnoreBatchInTXN(ref oFutureTxnDate, (Convert.ToString(OrderLineNumber))) == false)
            {
                oStrBld.Append(Functions.QuoteString(this.CurrentOpenBatchInfo.BatchId));
                oStrBld.Append(separator);
                oStrBld.Append(Functions.QuoteString
                    (Functions.InvariantDateFormat(this.CurrentOpenBatchInfo.BatchDate.Date)));
            }
            else
            {
                // When the batch is ignored, the batch id slot is NULL and the date slot takes the
                // future transaction date instead.
                oStrBld.Append(NullValue);
                oStrBld.Append(separator);

                // in case of new order to correct batch date based on Sales date
                // @futuretxndate will be set after IgnoreBatchInTXN
                if (oFutureTxnDate == DateTime.MinValue)
                {
                    // Example: a sales date of yesterday is reset to MinValue by IgnoreBatchInTXN,
                    // so NULL is sent here; a sales date of tomorrow is kept and sent quoted.
                    oStrBld.Append(NullValue);
                }
                else
                {
                    // Only the date part is sent, in the invariant format from
                    // Functions.InvariantDateFormat.
                    oStrBld.Append(Functions.QuoteString(Functions.InvariantDateFormat(oFutureTxnDate.Date)));
                }
            }

            oStrBld.Append(separator);
            // The value stored under the "PaymentApplication" key in Global.GlobalPlaceholder
            // fills this slot.
            oStrBld.Append(Functions.QuoteString(Global.GlobalPlaceholder.Fetch("PaymentApplication")));
            oStrBld.Append(separator);
            // AddModOperatorAlias must not be null, because ToUpper is called on it directly.
            oStrBld.Append(Functions.QuoteString(this.AddModOperatorAlias.ToUpper()));
            oStrBld.Append(separator);
            // The fixed 0 ends the call when there is no invoice; no separator follows it unless
            // invoice arguments are appended.
            oStrBld.Append("0");

            // InvoiceNo must not be null. An empty string leaves out both invoice arguments, so
            // the call ends with eight arguments instead of ten.
            if (InvoiceNo.Length > 0)
            {
                oStrBld.Append(separator);
                oStrBld.Append(Functions.QuoteString(InvoiceNo));
                oStrBld.Append(separator);

                // A MinValue invoice date is sent as NULL. Unlike the batch date above, a real
                // invoice date is formatted without first being cut down to .Date.
                if (InvoiceDate == DateTime.MinValue)
                {
                    oStrBld.Append(NullValue);
                }
                else
                {
                    oStrBld.Append(Functions.QuoteString(Functions.InvariantDateFormat(InvoiceDate)));
                }
            }

            return oStrBld.ToString();
        }

        /// <summary>
        /// To form the  DELETE  sequel command
        /// this method will be called To delele the Commented txn 
        /// from commission or discount screen
        /// </summary>        
        /// <remarks>this Method is overrided in client</remarks>
        /// <returns>
        ///  DELETE FROM FAR_TXN 
        ///  WHERE ORDER_NO = @ORDERNUMBER AND ORDER_LINE_NO = @orderlinenumber 
        /// AND TXN_TYPE_CODE='9' AND RECEIPT_NO IS NULL
        /// </returns>
        protected virtual StringBuilder CommandForDeletingDeferredTxn(string OrderLineNumber)
        {
            StringBuilder oStrBld = null;

            string sInvoiceEntryDate = string.Empty;
            string sSystemDateTime = string.Empty;
           
            sInvoiceEntryDate = Global.App.ServerDateTime.Date.ToShortDateString();
            sSystemDateTime = Global.App.ServerDateTime.ToString();

            oStrBld = new StringBuilder();

            // Targets only type '9' FAR_TXN rows for this order and line that have no receipt
            // number yet. Rows that are already tied to a receipt are kept.
            oStrBld.Append("DELETE FROM FAR_TXN ");
            oStrBld.Append(" WHERE ORDER_NO = " + Functions.QuoteString(this.OrderNumber));
            // The line number is quoted here, unlike the unquoted line number in the memo and
            // reversal commands.
            oStrBld.Append(" AND ORDER_LINE_NO = " + Functions.QuoteString(OrderLineNumber));
            oStrBld.Append(" AND TXN_TYPE_CODE = '9' AND RECEIPT_NO IS NULL");
                    

            // The builder itself is returned rather than a string, so the caller must call
            // ToString to get the command.
            return oStrBld;
        }
                

        /// <summary>
        /// if any data changes in the order to trigger AR transaction
        /// </summary>
        /// <param name="oDetail">order line</param>
        /// <returns>true or false</returns>
        protected virtual bool IsSalesTransactionRequired(OrderDetail oDetail)
        {
            // Starts false and is never reset, so a change found in any one field makes the result
            // true. The loop does not stop early and still checks the remaining fields.
            bool ret = false;
            // Every value property in the line's schema is visited, but only the names listed in
            // the switch can set the result.
            foreach (PropertyInfo iField in oDetail.Schema.ValueProperties)
            {
                ValuePropertyInfo iValueField = (ValuePropertyInfo)iField;

                switch (iValueField.Name)
                {
                    //#Origianl & Multi currency
                    case "BaseUnitPrice":
                    case "BaseExtendedAmount":
                    case "BaseShipAmount":
                    case "BaseCancellationAmount":
                    case "BaseTaxAmount":
                    case "BaseUnitDiscount":
                    case "BaseTotalAmount":
                    case "BaseShipTaxAmount":
                    case "BaseSalesTaxAmount":
                    case "BaseCouponAmount":
                    case "BaseVatTaxAmount":
                    case "BaseSpaceCreditAmount":
                    case "BaseTradeForServiceAmount":
                    case "ActualUnitPrice":
                    case "ActualExtendedAmount":
                    case "ActualShipAmount":
                    case "ActualCancellationAmount":
                    case "ActualTaxAmount":
                    case "ActualUnitDiscount":
                    case "ActualTotalAmount":
                    case "ActualShipTaxAmount":
                    case "ActualSalesTaxAmount":
                    case "ActualCouponAmount":
                    case "ActualVatTaxAmount":
                    case "ActualSpaceCreditAmount":
                    case "ActualTradeForServiceAmount":
                        // Amount rule: both original and current DBNull counts as no change.
                        // Exactly one of them DBNull counts as a change, for example NULL to 0.
                        // When both hold values they are compared as decimals, so 10.00 and 10.0
                        // are equal.
                        if ((System.Convert.IsDBNull(iValueField.GetOriginalColumnValue(oDetail.SourceRow)) == false)
                            || (System.Convert.IsDBNull(iValueField.GetColumnValue(oDetail.SourceRow)) == false))
                        {
                            if ((System.Convert.IsDBNull(iValueField.GetOriginalColumnValue(oDetail.SourceRow)) == false)
                                && (System.Convert.IsDBNull(iValueField.GetColumnValue(oDetail.SourceRow)) == false))
                            {
                                if (Convert.ToDecimal(iValueField.GetOriginalColumnValue(oDetail.SourceRow))
                                    != System.Convert.ToDecimal(iValueField.GetColumnValue(oDetail.SourceRow)))
                                {
                                    ret = true;
                                }
                            }
                            else
                            {
                                ret = true;
                            }
                        }
                        break;

                    // Status codes are compared as strings. Convert.ToString turns DBNull into an
                    // empty string, so a move between NULL and "" does not count as a change.
                    case "LineStatusCode":
                    case "FulfillStatusCode":
                        if (Convert.ToString(iValueField.GetOriginalColumnValue(oDetail.SourceRow))
                        != System.Convert.ToString(iValueField.GetColumnValue(oDetail.SourceRow)))
                        {
                            ret = true;
                        }
                        break;

                    // Because && binds tighter than ||, quantity counts for INV lines of type IC,
                    // or for non-INV lines with a positive BaseUnitDiscount. Example: an INV/IC
                    // line going from 2 to 3 returns true; a non-INV line with no discount
                    // changing quantity is ignored.
                    case "OrderQuantity":
                        // QI value in Inventory
                        if (Utilities.StringsEqual(oDetail.Subsystem, "INV")
                            && Utilities.StringsEqual(oDetail.LineTypeCode, "IC")
                            || (Utilities.StringsEqual(oDetail.Subsystem, "INV") == false
                                && oDetail.BaseUnitDiscount > 0))
                        {
                            // Quantities are compared as integers, so both the original and the
                            // current values must convert with Convert.ToInt32.
                            if (Convert.ToInt32(iValueField.GetOriginalColumnValue(oDetail.SourceRow))
                            != Convert.ToInt32(iValueField.GetColumnValue(oDetail.SourceRow)))
                            {
                                ret = true;
                            }
                        }
                        break;
                }
            }

            return ret;
        }

        /// <summary> move Amount From Real To Deferred
        /// To skip the UpdateARsalesTransaction method 
        /// which is used to calculate the amount to  to AR_TXN  table based on the data values
        /// and to fill  ARSalesTransaction.AppliedAmount
        /// </summary>
        /// <param name="oOrderDetail"></param>
        /// <returns></returns>
        protected virtual SimpleRequest CommandToMoveAmountFromRealToDeferred(OrderDetail oOrderDetail)
        {
            SimpleRequest RqRevEvent = null;

            StringBuilder sqStrBldrCommand = new StringBuilder();

            OpenBatchInformation oBatchInfo = null;

            // Positional arguments: quoted order number, unquoted line number, quoted user id,
            // quoted organization id, batch id or NULL, and a quoted date.
            sqStrBldrCommand.Append("usp_CreateReversalForRecognition ");
            sqStrBldrCommand.AppendFormat("{0},", Functions.QuoteString(this.OrderNumber));
            sqStrBldrCommand.AppendFormat("{0},", oOrderDetail.OrderLineNumber);
            sqStrBldrCommand.AppendFormat("{0},", Functions.QuoteString(Convert.ToString(this.BusinessContext.UserId)));
            sqStrBldrCommand.AppendFormat("{0},", Functions.QuoteString(Convert.ToString(oOrderDetail.OrganizationId)));

            //BatchId
            if ((this.CurrentOpenBatchInfo != null)
                && (this.CurrentOpenBatchInfo.BatchTypeCode.ToUpper() == "ADJUSTMENT"))
            {
                oBatchInfo = this.CurrentOpenBatchInfo;
            }

            if (oBatchInfo != null)
            {
                sqStrBldrCommand.AppendFormat("{0},", Functions.QuoteString(Convert.ToString(oBatchInfo.BatchId)));
            }
            else
            {
                sqStrBldrCommand.Append("NULL,");
            }

            // Batchdate
            if (oBatchInfo != null)
            {
                // The date is wrapped in literal single quotes here instead of going through
                // QuoteString. The batch date is formatted as stored, while the fallback uses only
                // the server date's date part.
                sqStrBldrCommand.AppendFormat("'{0}'"
                    , Functions.InvariantDateFormat(oBatchInfo.BatchDate));
            }
            else
            {
                sqStrBldrCommand.AppendFormat("'{0}'"
                    , Functions.InvariantDateFormat(Global.App.ServerDateTime.Date));
            }

            // Wraps the command text in a SimpleRequest named "MoveFromRealToDeferred"; the null
            // third argument is passed as it stands.
            RqRevEvent = new SimpleRequest("MoveFromRealToDeferred", sqStrBldrCommand.ToString(), null);


            return RqRevEvent;
        }

        /// <summary>
        /// Update the capacity basing on ordered Quantity during = QUEUED correction
        /// </summary>
        /// <returns>RqsUpdateMeetingCapacity</returns>
        protected virtual RequestSet UpdateCommandForMeetingCapaciaty()
        {

            // Stays null when no line qualifies, so callers get null rather than an empty set.
            RequestSet rqsUpdateMeetingCapacity = null;


            foreach (OrderDetail odOrderDetail in this.Details)
            {
                // Only meeting (MTG) lines flagged as having an overridden capacity are processed.
                if (odOrderDetail.IsMeetingCapacityOverriden == true
                    && Utilities.StringsEqual(odOrderDetail.Subsystem, "MTG") == true)
                {
                    if (rqsUpdateMeetingCapacity == null)
                    {
                        rqsUpdateMeetingCapacity = new RequestSet();
                    }

                    // Each qualifying line adds the RequestSet built by GetCommandForMeetingUpdate
                    // to the outer set.
                    rqsUpdateMeetingCapacity.Add(this.GetCommandForMeetingUpdate(odOrderDetail));

                    //set IsMeetingCapacityOverriden as false to update IF there are>1 records
                    odOrderDetail.IsMeetingCapacityOverriden = false;
                }
            }

            return rqsUpdateMeetingCapacity;
        }

        /// <summary>
        /// To Update MeetingProduct Capacity for Queue  Order Correction
        /// </summary>
        /// <param name="oDetail"></param>
        /// <returns>RequestSet containing capacity update if required, otherwise null</returns>
        protected virtual RequestSet GetCommandForMeetingUpdate(OrderDetail oDetail)
        {
            RequestSet rqstForCapacityUpdate = null;
            UpdateRequest urqUpdateCapacity = null;
            API.Generated.MeetingInfo.MeetingProducts meetings = null;
            API.Generated.MeetingInfo.MeetingProduct meeting = null;
            int iTicket = 0;
            // Loads the MeetingProducts collection filtered by the line's product id and uses its
            // first entry, so at least one meeting product must exist for that id.
            meetings = (API.Generated.MeetingInfo.MeetingProducts)GetCollection(NamespaceEnum.MeetingInfo, "MeetingProducts");
            meetings.Fill (oDetail.ProductId);
            meeting = meetings[0] ;

            // Example: capacity 100, registrations 98, ordered 5. Then 103 > 100, iTicket = 3, and
            // CAPACITY becomes 103, just enough for the order. If the total does not exceed
            // capacity, null is returned and nothing is updated.
            if (oDetail.OrderQuantity + meeting.Registrations > meeting.Capacity)
            {
                iTicket = Convert.ToInt32(oDetail.OrderQuantity) + meeting.Registrations - meeting.Capacity ;
                urqUpdateCapacity = new UpdateRequest();
                rqstForCapacityUpdate = new RequestSet();

                UpdateRequest requestForCapacityUpdate = urqUpdateCapacity;
                requestForCapacityUpdate.TableName = "MTG_PRODUCT";
                requestForCapacityUpdate.AddColumn("CAPACITY", Convert.ToString(meeting.Capacity + iTicket));
                // The product id is placed between single quotes as it stands in the condition
                // text.
                requestForCapacityUpdate.AddCondition("PRODUCT_ID='" + oDetail.ProductId + "'");

                rqstForCapacityUpdate.Add(requestForCapacityUpdate);
            }

            return rqstForCapacityUpdate;
        }


        /// <summary>
        /// Add command to update auto pay payment method code to none if the if auto pay code is given
        /// </summary>
        /// <param name="oRequestSet"></param>
        protected virtual void AddAutoPayMethodCodeUpdateRequest(RequestSet oRequestSet)
        {
            UpdateRequest urPaymentMethodCodeUpdate = null;
            // Each line whose auto-pay code is CC or DD gets an ORDER_DETAIL update resetting the
            // code to NONE; lines with any other code are skipped. The caller must pass a non-null
            // request set, which receives the updates in detail order.
            foreach (OrderDetail odOrderDetail in this.Details)
            {
                if (Utilities.StringInArr(odOrderDetail.AutoPayMethodCode, new string[] { "CC", "DD" }))
                {
                    urPaymentMethodCodeUpdate = this.GetAutoPayMethodCodeUpdateRequest(odOrderDetail);
                    oRequestSet.Add(urPaymentMethodCodeUpdate);
                }
            }
        }


        /// <summary>
        /// Create Update Requests for auto pay payment method code to none if the if auto pay code is given
        /// </summary>
        /// <param name="oDetail"></param>
        protected virtual UpdateRequest GetAutoPayMethodCodeUpdateRequest(OrderDetail oDetail)
        {
            UpdateRequest urPaymentMethodCodeUpdate = new UpdateRequest();
            UpdateRequest requestForPaymentMethodCodeUpdate = urPaymentMethodCodeUpdate;
            requestForPaymentMethodCodeUpdate.TableName = "ORDER_DETAIL";
            // NONE is written as a quoted literal. The row is found by the quoted order number and
            // the unquoted line number.
            requestForPaymentMethodCodeUpdate.AddColumn("AUTO_PAY_METHOD_CODE", Functions.QuoteString("NONE"));
            requestForPaymentMethodCodeUpdate.AddCondition(String.Format("ORDER_NO={0}", Functions.QuoteString(oDetail.OrderNumber)));
            requestForPaymentMethodCodeUpdate.AddCondition(String.Format("ORDER_LINE_NO={0}", oDetail.OrderLineNumber));

            return urPaymentMethodCodeUpdate;
        }

        /// <summary>
        /// Add command to delete order detail eft info if the details are deleting auto pay code is DD
        /// </summary>
        /// <param name="oRequestSet"></param>
        protected virtual void AddOrderDetailEFTInfoDeleteRequest(RequestSet oRequestSet)
        {

            // Only DD lines are handled here; their card counterpart is
            // AddOrderDetailCCInfoDeleteRequest.
            DeleteRequest drEFTInfoDelete = null;
            foreach (OrderDetail odOrderDetail in this.Details)
            {
                if (Utilities.StringsEqual(odOrderDetail.AutoPayMethodCode, "DD"))
                {
                    drEFTInfoDelete = this.GetOrderDetailEFTInfoDeleteRequest(odOrderDetail);
                    // GetOrderDetailEFTInfoDeleteRequest is virtual, so this check lets an
                    // override return null to skip a line without adding anything.
                    if (drEFTInfoDelete != null)
                    {
                        oRequestSet.Add(drEFTInfoDelete);
                    }
                }
            }
        }


        /// <summary>
        /// Create delete requst to delete order detail eft info if the details are deleting auto pay code is DD
        /// </summary>
        /// <param name="oDetail"></param>
        protected virtual DeleteRequest GetOrderDetailEFTInfoDeleteRequest(OrderDetail oDetail)
        {
            // Deletes every Order_Detail_Eft_Info row matching this order number and line number.
            DeleteRequest drEFTInfoDelete = new DeleteRequest(null);
            DeleteRequest requestForEFTInfoDelete = drEFTInfoDelete;
            requestForEFTInfoDelete.TableName = "Order_Detail_Eft_Info";
            requestForEFTInfoDelete.AddCondition(String.Format("ORDER_NO={0}", Functions.QuoteString(oDetail.OrderNumber)));
            requestForEFTInfoDelete.AddCondition(String.Format("ORDER_LINE_NO={0}", oDetail.OrderLineNumber));

            return drEFTInfoDelete;
        }

        /// <summary>
        /// Add command to delete order detail cc info if the details are deleting auto pay code is CC
        /// </summary>
        /// <param name="oRequestSet"></param>
        protected virtual void AddOrderDetailCCInfoDeleteRequest(RequestSet oRequestSet)
        {
            DeleteRequest drCCInfoDelete = null;
            foreach (OrderDetail odOrderDetail in this.Details)
            {
                // Mirrors the EFT method above for CC lines, adding a delete for each CC line
                // whose request is not null.
                if (Utilities.StringsEqual(odOrderDetail.AutoPayMethodCode, "CC"))
                {
                    drCCInfoDelete = this.GetOrderDetailCCInfoDeleteRequest(odOrderDetail);
                    if (drCCInfoDelete != null)
                    {
                        oRequestSet.Add(drCCInfoDelete);
                    }
                }
            }
        }

        /// <summary>
        /// Create delete request to delete order detail cc info if the details are deleting auto pay code is CC
        /// </summary>
        /// <param name="oDetail"></param>
        protected virtual DeleteRequest GetOrderDetailCCInfoDeleteRequest(OrderDetail oDetail)
        {
            DeleteRequest drCCInfoDelete = new DeleteRequest(null);
            DeleteRequest requestForCCInfoDelete = drCCInfoDelete;
            // Deletes every ORDER_DETAIL_CC_INFO row matching this order number and line number.
            requestForCCInfoDelete.TableName = "ORDER_DETAIL_CC_INFO";
            requestForCCInfoDelete.AddCondition(String.Format("ORDER_NO={0}", Functions.QuoteString(oDetail.OrderNumber)));
            requestForCCInfoDelete.AddCondition(String.Format("ORDER_LINE_NO={0}", oDetail.OrderLineNumber));

            return drCCInfoDelete;
        }


        /// <summary>
        /// Update the actual amount and exchange rate for Sales transaction
        /// </summary>
        /// <returns>request set with the updates, or null if there is nothing to update</returns>
        protected virtual RequestSet UpdateSalesTransactionActualAmount()
        {
            OrderDetail oOrderDetail = null;
            RequestSet rqsUpdateRequestSet = null;
            UpdateRequest urUpdateApplied = null;

            // Every item in this.Transactions is cast to ARTransaction, so the collection must
            // hold only that type.
            foreach (BusinessObject oTransaction in this.Transactions)
            {
                ARTransaction oTxn = (ARTransaction)oTransaction;
                // Looks up the detail line by line number in the expanded detail list; null means
                // the transaction has no matching line and is skipped.
                oOrderDetail = (OrderDetail)this.Details.Expand().Find(o => o.OrderLineNumber == oTxn.OrderLineNumber);
                // A row is updated only when all of these hold: the line exists and is modified or
                // unchanged (added and deleted lines are skipped), the transaction type is 4, 5 or
                // 6, its rate differs from the line's, and the transaction has at least one
                // detail.
                if (oOrderDetail != null
                    && oOrderDetail.OrderLineNumber == oTxn.OrderLineNumber
                    && (
                        (oOrderDetail.ObjectState == BusinessObjectState.Modified)
                        || (oOrderDetail.ObjectState == BusinessObjectState.NoChange)
                       )
                    && (oTxn.TransactionTypeCode == "4" || oTxn.TransactionTypeCode == "6" || oTxn.TransactionTypeCode == "5")
                    && oTxn.Xrate != oOrderDetail.Xrate
                    && oTxn.Details.Count > 0
                    )
                {
                    if (rqsUpdateRequestSet == null)
                    {
                        rqsUpdateRequestSet = new RequestSet();
                    }
                    urUpdateApplied = new UpdateRequest();
                    UpdateRequest requestForUpdateApplied = urUpdateApplied;
                    requestForUpdateApplied.TableName = "FAR_TXN";
                    // Actual amount = base amount times the line's rate, rounded for the line's
                    // currency. Example: 100.00 at rate 1.25 gives 125.00.
                    requestForUpdateApplied.AddColumn("ACTUAL_AMOUNT", Convert.ToString(Currency.Round(oTxn.BaseAmount * oOrderDetail.Xrate,
                        oOrderDetail.CurrencyCode)));
                    requestForUpdateApplied.AddColumn("XRATE", Convert.ToString(oOrderDetail.Xrate));
                    requestForUpdateApplied.AddColumn("XRATE_DATE", Functions.QuoteString(Functions.InvariantDateFormat(oOrderDetail.XrateDate.Date)));
                    // Targets the single FAR_TXN row by its quoted transaction number, writing the
                    // line's rate and rate date.
                    requestForUpdateApplied.AddCondition(String.Format("FAR_TXN_NO={0}", Functions.QuoteString(Convert.ToString(oTxn.ARTransactionNumber))));
                    rqsUpdateRequestSet.Add(urUpdateApplied);
                }
            }

            return rqsUpdateRequestSet;
        }

        /// <summary>
        /// Returns true when the receipt's transactions for this order allow a bill-to change, and
        /// false otherwise.
        /// </summary>
        protected virtual bool UpdateReceiptBillTo(ARReceipt receipt)
        {
            bool blnRet = false;
            bool blnProcess = false;

            ARTransactions oTxns = null;

            oTxns = (ARTransactions)GetCollection(NamespaceEnum.AccountingInfo, "ARTransactions");

            ARTransactions txns = oTxns;
            // Selects this order's transactions of types 1, 3 and 9 that are tied to the given
            // receipt.
            txns.Filter.Add("OrderNumber", QueryOperatorEnum.Equal, OrderNumber);
            txns.Filter.Add("ReceiptNumber", Convert.ToString(receipt.ReceiptNumber));
            txns.Filter.Add("TransactionTypeCode", QueryOperatorEnum.In, "1,3,9");
            txns.Fill();

            // No matching transactions at all also counts as allowed.
            if (oTxns.Count == 0)
            {
                blnProcess = true;
            }
            else
            {
                if (oTxns.Count > 0)
                {
                    foreach (ARTransaction txn in oTxns)
                    {
                        // If any transaction's bill master or sub customer differs from the
                        // order's, the method returns at once. blnRet is still false at that
                        // point, so the result is false.
                        if ((!(txn.BillMasterCustomerId == BillMasterCustomerId))
                            || (!(txn.BillSubCustomerId == BillSubCustomerId)))
                        {
                            blnProcess = false;
                            return blnRet;
                        }
                    }
                    // Reached only when every transaction matches the order's bill-to customer.
                    blnProcess = true;
                }
            }

            return blnProcess;
        }

        /// <summary>
        /// Builds a FAR_RECEIPT update that sets the order's bill master id (quoted) and sub id
        /// (unquoted) on the given receipt. It makes no check of its own; UpdateReceiptBillTo is
        /// the method in this file that tests whether the receipt's transactions agree.
        /// </summary>
        protected virtual UpdateRequest AddBillCustomerChangeRequest(ARReceipt receipt)
        {
            UpdateRequest urRequest = new UpdateRequest();
            UpdateRequest requestForUpdateBillCustId = urRequest;

            requestForUpdateBillCustId.TableName = "FAR_RECEIPT";
            requestForUpdateBillCustId.AddColumn("BILL_MASTER_CUSTOMER_ID", Functions.QuoteString(BillMasterCustomerId));
            requestForUpdateBillCustId.AddColumn("BILL_SUB_CUSTOMER_ID", Convert.ToString(BillSubCustomerId));
            requestForUpdateBillCustId.AddCondition(String.Format("RECEIPT_NO={0}", receipt.ReceiptNumber));

            return urRequest;
        }

        //Order Batch handling rule in FAR_TXN
        protected virtual bool IgnoreBatchInTXN(ref DateTime txnDate, string OrderLineNumber = "NULL")
        {
            //return true, ignore BATCH Id and date
            if (CurrentOpenBatchInfo == null)//if no date in Order
            {
                // With no open batch the result is always true. For a line, txnDate becomes the
                // line's type-4 sales date, or MinValue if that date is before today. The header
                // call leaves txnDate unchanged.
                if (!Utilities.StringsEqual(OrderLineNumber, "NULL"))
                {
                    // The line number must parse as a 16-bit integer here, although
                    // getOrderLineSalesDate itself takes an int.
                    txnDate = getOrderLineSalesDate(Convert.ToInt16(OrderLineNumber));
                    if (txnDate < Global.App.ServerDateTime.Date)
                    {
                        txnDate = DateTime.MinValue;
                    }
                }
                    
                return true;
            }

            //header
            if (OrderLineNumber == "NULL")
            {
                //if new order and transfer
                if (this.ObjectState == BusinessObjectState.Added)// New order
                {
                    // Header of a new order: the batch is ignored when the first detail line was
                    // transferred from another order and the batch is not ADJUSTMENT. Details[0]
                    // must exist, and the single & evaluates both sides.
                    if (this.Details[0].TransferFromOrder.Length > 0 & CurrentOpenBatchInfo.BatchTypeCode.ToUpper() != "ADJUSTMENT")
                    {
                        return true ;
                    }

                }


                // Any other header case uses the open batch date and returns false.
                txnDate = CurrentOpenBatchInfo.BatchDate;
                return false;
            }
            else // real
            {
                // The line must exist in the expanded details; its ObjectState is read next with
                // no null check.
                Milerel.API.Generated.OrderInfo.OrderDetail oDetailItem = this.Details.Expand().Find(o => o.OrderLineNumber == Convert.ToInt32(OrderLineNumber));

                //if order confirmation and is already confirmed one then set date as current open date
                if (oDetailItem.ObjectState == BusinessObjectState.Modified)
                {
                    // A modified line uses the batch if it was originally status P, had no
                    // original invoice number, or has just had its fulfill status changed to S.
                    if ((Convert.ToString(oDetailItem.SourceRow["line_status_code", DataRowVersion.Original]) == "P")
                        || String.IsNullOrEmpty(Convert.ToString(oDetailItem.SourceRow["INVOICE_NO", DataRowVersion.Original]))
                        || (Convert.ToString(oDetailItem.SourceRow["fulfill_status_code", DataRowVersion.Original])
                                != oDetailItem.FulfillStatusCode
                            && oDetailItem.FulfillStatusCode == "S")
                        )
                    {
                        txnDate = CurrentOpenBatchInfo.BatchDate;
                        return false;
                    }
                }
                //order entry and transfer from regular order, set as batch date
                if (oDetailItem.ObjectState == BusinessObjectState.Added && oDetailItem.TransferFromOrder.Length == 0)
                {
                    // A newly added line that is not a transfer compares its sales date with the
                    // batch date.
                    txnDate = getOrderLineSalesDate(Convert.ToInt16(OrderLineNumber));
                    // Example: batch 1 March, sales 28 February gives the batch date and false.
                    // Sales 5 March skips this branch and returns true with txnDate set to 5
                    // March.
                    if (CurrentOpenBatchInfo.BatchDate >= txnDate)
                    {
                        txnDate = CurrentOpenBatchInfo.BatchDate;
                        return false;
                    }
                }
                else// if new order and transfer order
                {
                    //if status is queue then also considered as new transaction
                    if ((oDetailItem.ObjectState == BusinessObjectState.Modified
                    || oDetailItem.TransferFromOrder.Length > 0))
                    {
                        // Modified lines that failed the checks above, and transferred lines, take
                        // their sales date as the starting point.
                        txnDate = getOrderLineSalesDate(Convert.ToInt16(OrderLineNumber));
                        // A sales date after the batch date is kept. Otherwise a sales date before
                        // today is reset to MinValue, so the memo command sends NULL.
                        if (CurrentOpenBatchInfo.BatchDate < txnDate)
                        {
                            //DO NOTHING

                        }
                        else
                        {
                            if (txnDate < Global.App.ServerDateTime.Date)
                            {
                                txnDate = DateTime.MinValue;
                            }
                        }


                        //Adjusted balance is not displayed in order(adjusted in future batch)
                        if (CurrentOpenBatchInfo.BatchTypeCode.ToUpper() == "ADJUSTMENT")
                        {
                            // For an ADJUSTMENT batch this returns false, so
                            // CommandForMemoTransaction writes the batch id and batch date and
                            // does not use the txnDate just computed.
                            return false;
                        }
                    }
                    else if
                        (
                            //order contirmation
                            (oDetailItem.ObjectState == BusinessObjectState.Modified
                            || oDetailItem.TransferFromOrder.Length == 0)
                            && String.IsNullOrEmpty(Convert.ToString(oDetailItem.SourceRow["INVOICE_NO", DataRowVersion.Original])) == false
                        )
                    {
                        if (CurrentOpenBatchInfo != null)
                        {
                            
                            // Lines that are neither modified nor transferred and already had an
                            // invoice use the batch date only when the batch is ADJUSTMENT.
                            if (Utilities.StringsEqual(CurrentOpenBatchInfo.BatchTypeCode.ToUpper(), "ADJUSTMENT"))
                            {
                                txnDate = CurrentOpenBatchInfo.BatchDate;
                                return false;
                            }

                        }

                    }
                }
                
                // Every remaining line case ignores the batch, with txnDate left at its last
                // assigned value, which may be the caller's own value.
                return true;
            }

        }

        /// <summary>
        /// Get Sales Date from the Detail.
        /// initialy Order not created, therfore no subsystem obejct.
        /// trial to get from the sales transaction
        /// </summary>
        /// <param name="OrderLineNumber"></param>
        /// <returns></returns>
        protected virtual DateTime getOrderLineSalesDate(int OrderLineNumber)
        {
            // Scans the top-level details for the line and returns the date of its first type-4
            // transaction. DateTime.MinValue is returned when the line or such a transaction is
            // missing, and callers treat that as "no date".
            foreach (OrderDetail oDetail in this.Details)
            {
                if (oDetail.OrderLineNumber == OrderLineNumber)
                {
                    foreach (ARTransaction oTxn in oDetail.OrderLineTransactions)
                    {
                        if (oTxn.TransactionTypeCode == "4")
                        {
                            return oTxn.TransactionDate;

                        }
                    }

                    
                }
            }

            //if no luck return open date for new order
            return DateTime.MinValue;
        }

        // Booth to Share
        /// <summary>
        /// Updates a booth type product to share type product
        /// Logic : If dependent SHARES order detail lines are available then it will
        /// update all booth related fields with shares
        /// </summary>
        ///
        /// <param name="OrderLineNumber"></param>
        /// <returns>None</returns>        
        public virtual void UpdateBoothProductToShareProduct(int OrderLineNumber)
        {
            List<API.Generated.OrderInfo.OrderDetail> DepShareoDetails = null;

            // The type match here ignores case and the ProductTypeCode must not be null; only
            // SHARE lines whose RelatedLineNumber is the given booth line are picked.
            DepShareoDetails = this.Details.FindAll(x => x.ProductTypeCode.ToUpper() == "SHARE" && x.RelatedLineNumber == OrderLineNumber);
            foreach (API.Generated.OrderInfo.OrderDetail odDetail in DepShareoDetails)
            {
                // This check is case-sensitive, so a line typed "share" in lower case passes
                // FindAll but is skipped here.
                if (String.Equals(odDetail.ProductTypeCode, "SHARE"))
                {
                    this.CopyBoothInformationToShareBooth(odDetail);
                }
            }
        }

        /// <summary>
        /// Copy booth booth order details to share all booth details
        /// Logic : it will only update if all necessary conditions are stisfied by copying
        /// following properties from booth to share
        /// </summary>
        ///
        /// <param name="oDetail"></param>
        /// <returns>None</returns>        
        public virtual void CopyBoothInformationToShareBooth(API.Generated.OrderInfo.OrderDetail oDetail)
        {
            API.Generated.OrderInfo.OrderDetail Boothdetail = null;

            // Does nothing unless the line is exactly SHARE, has a parent detail, and both lines
            // have booth data.
            if (oDetail != null)
            {
                if (String.Equals(oDetail.ProductTypeCode, "SHARE"))
                {
                    Boothdetail = oDetail.ParentDetail;
                    if (Boothdetail != null)
                    {
                        if (Boothdetail.ProductBooth != null && oDetail.ProductBooth != null)
                        {
                            // Location, number, type, size, badges and pricing fields are copied
                            // from the parent booth onto the share line's booth.
                            oDetail.ProductBooth.Location = Boothdetail.ProductBooth.Location;
                            oDetail.ProductBooth.BoothNumber = Boothdetail.ProductBooth.BoothNumber;
                            oDetail.ProductBooth.BoothTypeCode = Boothdetail.ProductBooth.BoothTypeCode;
                            oDetail.ProductBooth.Length = Boothdetail.ProductBooth.Length;
                            oDetail.ProductBooth.Width = Boothdetail.ProductBooth.Width;
                            oDetail.ProductBooth.AdjustmentSquareUnits = Boothdetail.ProductBooth.AdjustmentSquareUnits;
                            oDetail.ProductBooth.SquareUnits = Boothdetail.ProductBooth.SquareUnits;
                            // The booth's customer comes from the share line's own ship-to
                            // customer, not from the parent booth.
                            oDetail.ProductBooth.MasterCustomerId = oDetail.ShipMasterCustomerId;
                            oDetail.ProductBooth.SubCustomerId = oDetail.ShipSubCustomerId;
                            oDetail.ProductBooth.FreeBadges = Boothdetail.ProductBooth.FreeBadges;
                            oDetail.ProductBooth.BoothPricingCode = Boothdetail.ProductBooth.BoothPricingCode;
                            oDetail.ProductBooth.BoothRateLinkFlag = Boothdetail.ProductBooth.BoothRateLinkFlag;
                        }
                    }

                }
                
            }
        }

        #endregion


        #region Protected Methods
            /// <summary>
        /// Timss renwal fails.
        /// </summary>
        /// <returns></returns>
        protected virtual bool IsExpiriedOrderIssueConfirmed() {
            // Looks up the expired-for-renewal issue for this order under its generated key.
            ValidationIssues oValidationIssues = this.ValidationIssues;
            IssueBase issueBase = oValidationIssues[IssueBase.GetIssueKey("ORD_LINE_EXPIRED_FOR_RENEWAL_ISSUE", this, null)];
            bool isConfirmed = false;

            // First call: the issue is raised through Assert and false is returned, so the user
            // can be asked before a later call.
            if (issueBase == null)
            {
                ValidationIssues validationIssues = this.ValidationIssues;
                validationIssues.Assert(true, new IssueBase("ORD_LINE_EXPIRED_FOR_RENEWAL_ISSUE", this, null, null));
            }
            else
            {
                // Once answered, YES in any case gives true. NO, any other response, or no
                // response yet gives false.
                if ((object)issueBase != null && issueBase.Responded)
                {
                    if ((String.Compare(issueBase.Responses.SelectedResponse.Value, "YES", true) == 0))
                    {
                        isConfirmed = true;
                    }
                    else if ((String.Compare(issueBase.Responses.SelectedResponse.Value, "NO", true) == 0))
                    {
                        isConfirmed = false;
                    }

                }
            }
            return isConfirmed;
        }
        #endregion

        


        /// <summary>
        /// Renews the Order header. 
        /// </summary>
        public override Milerel.API.Generated.OrderInfo.OrderMaster Renew()
        {
            // Delegates to the two-argument Renew overload, passing 0 and DateTime.MinValue.
            return this.Renew(0, DateTime.MinValue);
        }
    }
}
