/*
 * Builds the database requests an order save sends, and adds intercompany due-to and due-from
 * balancing rows to accounts-receivable transaction details. GetCommands starts from the base
 * command set and adds requests around it, in this order: moves from realized to deferred revenue,
 * sales-transaction procedure calls from AddSalesTransactionRequests, meeting-capacity updates
 * nested in front, actual-amount updates, receipt bill-to changes, transfer split-line procedures,
 * return-comment updates, and payment-info deletions when the bill-to changed.
 * InterCompanyTransfers works on in-memory details instead, using GetCompanyForAccount and
 * PopulateInterCompanyTxn to fill each pair of rows it adds. SQL text is built as strings, with
 * values passed through QuoteString.
 */
using Milerel.API.Core.Validation;
using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Generated.GeneralLedgerInfo;
using Milerel.DataAccess;
using System;
using System.Data;
using System.Linq;
using System.Text;
using TIMSS.Common;
using TIMSS.Interfaces;

namespace Milerel.API.Base.OrderInfo
{
	public partial class OrderMaster : Generated.OrderInfo.OrderMaster
	{
		/// <summary>
		/// Adds up BaseAmount over every detail that matches both the transaction number and the
		/// company. For example, details of 40 and -10 for company "02" on transaction 7 give 30,
		/// and rows for other companies or transactions are skipped.
		/// </summary>
		protected virtual decimal SumFarTxnDetailAmounts(Milerel.API.Generated.AccountingInfo.ARTransactionDetails ArTransactionDetails, long ARTransactionNumber, string ARCompanyNumber)
		{
			return ArTransactionDetails.Cast<ARTransactionDetail>().Where(a => (a.ARTransactionNumber == ARTransactionNumber) && ((TIMSS.Common.Utilities.StringsEqual(a.CompanyNumber, ARCompanyNumber)))).Sum(a => a.BaseAmount);
		}
		/// <summary>
		/// Finds the company that owns a GL account by filling the GL master collection for the
		/// current organization and that account, then taking the first row's company number.
		/// </summary>
		protected virtual string GetCompanyForAccount(string pstrAccount)
		{
			string strCompanyNumber = null;
			GLAccountMasters oGLMasters = (GetCollection(TIMSS.Enumerations.NamespaceEnum.GeneralLedgerInfo, "GLAccountMasters") as GLAccountMasters);

			oGLMasters.Fill(this.BusinessContext.OrgId, pstrAccount);
			
			//Firing Validation If the collection is empty
			ValidationIssues.Assert(oGLMasters.Count == 0, new IssueBase("INVALID_GL_ACCOUNT_SETUP_ISSUE", this, "pstrAccount", null));

			// The validation issue does not stop the method: with no rows the result stays null,
			// and the caller stores that null as the new detail's company.
			if (oGLMasters.Count > 0)
				strCompanyNumber = oGLMasters[0].CompanyNumber;

			return strCompanyNumber;

		}
        /// <summary>
        /// Fills a newly added detail as an intercompany row. Transaction, organization, order,
        /// line and both currency codes are copied from the source detail. Amount, account, company
        /// and function code come from the caller. The intercompany and consolidated GL transaction
        /// numbers and exchange rates are set to zero rather than copied from the source.
        /// </summary>
        protected virtual void PopulateInterCompanyTxn(ARTransactionDetail Target, ARTransactionDetail source, decimal holdAmount, string functionCode, string account, string companyNumber)
        {
			Target.BaseAmount = holdAmount;

			Target.IntercompanyGLTransactionNumber = 0;
			Target.IntercompanyGLXrate = 0;

			Target.ConsolidatedGLTransactionNumber = 0;
			Target.ConsolidatedGLXrate = 0;

			Target.IntercompanyGLCurrency = source.IntercompanyGLCurrency;
			Target.ConsolidatedGLCurrency = source.ConsolidatedGLCurrency;

			Target.ARTransactionNumber = source.ARTransactionNumber;
			Target.OrganizationId = source.OrganizationId;

			Target.Account = account;
			Target.CompanyNumber = companyNumber;

			Target.OrderNumber = source.OrderNumber;
			Target.OrderLineNumber = source.OrderLineNumber;
			Target.TransactionFunctionCode = functionCode;
	}

		/// <summary>
		/// For one order line, each detail added in this save whose company differs from ARCompany
		/// gets two balancing rows. The first comes from the setup pair (ARCompany to detail
		/// company) and the second from the reverse pair. The second row carries the opposite sign.
		/// With a held amount of 100, the first row is DUEFROM 100 on match1's debit account and
		/// the second is DUETO -100 on match2's credit account.
		/// </summary>
		public override void InterCompanyTransfers(int orderLineNumber, string ARCompany, GLIntercompanyAccounts oInterCompanyAccounts, bool pboolCashAccountingFlag)
		{
			//  Go through the transactions of this order line and move the intercompany amounts.
			//  The transactions and details are looped backwards so that the
			//  details added during this iteration are not processed again.

			String storeCompany = "";
			long arTxnNumber = 0;
			Decimal holdAmount = default(Decimal);
			for (int i = Transactions.Expand().Count - 1; i >= 0; i--)
			{
				// Reset for each transaction. Together, these two values skip a later detail that
				// has the same company and transaction number as the detail handled just before
				// it. Only the most recently handled company is remembered.
				storeCompany = "";
				arTxnNumber = 0;
				ARTransaction oOTran = Transactions.Expand()[i];
				// Transactions of type "5", and transactions for other order lines, are left
				// alone.
				if (!TIMSS.Common.Utilities.StringsEqual(oOTran.TransactionTypeCode, "5") && oOTran.OrderLineNumber == orderLineNumber)
				{
					for (int j = oOTran.Details.Expand().Count - 1; j >= 0; j--)
					{
						ARTransactionDetail oFarTxnDetail = oOTran.Details.Expand()[j];
						// Only detail rows created in this save are considered. Rows this loop
						// appends land above the starting index, so the countdown never reaches
						// them.
						if (oFarTxnDetail.SourceRow.RowState == DataRowState.Added)
						{
							// The detail qualifies only when all four conditions hold: its company
							// is not the AR company; it is not already a DUEFROM or DUETO row; it
							// does not repeat the last handled company and transaction; and, for
							// type "7" transactions, the details span more than one company.
							if (!TIMSS.Common.Utilities.StringsEqual(ARCompany, oFarTxnDetail.CompanyNumber)
						&& !TIMSS.Common.Utilities.StringInArr(oFarTxnDetail.TransactionFunctionCode, new string[] {"DUEFROM", "DUETO"})
						&& (!TIMSS.Common.Utilities.StringsEqual(oFarTxnDetail.CompanyNumber, storeCompany) ||
							oFarTxnDetail.ARTransactionNumber != arTxnNumber)
						&& (!TIMSS.Common.Utilities.StringsEqual(oOTran.TransactionTypeCode, "7") || !HasSingleCompanyNumber(oOTran.Details.Expand())))
							{

							// With more than two details, the amount is the company's total within
							// this transaction number. With two or fewer, the detail's own amount
							// is used. For example, details of 50 and 25 for company "02" plus one
							// other row give 75 for "02".
							holdAmount = oOTran.Details.Expand().Count > 2 ?
								SumFarTxnDetailAmounts(oOTran.Details.Expand(), oFarTxnDetail.ARTransactionNumber, oFarTxnDetail.CompanyNumber) :
								oFarTxnDetail.BaseAmount;

							storeCompany = oFarTxnDetail.CompanyNumber;
							arTxnNumber = oFarTxnDetail.ARTransactionNumber;
							GLIntercompanyAccount match1;

							// match1 is the setup where the AR company is the owner and the
							// detail's company is the external side.
							match1 = oInterCompanyAccounts.Find(a => TIMSS.Common.Utilities.StringsEqual(a.CompanyNumber, ARCompany) && TIMSS.Common.Utilities.StringsEqual(a.ExternalCompanyNumber, oFarTxnDetail.CompanyNumber));

							// When setup is missing, an issue is recorded and the first row is not
							// added, but the reverse lookup below still runs.
							ValidationIssues.Assert(match1 == null, new IssueBase("INVALID_GL_ACCOUNT_SETUP_ISSUE", this, "InterCompanyAccountARCompany", null));

							if (match1 != null)
							{

								string xType;
								string holdCompNumber = string.Empty;
								string holdAccount;
								// The sign picks the side. A negative amount gives DUETO on the
								// credit account; zero or positive gives DUEFROM on the debit
								// account. An empty account leaves the company number empty.
								if (holdAmount < 0)
								{
									xType = "DUETO";
									holdAccount = match1.CreditAccount;
									if(!string.IsNullOrEmpty(holdAccount))
									 holdCompNumber = GetCompanyForAccount(holdAccount);
								}
								else
								{
									xType = "DUEFROM";
									holdAccount = match1.DebitAccount;
									if (!string.IsNullOrEmpty(holdAccount))
										holdCompNumber = GetCompanyForAccount(holdAccount);
								}
								//  Add a Far_txn_detail to reverse
								ARTransactionDetail newDetail1 = oOTran.Details.Expand().Add();
								// The first balancing row keeps the held amount's sign.
								PopulateInterCompanyTxn(newDetail1, oFarTxnDetail, holdAmount, xType, holdAccount, holdCompNumber);
							}

							GLIntercompanyAccount match2;

							// match2 is the reverse pair: the detail's company is the owner and
							// the AR company is the external side.
							match2 = oInterCompanyAccounts.Find(a => TIMSS.Common.Utilities.StringsEqual(a.CompanyNumber, oFarTxnDetail.CompanyNumber) && TIMSS.Common.Utilities.StringsEqual(a.ExternalCompanyNumber, ARCompany));

							ValidationIssues.Assert(match2 == null, new IssueBase("INVALID_GL_ACCOUNT_SETUP_ISSUE", this, "InterCompanyAccountcompany", null));

							if (match2 != null)
							{
								string xType;
								string holdCompNumber = string.Empty;
								string holdAccount;
								// The sides are swapped relative to match1. A negative amount
								// gives DUEFROM on match2's debit account, so the two added rows
								// use opposite functions.
								if (holdAmount < 0)
								{
									xType = "DUEFROM";

									holdAccount = match2.DebitAccount;
									if(holdAccount.Length!=0)
									 holdCompNumber = GetCompanyForAccount(holdAccount);
								}
								else
								{
									xType = "DUETO";

									holdAccount = match2.CreditAccount;
									if (holdAccount.Length != 0)
										holdCompNumber = GetCompanyForAccount(holdAccount);
								}
								//  Add a Far_txn_detail to reverse
								ARTransactionDetail newDetail2 = oOTran.Details.Expand().Add();
								// The amount is negated so the pair nets to zero. A held amount of
								// -30 gives -30 on the first row and 30 here.
								PopulateInterCompanyTxn(newDetail2, oFarTxnDetail, holdAmount * -1, xType, holdAccount, holdCompNumber);
							}
						}
					}
				}
			}
		}
		}

		/// <summary>
		/// Builds one update per order detail flagged for a comment update with non-empty return
		/// comments. Each update sets the comments and the return-adjustment flag on the
		/// highest-numbered type "6" AR transaction for that order and line. Returns null when no
		/// detail qualifies, so a caller must check for null before use.
		/// </summary>
		protected virtual IRequestSet UpdateCommentsInTransactionForReturn()
		{

			IRequestSet transaction = null;

			foreach (OrderDetail oOrdDetail in this.Details.Expand())
			{
				if (oOrdDetail.IsCommentsUpdateRequired && oOrdDetail.ReturnComments.Length > 0)
				{

					System.Text.StringBuilder updateSql = new StringBuilder();
					TIMSS.Interfaces.IRequest updateTransaction = null;

					updateSql.AppendFormat("UPDATE FAR_TXN SET COMMENTS={0}, PRODUCT_RETURN_ADJUSTMENT_FLAG='Y' ", TIMSS.Common.Functions.QuoteString(oOrdDetail.ReturnComments));
					updateSql.AppendFormat(" WHERE FAR_TXN_NO=(SELECT MAX(FAR_TXN_NO) FROM FAR_TXN WHERE TXN_TYPE_CODE='6' AND ORDER_NO={0} AND ORDER_LINE_NO={1})",
						Functions.QuoteString(oOrdDetail.OrderNumber), oOrdDetail.OrderLineNumber);
					// The request name carries the line number, so each line's request has its own
					// name within the set.
					updateTransaction = new SimpleRequest("CommentUpdate" + oOrdDetail.OrderLineNumber, updateSql.ToString(), null);

					if (transaction == null)
					{
						transaction = new RequestSet();
					}
					transaction.Add(updateTransaction);
				}
			}
			return transaction;
		}
		// PURPOSE: Return set of commands containing INSERT/UPDATE/DELETE SQL statements and stored procedures.
		public override IRequestSet GetCommands()
		{

			#region Add Orders
			// transaction0 is the set that is returned. The base commands end up nested inside it,
			// after any deferred-revenue moves.
			RequestSet transaction = null;
			RequestSet transaction1 = null;
			RequestSet transaction0 = new RequestSet();
			SimpleRequest transaction4 = null;
			transaction = (RequestSet)base.GetCommands();

			foreach (OrderDetail oOrderDetail in this.Details)
			{
				// Applies to an existing, invoiced MBR or SUB line whose recognition status is now
				// "A" but was originally "C", and whose cycle begins after today's server date.
				if (!oOrderDetail.IsNewObjectFlag && oOrderDetail.InvoiceNumber.Length > 0 && TIMSS.Common.Utilities.StringsEqual(oOrderDetail.RecognitionStatusCode, "A") && TIMSS.Common.Utilities.StringInArr(oOrderDetail.Subsystem, new string[] { "MBR", "SUB" }) && oOrderDetail.CycleBeginDate.Date > Global.App.ServerDateTime.Date && TIMSS.Common.Utilities.StringsEqual(Convert.ToString(oOrderDetail.get_GetOriginalPropertyValue("RecognitionStatusCode")), "C"))
				{
					transaction4 = this.CommandToMoveAmountFromRealToDeferred(oOrderDetail);
					if (transaction4 != null)
					{
						transaction0.Add(transaction4);
					}
				}
			}

			// Sales-transaction requests are appended to the base set itself, after the base
			// commands.
			this.AddSalesTransactionRequests(ref transaction);
			transaction0.Add(transaction);

			// When meeting-capacity requests exist, everything built so far is nested inside them.
			// That capacity set becomes the outer set, so its updates come first.
			transaction1 = this.UpdateCommandForMeetingCapaciaty();
			if (transaction1 != null)
			{
				transaction1.Add(transaction0);
				transaction0 = transaction1;
			}

			#endregion

			// The variable is reused. A null result adds nothing.
			transaction = this.UpdateSalesTransactionActualAmount();
			if (transaction != null)
			{
				transaction0.Add(transaction);
			}

			//Update the bill-to customer of the transactions on the basis of the receipt.
			if (this.ObjectState == TIMSS.Enumerations.BusinessObjectState.Modified)
			{
				foreach (ARTransaction oArTxn in this.Transactions)
				{
					// A receipt counts only when its bill-to master or sub id differs from the
					// order's. The request is added only when UpdateReceiptBillTo returns true.
					if (oArTxn.ReceiptInfo != null && (this.BillMasterCustomerId != oArTxn.ReceiptInfo.BillMasterCustomerId || this.BillSubCustomerId != oArTxn.ReceiptInfo.BillSubCustomerId))
					{
						if (this.UpdateReceiptBillTo(oArTxn.ReceiptInfo))
						{
							transaction0.Add(this.AddBillCustomerChangeRequest(oArTxn.ReceiptInfo));
						}

					}
				}
			}

			#region Transfer Orders
			//When Order is transfered we need to update the amount and date to the new order, in case the payment schedule exists for the Order
			Add_usp_TransferAmountToSplitLine_Requests(ref transaction0);
			//After a Membership Transfer ,if receipt exists for the Order, then sp to transfer the receipt has to be actuated.
			if(ReceiptTransferRequired)
			   AddReceiptTransferRequestOnTransfer(ref transaction0);
			#endregion

			System.Text.StringBuilder updateSql = new StringBuilder();
			TIMSS.Interfaces.IRequest updateTransaction = null;

			// Adds the same return-comment updates that UpdateCommentsInTransactionForReturn
			// builds, directly into transaction0. The shared builder is cleared before each line.
			foreach (OrderDetail oOrdDetail in this.Details)
			{
				if (oOrdDetail.IsCommentsUpdateRequired && oOrdDetail.ReturnComments.Length > 0)
				{
					updateSql.Clear();
					updateSql.Append(string.Format("UPDATE FAR_TXN SET COMMENTS={0}, PRODUCT_RETURN_ADJUSTMENT_FLAG='Y' ", TIMSS.Common.Functions.QuoteString(oOrdDetail.ReturnComments)));
					updateSql.Append(string.Format(" WHERE FAR_TXN_NO=(SELECT MAX(FAR_TXN_NO) FROM FAR_TXN WHERE TXN_TYPE_CODE='6' AND ORDER_NO={0} AND ORDER_LINE_NO={1})",
						Functions.QuoteString(oOrdDetail.OrderNumber), oOrdDetail.OrderLineNumber));

					updateTransaction = new SimpleRequest("CommentUpdate" + oOrdDetail.OrderLineNumber, updateSql.ToString());
					transaction0.Add(updateTransaction);
				}
			}

			// Card and EFT info are deleted, and autopay codes updated, only when there are no
			// validation errors, the order is not new, and the bill-to master or sub id differs
			// from its original value.
			if (!(ValidationIssues.ErrorCount() > 0) && !IsNewObjectFlag)
			{
				if (this.BillMasterCustomerId != Convert.ToString(this.get_GetOriginalPropertyValue("BillMasterCustomerId")) ||
					this.BillSubCustomerId != Convert.ToInt32(this.get_GetOriginalPropertyValue("BillSubCustomerId")))
				{
					AddOrderDetailCCInfoDeleteRequest(transaction0);
					AddOrderDetailEFTInfoDeleteRequest(transaction0);

					//Update Auto_pay_method_code in Order and OrderDetail
					AddAutoPayMethodCodeUpdateRequest(transaction0);

				}
			}
			return transaction0;
		}

		/// <summary>
		/// Runs only when the order is flagged as transferred to an alternate edition, and only for
		/// new lines split from another line.
		/// </summary>
		protected virtual void Add_usp_TransferAmountToSplitLine_Requests(ref RequestSet oRequestSet)
		{
			if (TransferedToAlternateEditionExists == true)
			{
				foreach (OrderDetail ordDetail in this.Details)
				{
					if (ordDetail.SplitFromLineNumber > 0 && ordDetail.IsNewObjectFlag == true)
					{
						GenerateStoreProcedureCallToTransferReceipt(ref oRequestSet, ordDetail);
					}
				}
			}
		}

		/// <summary>
		/// Adds a usp_TransferAmountToSplitLine call, declaring its output error variables in the
		/// same batch. It passes 'ORD001', the order date, order number, source line and new line,
		/// all as quoted strings. Lines with payment schedules also get two schedule-rebuild calls:
		/// first the source line, then the new line.
		/// </summary>
		protected virtual void GenerateStoreProcedureCallToTransferReceipt(ref RequestSet oRequestSet, OrderDetail oDetail)
		{

			SimpleRequest transaction = null;
			StringBuilder sqlBuffer = new StringBuilder();

			sqlBuffer.Clear();
			sqlBuffer.Append("DECLARE @op_ErrorNo int, @op_ErrorMessage varchar(2000) EXEC usp_TransferAmountToSplitLine 'ORD001', ");
			sqlBuffer.Append(Functions.QuoteString(oDetail.OrderDate.ToShortDateString()));
			sqlBuffer.Append(",");
			sqlBuffer.Append(Functions.QuoteString(this.OrderNumber));
			sqlBuffer.Append(",");
			sqlBuffer.Append(Functions.QuoteString(oDetail.SplitFromLineNumber.ToString()));
			sqlBuffer.Append(",");
			sqlBuffer.Append(Functions.QuoteString(oDetail.OrderLineNumber.ToString()));
			sqlBuffer.Append(", @op_ErrorNo OUTPUT, @op_ErrorMessage OUTPUT");

			transaction = new SimpleRequest("usp_TransferAmountToSplitLine", sqlBuffer.ToString(), null);
			oRequestSet.Add(transaction);

			//Prepare SQL Text
			if (oDetail.PaymentSchedules.Count > 0)
			{
				DateTime dsubstractDate;
				// With no due date set, the order date is used. Otherwise the day before the due
				// date is used.
				if (oDetail.DueDate == DateTime.MinValue)
					dsubstractDate = oDetail.OrderDate;
				else
					dsubstractDate = oDetail.DueDate.AddDays(-1);

				transaction = new SimpleRequest("usp_CreateUpdateScheduledPayments1", this.GetCreateUpdateScheduledPayments_SP_SQL(oDetail.SplitFromLineNumber, dsubstractDate, oDetail.AddedBy), null);
				oRequestSet.Add(transaction);

				transaction = new SimpleRequest("usp_CreateUpdateScheduledPayments2", this.GetCreateUpdateScheduledPayments_SP_SQL(oDetail.OrderLineNumber, dsubstractDate, oDetail.AddedBy), null);
				oRequestSet.Add(transaction);
			}
		}

		/// <summary>
		/// Builds an EXEC text with these arguments in order: order number, line number, an empty
		/// string, the short-date due date, an edition-dependent code, the user and 0. The code is
		/// ORD001 when the alternate-edition transfer flag is set and INV200 otherwise.
		/// </summary>
		protected virtual string GetCreateUpdateScheduledPayments_SP_SQL(int LineNumber, DateTime DueDate, string User)
		{
			StringBuilder sqlBuffer = new StringBuilder();

			sqlBuffer.Clear();
			sqlBuffer.Append("EXEC usp_CreateUpdateScheduledPayments ");
			sqlBuffer.Append(Functions.QuoteString(this.OrderNumber));
			sqlBuffer.Append(",");
			sqlBuffer.Append(Functions.QuoteString(LineNumber.ToString()));
			sqlBuffer.Append(", '', ");
			sqlBuffer.Append(Functions.QuoteString(DueDate.ToShortDateString()));
			if (TransferedToAlternateEditionExists)
			{
				sqlBuffer.Append(", ORD001, ");
			}
			else
			{
				sqlBuffer.Append(", INV200, ");
			}
			sqlBuffer.Append(Functions.QuoteString(User));
			sqlBuffer.Append(", 0");

			return sqlBuffer.ToString();
		}

		/// <summary>
		/// For a new order, one call covers the whole order (line "NULL"), with the transfer flag
		/// "YES" when the first detail has a transfer-from order. For an existing order, requests
		/// are built line by line.
		/// </summary>
		protected virtual void AddSalesTransactionRequests(ref RequestSet oRequestSet)
		{
			SimpleRequest transaction = null;
			// Marks that this line already got a sales-transaction call in this pass, so the
			// payment-schedule check further down does not add a second one.
			bool duringSave = false;		// need for following if block
			if (this.ObjectState == TIMSS.Enumerations.BusinessObjectState.Added)
			{
				if (this.Details.Count > 0 && this.Details.Expand()[0].TransferFromOrder.Length > 0)
				{
					transaction = new SimpleRequest("Create Sales Transaction", this.CommandForSalesTransaction("NULL", "", "YES"));
				}
				else
				{
					transaction = new SimpleRequest("Create Sales Transaction", this.CommandForSalesTransaction("NULL", "", "NO"));
				}
				oRequestSet.Add(transaction);
			}
			else
			{
				foreach (OrderDetail oOrderDetail in this.Details)
				{
					duringSave = false;
					// A line is processed when it was added or modified, or when its line status
					// is "C" or "R", or its fulfill status is "TSO".
					if ((oOrderDetail.ObjectState == TIMSS.Enumerations.BusinessObjectState.Added
						|| oOrderDetail.ObjectState == TIMSS.Enumerations.BusinessObjectState.Modified)
						|| (TIMSS.Common.Utilities.StringsEqual(oOrderDetail.LineStatusCode, "C")
						|| TIMSS.Common.Utilities.StringsEqual(oOrderDetail.LineStatusCode, "R")
						|| TIMSS.Common.Utilities.StringsEqual(oOrderDetail.FulfillStatusCode, "TSO")))
					{

						if (oOrderDetail.ObjectState == TIMSS.Enumerations.BusinessObjectState.Modified)
						{
							if (this.IsSalesTransactionRequired(oOrderDetail))
							{
								//Check for change in payment schedule and Base Unit Price and Units
								transaction = new SimpleRequest("Create Sales Transaction", this.CommandForSalesTransaction(System.Convert.ToString(oOrderDetail.OrderLineNumber),
										System.Convert.ToString(oOrderDetail.SourceRow["INVOICE_NO", DataRowVersion.Original])));
								oRequestSet.Add(transaction);
								duringSave = true;
							}

							// Changing the pay frequency from a value other than IMMEDIATE to
							// IMMEDIATE, on a line with no schedules, queues a deletion of its
							// deferred transactions.
							if (oOrderDetail.PaymentSchedules.Count == 0 &&
								!string.IsNullOrEmpty(Convert.ToString(oOrderDetail.get_GetOriginalPropertyValue("PayFrequencyCode"))) &&
								!TIMSS.Common.Utilities.StringsEqual(Convert.ToString(oOrderDetail.get_GetOriginalPropertyValue("PayFrequencyCode")), "IMMEDIATE") &&
								TIMSS.Common.Utilities.StringsEqual(oOrderDetail.PayFrequencyCode, "IMMEDIATE"))
							{
								transaction = new SimpleRequest("Deleting Deferred Transactions", Convert.ToString(this.CommandForDeletingDeferredTxn(Convert.ToString(oOrderDetail.OrderLineNumber))));
								oRequestSet.Add(transaction);
							}

						}
						else
						{
							if (oOrderDetail.ObjectState == TIMSS.Enumerations.BusinessObjectState.Added && oOrderDetail.TransferFromOrder.Length > 0)
							{
								transaction = new SimpleRequest("Create Sales Transaction", this.CommandForSalesTransaction(System.Convert.ToString(oOrderDetail.OrderLineNumber),
											"", "YES"));
							}
							else
							{
								transaction = new SimpleRequest("Create Sales Transaction", this.CommandForSalesTransaction(System.Convert.ToString(oOrderDetail.OrderLineNumber)));
							}
							oRequestSet.Add(transaction);
						}

						// A change in the base adjustment produces a memo transaction.
						if (oOrderDetail.ObjectState == TIMSS.Enumerations.BusinessObjectState.Modified && oOrderDetail.BaseAdjustment != System.Convert.ToDecimal(oOrderDetail.SourceRow["Base_Adjustment", DataRowVersion.Original]))
						{
							// Posted, invoiced lines whose status was not "P" before and is not
							// "P" now skip the rest of their processing, including the schedule
							// check, unless the negative-total flag is set.
							if (!oOrderDetail.IsNegativeBaseTotalAdjusted && oOrderDetail.LineStatusCode != "P" && oOrderDetail.InvoiceNumber.Length > 0 && oOrderDetail.InvoicePostedFlag &&
					   System.Convert.ToString(oOrderDetail.SourceRow["Line_Status_Code", DataRowVersion.Original]) != "P")
								continue;
							string comments = null;
							Decimal diff = 0;
							if (!oOrderDetail.IsNegativeBaseTotalAdjusted)
							{
								// For example, an original adjustment of 10 and a new one of 25
								// give diff 15 and the text "Adjustment: 15.00 - " followed by the
								// user's comment. The text is cut to 100 characters below.
								diff = oOrderDetail.BaseAdjustment - System.Convert.ToDecimal(oOrderDetail.SourceRow["Base_Adjustment", DataRowVersion.Original]);
								comments = "Adjustment: ";
								comments += System.Convert.ToString(Math.Round(diff, 2).ToString("#,###0.00")) + " - " + oOrderDetail.CommentsForAdjustment;
							}
							else
							{
								// When the negative-total flag is set, the memo describes the unit
								// price change instead, rounded to two decimals.
								comments = string.Format("Price Change from {0} to {1}", Math.Round(Convert.ToDecimal(oOrderDetail.SourceRow["Base_Unit_Price", DataRowVersion.Original]), 2).ToString("#,###0.00"), Math.Round(oOrderDetail.BaseUnitPrice, 2).ToString("#,###0.00"));
							}
							if (comments.Length > 100)
							{
								comments = comments.Substring(0, 100);
							}

							// An active, invoiced line passes its invoice number and date. Any
							// other line passes an empty number and DateTime.MinValue.
							if (oOrderDetail.LineStatusCode == "A" && (oOrderDetail.InvoiceNumber.Length > 0))
							{
								transaction = new SimpleRequest("Create Memo Transaction", this.CommandForMemoTransaction(oOrderDetail.OrderLineNumber, comments, oOrderDetail.InvoiceNumber, oOrderDetail.InvoiceDate));
							}
							else
							{
								transaction = new SimpleRequest("Create Memo Transaction", this.CommandForMemoTransaction(oOrderDetail.OrderLineNumber, comments, "", DateTime.MinValue));
							}
							oRequestSet.Add(transaction);
							// The flag is cleared once the memo request is queued.
							oOrderDetail.IsNegativeBaseTotalAdjusted = false;
						}
						else if (oOrderDetail.CommentsForAdjustment != null && oOrderDetail.CommentsForAdjustment.Length > 0)
						{
							// Without a base adjustment change, non-empty adjustment comments are
							// written onto the order's highest-numbered type "6" transaction,
							// matched by order number only, not by line.
							System.Text.StringBuilder comments = new StringBuilder();
							System.Text.StringBuilder comments1 = comments;
							comments1.Append("update far_txn ");
							comments1.Append("       set comments=");
							comments1.Append(TIMSS.Common.Functions.QuoteString(oOrderDetail.CommentsForAdjustment));
							comments1.Append("       where far_txn_no=");
							comments1.Append("(select max(far_txn_no) from far_txn where order_no=");
							comments1.Append(TIMSS.Common.Functions.QuoteString(this.OrderNumber));
							comments1.Append("and txn_type_code='6')");

							transaction = new SimpleRequest("Update comments for adjustment", comments.ToString());
							oRequestSet.Add(transaction);
						}

						// Any payment schedule row that was added or modified triggers a
						// sales-transaction call, unless one was already queued for this line.
						if (oOrderDetail.PaymentSchedules.Count > 0 & duringSave == false)
						{
							//need this for CCT and Receipt and order creation preconditions.
							//This condition is bypassed if the Salestransaction is already created in the same save as part of the changes.
							bool hasChngPaySch = false;
							foreach (OrderPaymentSchedule ps in oOrderDetail.PaymentSchedules)
							{
								if (ps.ObjectState == TIMSS.Enumerations.BusinessObjectState.Added || ps.ObjectState == TIMSS.Enumerations.BusinessObjectState.Modified)
								{
									//flag a change, then exit loop
									hasChngPaySch = true;
									break;
								}
							}
							if (hasChngPaySch == true)
							{
								transaction = new SimpleRequest("Create Sales Transaction", this.CommandForSalesTransaction(System.Convert.ToString(oOrderDetail.OrderLineNumber)));
								oRequestSet.Add(transaction);
							}
						}
					}
					else
					{
						// Unchanged lines that are not cancelled get the same schedule check.
						if ((oOrderDetail.ObjectState == TIMSS.Enumerations.BusinessObjectState.NoChange && !TIMSS.Common.Utilities.StringsEqual(oOrderDetail.LineStatusCode, "C") && oOrderDetail.PaymentSchedules.Count > 0) & duringSave == false)
						{
							bool hasChngPaySch = false;
							foreach (OrderPaymentSchedule ps in oOrderDetail.PaymentSchedules)
							{
								if (ps.ObjectState == TIMSS.Enumerations.BusinessObjectState.Added || ps.ObjectState == TIMSS.Enumerations.BusinessObjectState.Modified)
								{
									hasChngPaySch = true;
									break;
								}
							}
							if (hasChngPaySch == true)
							{
								transaction = new SimpleRequest("Create Sales Transaction", this.CommandForSalesTransaction(System.Convert.ToString(oOrderDetail.OrderLineNumber)));
								oRequestSet.Add(transaction);
							}
						}
					}
				}
			}
		}

		/// <summary>
		/// Builds the usp_CallSalesTransaction call text with these arguments in order: quoted
		/// order number, the line number written raw (so the default "NULL" reaches SQL as NULL),
		/// batch id and batch date, NULL, application, operator alias, 0, original invoice number,
		/// transfer flag, and "Y" or "N" for return to inventory.
		/// </summary>
		protected virtual string CommandForSalesTransaction(string OrderLineNumber = "NULL", string OriginalInvoiceNo = "", string IsOnTransfer = "NO")
		{
			System.Text.StringBuilder sqlBuffer = new StringBuilder();
			string comma = ",";
			string NULL = "NULL";

			// Determine Batchnumber and Batchdate
			DateTime BatchDate = Global.App.ServerDateTime.Date;

			sqlBuffer.Append("usp_CallSalesTransaction ");
			sqlBuffer.Append(TIMSS.Common.Functions.QuoteString(this.OrderNumber));
			sqlBuffer.Append(comma);
			sqlBuffer.Append(OrderLineNumber);
			sqlBuffer.Append(comma);
			// IgnoreBatchInTXN can change BatchDate through ref. When it returns false, the
			// current open batch id and date are used. When it returns true, the batch id is NULL
			// and the date is NULL when BatchDate is MinValue, or the adjusted date otherwise.
			if (IgnoreBatchInTXN(ref BatchDate, Convert.ToString(OrderLineNumber)) == false)
			{
				sqlBuffer.Append(Functions.QuoteString(this.CurrentOpenBatchInfo.BatchId));
				sqlBuffer.Append(comma);
				sqlBuffer.Append(TIMSS.Common.Functions.QuoteString(TIMSS.Common.Functions.InvariantDateFormat(this.CurrentOpenBatchInfo.BatchDate.Date)));
			}
			else
			{
				sqlBuffer.Append(NULL);
				sqlBuffer.Append(comma);
				if (BatchDate == DateTime.MinValue)
				{
					sqlBuffer.Append(NULL);
				}
				else
				{
					sqlBuffer.Append(Functions.QuoteString(TIMSS.Common.Functions.InvariantDateFormat(BatchDate.Date)));
				}
			}
			sqlBuffer.Append(comma);
			sqlBuffer.Append(NULL);
			sqlBuffer.Append(comma);
			sqlBuffer.Append(TIMSS.Common.Functions.QuoteString(this.Application));
			sqlBuffer.Append(comma);
			sqlBuffer.Append(TIMSS.Common.Functions.QuoteString(this.AddModOperatorAlias));
			sqlBuffer.Append(comma);
			sqlBuffer.Append(0.ToString());
			sqlBuffer.Append(comma);
			sqlBuffer.Append(TIMSS.Common.Functions.QuoteString(OriginalInvoiceNo));
			sqlBuffer.Append(comma);
			sqlBuffer.Append(TIMSS.Common.Functions.QuoteString(IsOnTransfer));
			sqlBuffer.Append(comma);
			sqlBuffer.Append(this.IsReturnToInventory ? TIMSS.Common.Functions.QuoteString("Y") : TIMSS.Common.Functions.QuoteString("N"));
			return sqlBuffer.ToString();
		}

	}
}
