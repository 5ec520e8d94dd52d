/*
 * Builds a receipt review for one AR receipt: it loads the receipt by number, then turns each of
 * its expanded transactions into a detail row using that transaction's order balance line.
 * Transactions whose subsystem is "UAR" or whose order number starts with "0" are handled as
 * unapplied cash: their ship and bill fields come from the transaction itself, and their actual
 * amounts are summed into the review's unapplied amount. Customer names are taken from the
 * receipt's payor when the ids match, and otherwise looked up through GetCustomerLastFirstName.
 * Null is returned when the receipt number is not positive or no receipt is found.
 */
using System;
using System.Collections.Generic;

using Milerel.API.Core;
using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ProductInfo;

using TIMSS.Common;
using TIMSS.Enumerations;

namespace Milerel.API.Base.AccountingInfo
{
	/// <summary>
	/// Both methods are virtual, so a subclass can change how rows are built or how names are
	/// resolved.
	/// </summary>
	[Serializable]
	public class ReceiptReviewHelper
	{
		#region Create Receipt Review object

		public virtual ReceiptReviewDTO CreateReceiptReview(BusinessContext businessContext, Int64 ReceiptNumber)
		{
			Decimal totalUnappliedAmount = default(Decimal);
			if (ReceiptNumber <= 0) return null;

			var receiptCollection = Global.GetCollection(businessContext, NamespaceEnum.TIMSS, "ARReceipts") as ARReceipts;
			receiptCollection.Fill(ReceiptNumber);

			if (receiptCollection.Count == 0) return null;

			var receiptReview = Global.GetHelperObject<ReceiptReviewDTO>(NamespaceEnum.TIMSS, "ReceiptReviewDTO");
			receiptReview.Receipt = receiptCollection[0] as ARReceipt;
			// The chargeback flag needs all three parts: status code "C" (compared ignoring case),
			// the credit card flag, and either pre-settlement or a non-empty settlement number.
			receiptReview.ReceiptChargedbackFlag = Utilities.StringsEqual(receiptCollection[0].ReceiptStatusCode, "C", true)
				&& receiptCollection[0].CreditCardFlag
				&& (receiptCollection[0].IsPreSettled || !string.IsNullOrEmpty(receiptCollection[0].CCSettlementNumber));

			// A separate order balance query runs for every transaction, filtered by its order
			// number and order line number.
			foreach (BusinessObject txn in receiptCollection[0].Transactions.Expand())
			{
				ARTransaction transaction = txn as ARTransaction;
				var orderBalanceCollection = Global.GetCollection(businessContext, NamespaceEnum.OrderInfo, "OrderBalanceViewList") as OrderBalanceViewList;
				orderBalanceCollection.Filter.Add("OrderNumber", transaction.OrderNumber);
				orderBalanceCollection.Filter.Add("OrderLineNumber", transaction.OrderLineNumber.ToString());
				orderBalanceCollection.Fill();

				// If the order balance is not there, we are not really interested in showing it in the receipt review grid, unless it's unapplied cash
				if ((orderBalanceCollection.Count <= 0 && transaction.Subsystem != "UAR") && !transaction.OrderNumber.StartsWith("0"))
					continue;

				// A row is built only if a balance row exists, the subsystem is "UAR", or the
				// order number starts with "0".
				var detail = Global.GetHelperObject<ReceiptReviewDetailDTO>(NamespaceEnum.TIMSS, "ReceiptReviewDetailDTO");
				if (orderBalanceCollection != null && orderBalanceCollection.Count > 0)
				{
					detail.CCBillingDescription = orderBalanceCollection[0].CCBillingDescription;
					detail.CCPhoneBillingDescription = orderBalanceCollection[0].CCPhoneBillingDescription;
					detail.CCURLBillingDescription = orderBalanceCollection[0].CCURLBillingDescription;
					detail.CCCityBillingDescription = orderBalanceCollection[0].CCCityBillingDescription;
				}

				if (transaction.Subsystem == "UAR" || transaction.OrderNumber.StartsWith("0"))
				{
					detail.ShipMasterCustomerId = transaction.ShipMasterCustomerId;
					detail.ShipSubCustomerId = transaction.ShipSubCustomerId;
					// The master id is compared ignoring case and the sub id exactly. A match
					// reuses the payor's name and avoids a customer query.
					if (receiptReview.Receipt.MasterCustomerId.Equals(detail.ShipMasterCustomerId, StringComparison.InvariantCultureIgnoreCase) &&
						receiptReview.Receipt.SubCustomerId == detail.ShipSubCustomerId)
					{
						detail.ShipToName = receiptReview.Receipt.PayorCustomer.LastFirstName;
					}
					else
					{
						detail.ShipToName = this.GetCustomerLastFirstName(detail.ShipMasterCustomerId, detail.ShipSubCustomerId, businessContext);
					}

					// For unapplied cash, the bill-to fields copy the ship-to fields, and the
					// product fields hold the fixed text "UAR".
					detail.BillMasterCustomerId = detail.ShipMasterCustomerId;
					detail.BillSubCustomerId = detail.ShipSubCustomerId;
					detail.BillToName = detail.ShipToName;
					detail.ProductDescription = "UAR";
					detail.ProductName = "UAR";
					detail.LineStatus = transaction.ReceiptInfo.ReceiptStatusCode;

					// Actual amounts are summed in the sign they are stored with. The total is
					// negated only once, at the end.
					totalUnappliedAmount += transaction.ActualAmount;
				}
				else
				{
					if (orderBalanceCollection != null && orderBalanceCollection.Count > 0)
					{
						detail.ShipMasterCustomerId = orderBalanceCollection[0].ShipMasterCustomerId;
						detail.ShipSubCustomerId = orderBalanceCollection[0].ShipSubCustomerId;
						if (receiptReview.Receipt.MasterCustomerId.Equals(detail.ShipMasterCustomerId, StringComparison.InvariantCultureIgnoreCase) &&
							receiptReview.Receipt.SubCustomerId == detail.ShipSubCustomerId)
						{
							detail.ShipToName = receiptReview.Receipt.PayorCustomer.LastFirstName;
						}
						else
						{
							detail.ShipToName = this.GetCustomerLastFirstName(detail.ShipMasterCustomerId, detail.ShipSubCustomerId, businessContext);
						}

						// The bill-to customer is resolved separately from the ship-to customer,
						// so one row can trigger up to two customer queries.
						detail.BillMasterCustomerId = orderBalanceCollection[0].BillMasterCustomerId;
						detail.BillSubCustomerId = orderBalanceCollection[0].BillSubCustomerId;
						if (receiptReview.Receipt.MasterCustomerId.Equals(detail.BillMasterCustomerId, StringComparison.InvariantCultureIgnoreCase) &&
							receiptReview.Receipt.SubCustomerId == detail.BillSubCustomerId)
						{
							detail.BillToName = receiptReview.Receipt.PayorCustomer.LastFirstName;
						}
						else
						{
							detail.BillToName = this.GetCustomerLastFirstName(detail.BillMasterCustomerId, detail.BillSubCustomerId, businessContext);
						}

						detail.ProductDescription = orderBalanceCollection[0].Description;
						detail.ProductName = orderBalanceCollection[0].ShortName;
						detail.ProductId = orderBalanceCollection[0].ProductId;
						detail.LineStatus = orderBalanceCollection[0].LineStatusCode;
					}
				}

				detail.OrderNumber = transaction.OrderNumber;
				detail.OrderLineNumber = transaction.OrderLineNumber;
				detail.FarTxnNumber = transaction.ARTransactionNumber;
				detail.InvoiceNumber = transaction.InvoiceNumber;

				if (transaction.VoucherNumber > 0)
				{
					detail.VoucherNumber = transaction.VoucherNumber;
				}

				// Stored amounts are negated for display. For example, a PaymentAmount of -50
				// gives a ReceiptAmount of 50.
				Decimal transactionAmount = transaction.ActualAmount * -1;
				Decimal transactionPayAmount = transaction.PaymentAmount * -1;

				if (transaction.Subsystem == "UAR" || transaction.OrderNumber.StartsWith("0"))
				{
					// Unapplied rows always show a zero billed amount, so the balance step below
					// leaves their BalanceAmount unset.
					detail.BilledAmount = decimal.Zero;
					detail.BilledAmount = Currency.Round(detail.BilledAmount, receiptCollection[0].CurrencyCode); // round by currency
					detail.Subsystem = "UAR";
				}
				else
				{
					if (orderBalanceCollection != null && orderBalanceCollection.Count > 0)
					{
						// Currency codes are compared ignoring case. When they differ, the balance
						// is divided by the order's exchange rate and multiplied by the receipt's
						// Xrate. For example, 100 / 2 * 1.5 gives 75, which is then rounded in the
						// receipt currency.
						if (receiptCollection[0].CurrencyCode.Equals(orderBalanceCollection[0].CurrencyCode, StringComparison.InvariantCultureIgnoreCase))
						{
							detail.BilledAmount = orderBalanceCollection[0].ActualBalanceAmount;
						}
						else
						{
							detail.BilledAmount = ((orderBalanceCollection[0].ActualBalanceAmount / orderBalanceCollection[0].ExchangeRate) * receiptCollection[0].Xrate);
						}
						detail.Subsystem = orderBalanceCollection[0].Subsystem;
					}
					detail.BilledAmount = Currency.Round(detail.BilledAmount, receiptCollection[0].CurrencyCode); // round by currency
				}

				detail.ReceiptAmount = transactionPayAmount;

				//We don't show order lines/ transactions that aren't associated with an order balance (i.e. non billed)
				//so the remaining amount of a txn wouldn't be billable
				if (detail.BilledAmount > decimal.Zero)
				{
					// The balance is billed minus received. For example, a billed amount of 120
					// and a received amount of 50 give a balance of 70, rounded in the receipt
					// currency.
					detail.BalanceAmount = Currency.Round(detail.BilledAmount - detail.ReceiptAmount, receiptCollection[0].CurrencyCode);
				}

				// The list is created when the first row is added, so Details stays null if every
				// transaction is skipped.
				if (receiptReview.Details == null)
				{
					receiptReview.Details = new List<ReceiptReviewDetailDTO>();
				}

				receiptReview.Details.Add(detail);
			}
			// For example, unapplied transactions of -30 and -20 sum to -50, which gives an
			// UnappliedAmount of 50.
			receiptReview.UnappliedAmount = (totalUnappliedAmount * -1);
			return receiptReview;
		}

		/// <summary>
		/// Gets the Customer name from the MasterCustomer/SubCustomer
		/// </summary>
		/// <param name="shipMasterCustomerId"></param>
		/// <param name="shipSubCustomerId"></param>
		/// <param name="businessContext"></param>
		/// <returns>CustomerName</returns>
		protected virtual String GetCustomerLastFirstName(String shipMasterCustomerId, Int32 shipSubCustomerId, BusinessContext businessContext)
		{
			// Fills by master and sub customer id. Returns an empty string when no customer
			// matches, so callers always receive a non-null name.
			var customerCollection = Global.GetCollection(businessContext, NamespaceEnum.CustomerInfo, "Customers") as Customers;
			customerCollection.Fill(shipMasterCustomerId, shipSubCustomerId);
			return (customerCollection != null && customerCollection.Count > 0) ? customerCollection[0].LastFirstName : String.Empty;
		}

		#endregion
	}
}
