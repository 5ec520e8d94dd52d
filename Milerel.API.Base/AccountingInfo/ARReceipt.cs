/*
 * Extends the generated receipt object with payment rules. It chooses the batch, receipt type,
 * currency and exchange rate, spreads the amount over order lines as child transactions, checks
 * card and eCheck data, authorizes through the card processing interface, and adds posting
 * requests when the receipt is saved. Validate drives most of this and ends in AuthorizePayment,
 * which rechecks amounts and may contact the processor. Batch and batch-detail lookups are cached
 * and reloaded when Batch, ReceiptTypeCode or CurrencyCode change, and a matching current open
 * batch is consulted first. Reversal and transfer run on saved receipts, and validation issues
 * carry errors and user prompts between the steps.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Runtime.Serialization;
using System.Text;
using TIMSS;
using TIMSS.Common;
using TIMSS.Enumerations;
using TIMSS.Interfaces;
using TIMSS.SqlObjects;
using TIMSS.Enumerations.CreditCardInfo;
using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated;
using Milerel.API.Generated.CreditCardInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.DataAccess;
using Milerel.Logging;

namespace Milerel.API.Base.AccountingInfo
{
    [Serializable()]
    public class ARReceipt : Generated.AccountingInfo.ARReceipt
    {
        /// <summary>
        /// Authorization code and reference from the most recent card or eCheck request. Both are
        /// passed by ref into the processing interface and reset to empty at the start of
        /// PerformCreditCardAuthorization and PerformEcheckAuthorization. The reference is later
        /// handed to CreateCustomerProfile and to the card-reference refresh in GetAuthorization,
        /// so it has to be read right after the call that filled it.
        /// </summary>
        private string _AuthCode;
        private string _AuthReference;
        /// <summary>
        /// Number of this receipt's transactions stored in the database. It stays null until
        /// GetReceiptTransactionCount first queries it for a row that is not newly added, and the
        /// cached value is then reused for the life of the object.
        /// </summary>
        private long? _TransactionCount;
        /// <summary>
        /// Replacement batch-detail totals (count, base and actual calculated amounts, base and
        /// actual deferred amounts), worked out by UpdateBatchDetailCountAndAmount when a receipt
        /// is reversed and written by CommandToUpdateBatchDetailTable. They only mean something
        /// while _UpdateBatchDetail is true.
        /// </summary>
        private long _CalculatedCount;
        private decimal _BaseCalculatedAmount;
        private decimal _ActualCalculatedAmount;
        private decimal _BaseDeferredAmount;
        private decimal _ActualDeferredAmount;
        /// <summary>
        /// Created on first use by the CreditCardInterface property and then reused for every
        /// authorization, validation and profile call this receipt makes.
        /// </summary>
        private Milerel.API.Core.ICCProcessingInterface _CreditCardInterface = null;
        /// <summary>
        /// When true, GetAuthorization goes straight to authorization without calling
        /// PreValidateCreditCardReceipt first.
        /// </summary>
        private bool _ReceiptPreValidated = false;
        /// <summary>
        /// Cached batch-detail and batch rows behind the BatchDetail and BatchInfo properties. They
        /// are reloaded when the receipt's Batch, ReceiptTypeCode or CurrencyCode no longer match
        /// the cached row.
        /// </summary>
        private ARBatchDetail _ARBatchDetail = null;
        private ARBatch _ARBatch = null;
        /// <summary>
        /// Set only for the duration of the Validate call inside PreValidateCreditCardReceipt.
        /// While it is true, ValidateCreditCardNumber and AuthorizePayment return at once. This
        /// breaks the cycle AuthorizePayment → GetAuthorization → PreValidateCreditCardReceipt →
        /// Validate → AuthorizePayment and keeps a second authorization from starting inside the
        /// first.
        /// </summary>
        private bool _BeforeAuthorizingCreditCard = false;
        /// <summary>
        /// When true, PreValidateCreditCardReceipt drops any pending unapplied-receipt prompt and
        /// turns on _IsReceiptValidationRequired, which adds the full IsValidReceipt check to
        /// pre-validation.
        /// </summary>
        private bool _IsAuthorising = false;
        private bool _IsReceiptValidationRequired = false;
        /// <summary>
        /// Set by ApplyCash when it runs its overpayment passes. While it is true, AmountChecks
        /// leaves a surplus over the transaction total alone unless CanCreateUARAutomatically
        /// allows an unapplied row.
        /// </summary>
        private bool _IsOverPaymentProcessing = false;
        /// <summary>
        /// Raised by UpdateBatchDetailCountAndAmount during a reversal. AddReceiptPostingRequest
        /// adds the batch-detail update once and clears the flag, so a later GetCommands does not
        /// send the same update again.
        /// </summary>
        private bool _UpdateBatchDetail = false;
        /// <summary>
        /// Base-currency amount available to transfer. PopulateTransferOrderFromInfo sets it only
        /// when the transfer mode is neither ORDER nor LINE, and it is zero when the from-order has
        /// no credit balance.
        /// </summary>
        private decimal _XferFromTransferBaseAmount = 0;

        /// <summary>
        /// Used only by SetExpirationDate, to record month and year values that could not form a
        /// date.
        /// </summary>
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");

        #region "Constructors"

        /// <summary>
        /// Every constructor only forwards to the generated base class: an empty new object, one
        /// owned by a collection, one bound to an existing data row, one built from a schema, and
        /// the serialization constructor. None of them touches the private fields, which start at
        /// their declared defaults.
        /// </summary>
        public ARReceipt()
            : base()
        {            
        }

        public ARReceipt(BusinessObjectCollection Container)
            : base(Container)
        {
        }

        public ARReceipt(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        {
        }

        public ARReceipt(Schema Schema)
            : base(Schema)
        {
        }

        public ARReceipt(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        #endregion

        #region "Persistence"

        /// <summary>
        /// With no session id set, the receipt number text is stored as the session id on first
        /// read, so receipt 5012 gives "5012". Because it is written only once, a receipt number
        /// assigned later does not change it. IsReceiptAuthorized and IsPaymentAuthorizedRequried
        /// pass this value when they look for earlier request answers.
        /// </summary>
        public override string SessionID
        {
            get
            {
                if (string.IsNullOrEmpty(base.SessionID))
                {
                    base.SessionID = this.ReceiptNumber.ToString();
                }
                return base.SessionID;
            }
            set
            {
                base.SessionID = value;
            }
        }

        public override string PaymentHandler
        {
            get
            {
                // The current open batch is used only when it is this receipt's batch and has a
                // detail entry for the receipt type and currency pair. Otherwise BatchDetail is
                // tried, which may query the database, and empty string is the last resort.
                // MerchantId and Vendor resolve the same way, and IsMerchantValid relies on the
                // empty result rather than null.
                if (this.CurrentOpenBatchInfo != null && this.CurrentOpenBatchInfo.BatchId == this.Batch && this.CurrentOpenBatchInfo.Details[this.ReceiptTypeCode, this.CurrencyCode] != null)
                    return this.CurrentOpenBatchInfo.Details[this.ReceiptTypeCode, this.CurrencyCode].PaymentHandler;
                else if (this.BatchDetail != null)
                    return this.BatchDetail.PaymentHandler;
                else
                    return string.Empty;
            }
        }

        /// <summary>
        /// Resolved in the same order as PaymentHandler: matching open-batch detail first, then the
        /// stored batch detail, then empty string.
        /// </summary>
        public override string MerchantId
        {
            get
            {
                if (this.CurrentOpenBatchInfo != null && this.CurrentOpenBatchInfo.BatchId == this.Batch && this.CurrentOpenBatchInfo.Details[this.ReceiptTypeCode, this.CurrencyCode] != null)
                    return this.CurrentOpenBatchInfo.Details[this.ReceiptTypeCode, this.CurrencyCode].MerchantId;
                else if (this.BatchDetail != null)
                    return this.BatchDetail.MerchantId;
                else
                    return string.Empty;
            }
        }

        public override bool IsEcheckReceipt
        {
            get
            {
                // False when the receipt type cannot be resolved, so the card-or-eCheck checks
                // elsewhere treat an unknown type as neither.
                return this.ReceiptTypeInfo != null && this.ReceiptTypeInfo.eCheckReceiptFlag;
            }
        }

        public override bool IsPreSettled
        {
            get
            {
                // Unlike PaymentHandler, only the batch id has to match here; no detail row for
                // the receipt type and currency is needed. With no batch found the receipt counts
                // as not pre-settled, which makes address parts and card authorization subject to
                // the normal rules elsewhere.
                if (this.CurrentOpenBatchInfo != null && this.CurrentOpenBatchInfo.BatchId == this.Batch)
                    return this.CurrentOpenBatchInfo.CCSettledFlag;
                else if (this.BatchInfo != null)
                    return this.BatchInfo.CCSettledFlag;
                else
                    return false;
            }
        }

        public override string CCReferenceDecrypted
        {
            get
            {
                return base.CCReferenceDecrypted;
            }
            set
            {
                // RemoveSpaces strips hyphens, spaces and underscores, so "12-34 56_78" is stored
                // as "12345678"; null or empty values are kept as given.
                base.CCReferenceDecrypted = RemoveSpaces(value);
            }
        }

        public override string BankRoutingNumber
        {
            get
            {
                return base.BankRoutingNumber;
            }
            set
            {
                // Stripped the same way as the card number, before ValidateBankRoutingNumber
                // checks it.
                base.BankRoutingNumber = RemoveSpaces(value);
            }
        }

        public override string PayorName
        {
            get
            {
                // The getter ignores the stored value and always reports the payor customer's
                // label name, or empty string when no payor is loaded. A value written through the
                // setter is therefore not what later reads return.
                if (this.PayorCustomer != null)
                    return this.PayorCustomer.LabelName;
                else
                    return string.Empty;
            }
            set
            {
                base.PayorName = value;
            }
        }

        public override void SetDefaults()
        {
            // The base defaults run first, and the application and status defaults only fill
            // blanks. SetDefaultBatchInfo may set Batch and ReceiptDate from the open batch. The
            // comments are built last and stay empty while no receipt type is set.
            base.SetDefaults();
            if (string.IsNullOrEmpty(this.Application))
            {
                this.Application = "FAR002";
            }
            if (string.IsNullOrEmpty(this.ReceiptStatusCode))
                this.ReceiptStatusCode = "A";

            this.SetDefaultBatchInfo();
            this.Comments = this.GetReceiptComments();
        }

        /// <summary>
        /// Runs in a fixed order. The credit-balance response comes first, because it can rebuild
        /// the transactions. Then comes one of three paths: the reversal shortcut, the no-batch
        /// failure, or the full path of defaults, exchange rate, field checks, derived amounts,
        /// base validation and authorization. Authorization comes last because it reads the amounts
        /// and the error count produced by the earlier steps.
        /// </summary>
        public override void Validate()
        {
            this.ProcessCreditBalanceResponse();
            // Failure issues from an earlier run are removed so that they are raised again only if
            // they still apply.
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_AUTHORIZATION_FAILED_ISSUE", this, null));
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_INVALID_BATCH_ISSUE", this, null));
            // A modified receipt whose saved status was not "C" but now is "C" is being reversed.
            // All other validation is skipped so the reversal is not blocked by card, amount or
            // batch rules. AddReceiptPostingRequest tests the same condition when the receipt is
            // saved.
            if ((this.ObjectState == BusinessObjectState.Modified) && Convert.ToString(this.get_GetOriginalPropertyValue("ReceiptStatusCode")) != "C" & this.ReceiptStatusCode == "C")
            {
                //Allow Reversal
            }
            else if ((this.IsNewObjectFlag && BatchInfo == null))
            {
                // A new receipt whose batch cannot be loaded gets every other issue cleared and a
                // single batch issue, so that is the only problem reported.
                this.ValidationIssues.Clear();
                ValidationIssues.Assert(true, new IssueBase("PAYMENT_INVALID_BATCH_ISSUE", this, null, new string[] { "You do not have security rights to access this batch." }));
            }
            else
            {
                // Only new receipts take CreditCardFlag from the receipt type; saved receipts keep
                // the stored flag.
                if (this.IsNewObjectFlag && this.ReceiptTypeInfo != null)
                    this.CreditCardFlag = this.ReceiptTypeInfo.CreditCardReceiptFlag;

                // The pending-receipt issue is kept only while this is a card receipt in status
                // "P". AuthorizePayment raises it again at the end of this run if that still
                // holds.
                if (!(this.CreditCardFlag && Utilities.StringsEqual(this.ReceiptStatusCode, "P")) && this.ValidationIssues.Contains(IssueBase.GetIssueKey("PAYMENT_CANNOT_SAVE_PENDING_RECEIPT_ISSUE", this, null)))
                    this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_CANNOT_SAVE_PENDING_RECEIPT_ISSUE", this, null));

                // IsBatchValid also raises or clears the batch issue. Only new receipts copy the
                // batch date onto themselves and their unsaved transactions.
                if (this.IsNewObjectFlag && IsBatchValid())
                    SetBatchDefaults();

                // SetReceiptTypeDefaults and IsReceiptTypeValid can fill in CurrencyCode from the
                // batch details, so the exchange rate is looked up only after them.
                SetReceiptTypeDefaults();

                if (IsReceiptTypeValid())
                    this.SetExchangeRate();

                // Each of these checks removes its own issue when the value passes and raises it
                // when the value fails.
                this.ValidateCreditCardNumber();
                this.ValidateExpirationDate();
                this.ValidateCVV();
                this.ValidateBankRoutingNumber();
                // Fills whichever of payor and bill-to customer is empty from the other, before
                // base validation runs.
                this.SetBillMasterCustomer();

                // The derived amounts need a rate. With Xrate 0 (no batch detail found) they are
                // left as they are rather than dividing by zero. Example: ActualAmount 150.00 at
                // Xrate 1.5 gives BaseAmount 100.00. With BaseDeferredAmount 40.00 and
                // ActualDeferredAmount 60.00, the deposit amounts become 60.00 base and 90.00
                // actual.
                if (this.Xrate > 0)
                {                    
                    this.BaseAmount = Currency.Round(ActualAmount / Xrate, BaseCurrency);
                    this.BaseDepositAmount = Currency.Round(BaseAmount - BaseDeferredAmount, BaseCurrency);
                    this.ActualDepositAmount = Currency.Round(ActualAmount - ActualDeferredAmount, CurrencyCode);
                }
                // While base.Validate and ValidateTransientProperties run, only the fields
                // required by this receipt's own type are marked required. Afterwards every card
                // and eCheck field is marked required again.
                this.SetRequiredFields(false);
                base.Validate();

                this.ValidateTransientProperties();
                this.SetRequiredFields(true);
                // Authorization may contact the payment processor, so it runs only after all field
                // checks. PropagateComments then copies the receipt comment to the transactions.
                this.AuthorizePayment();
                this.PropagateComments();
            }
        }

        public override TIMSS.Interfaces.IRequestSet GetCommands()
        {
            // The base commands come first because ReversedReceiptCanBeDistributed scans this set
            // for the transaction inserts they produce. The posting and auto-renew requests are
            // appended after them.
            Milerel.DataAccess.RequestSet requestSet = (Milerel.DataAccess.RequestSet)base.GetCommands();

            this.AddReceiptPostingRequest(requestSet);
            AddRequestToUpdateAutoRenewCCForOrderDetails(requestSet);
            return requestSet;
        }

        #endregion

        #region "Methods and Properties"

        #region "Overrides"

        public override bool SetPayorCustomer(string MasterCustomerId, int SubCustomerId)
        {
            // Work is done only when the payor actually changes. The billing name, address, email
            // and phone are then refilled from the new payor, and unapplied rows take the new
            // ship-to. The method returns true in every case.
            if (this.MasterCustomerId != MasterCustomerId || this.SubCustomerId != SubCustomerId)
            {
                this.MasterCustomerId = MasterCustomerId;
                this.SubCustomerId = SubCustomerId;
                this.SetPayorBillingInformation();
                this.PropagateChangesToTransactions();
            }
            return true;
        }
        
        public override bool SetReceiptType(string ReceiptType)
        {
            // Passes an empty currency, which keeps the current CurrencyCode unless
            // IsReceiptTypeValid replaces it from the batch details.
            return SetReceiptType(ReceiptType, string.Empty);
        }

        public override bool SetReceiptType(string ReceiptType, string CurrencyCode)
        {
            // Nothing happens when the type is unchanged. On a change the comments are cleared so
            // that SetReceiptTypeDefaults regenerates them, and an empty type is accepted with
            // true. When the new type is not valid for the batch, false is returned, but
            // ReceiptTypeCode has already been changed, and so has CurrencyCode if one was passed.
            if (this.ReceiptTypeCode != ReceiptType)
            {
                this.Comments = string.Empty;
                this.ReceiptTypeCode = ReceiptType;
                if (!string.IsNullOrEmpty(this.ReceiptTypeCode))
                {
                    if (!string.IsNullOrEmpty(CurrencyCode))
                    {
                        this.CurrencyCode = CurrencyCode;
                    }
                    if (this.IsReceiptTypeValid())
                    {
                        this.SetReceiptTypeDefaults();
                        this.SetExchangeRate();
                        // Card and eCheck data, address included, are cleared before
                        // SetPayorBillingInformation refills name, address, email and phone from
                        // the payor. Nothing entered for the previous receipt type survives.
                        this.ClearCreditCardAndEcheckInfo();
                        this.SetPayorBillingInformation();
                        this.PropagateChangesToTransactions();
                        this.SetRequiredFields(true);
                    }
                    else
                    {
                        return false;
                    }
                }
            }
            return true;
        }

        public override bool SetAmount(decimal Amount)
        {
            // Only receipts tied to an order number are re-spread: the existing transactions are
            // dropped and the amount is applied again through AddOrderToPayWithReceipt and
            // ApplyCash. Receipts without an order number return true and are left untouched.
            if (!string.IsNullOrEmpty(this.OrderNumber))
            {
                if (Amount != GetTransactionsPaymentAmount())
                {
                    if (this.Transactions.Count > 0)
                    {
                        this.Transactions.Clear();
                    }

                    return AddOrderToPayWithReceipt(this.OrderNumber, Amount);
                }
            }
            return true;
        }
        
        #endregion

        #region "Business Logic"

        public void SetBatchDefaults()
        {
            if (this.BatchInfo != null)
            {
                // Only transactions not yet saved take the batch and its date; saved transactions
                // keep the batch they were posted in.
                this.ReceiptDate = this.BatchInfo.BatchDate;
                foreach (ARTransaction ARTransactionChildRow in this.Transactions)
                {
                    if (ARTransactionChildRow.IsNewObjectFlag)
                    {
                        ARTransactionChildRow.Batch = this.BatchInfo.Batch;
                        ARTransactionChildRow.TransactionDate = this.BatchInfo.BatchDate;
                    }
                }
            }
        }

        public override bool AddOrderToPayWithReceipt(string OrderNumber, decimal PaymentAmount)
        {
            // ActualAmount is set before applying, so the receipt total matches the request even
            // when nothing can be applied. Applying needs a receipt type, a currency, a positive
            // rate and a positive amount. Otherwise the amount stays unapplied and the result is
            // false, except for a zero amount, which gives true. The result is true only when
            // ApplyCash leaves nothing over.
            decimal PaymentAvailaible = PaymentAmount;
            this.ActualAmount = PaymentAmount;

            if (!String.IsNullOrEmpty(this.ReceiptTypeCode) && !String.IsNullOrEmpty(this.CurrencyCode) && Xrate > 0 && PaymentAmount > 0)
            {
                PaymentAvailaible = ApplyCash(PaymentAmount, OrderNumber, true);
            }
            return (PaymentAvailaible == 0);
        }

        public override bool AddOrderLineToPayWithReceipt(string OrderNumber, int OrderLineNumber, decimal PaymentAmount)
        {
            // Order numbers starting with "0" are the generated unapplied-receipt numbers (see
            // CreateUnappliedReceiptTransaction), and line numbers below 1 are rejected. All of
            // these return false without a query. The line's ship-to, product, subsystem, invoice
            // and exchange-rate data then come from ORDER_DETAIL.
            if (!string.IsNullOrEmpty(OrderNumber) && !OrderNumber.StartsWith("0") && OrderLineNumber > 0)
            {
                string sql = string.Format(@"SELECT SHIP_MASTER_CUSTOMER_ID, SHIP_SUB_CUSTOMER_ID, PRODUCT_ID, SUBSYSTEM, INVOICE_NO, INVOICE_DATE, CURRENCY_CODE, XRATE, XRATE_DATE FROM ORDER_DETAIL WHERE ORDER_NO = {0} AND ORDER_LINE_NO = {1}", Functions.QuoteString(OrderNumber), OrderLineNumber);
                DataSet ds = Global.GetDataSet(this.BusinessContext, new Milerel.DataAccess.SimpleRequest("ORDER_DETAIL", sql));
                if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
                {
                    string InvoiceNumber = string.Empty;
                    DateTime InvoiceDate = DateTime.MinValue;
                    // A missing invoice number or date becomes empty string or DateTime.MinValue
                    // rather than failing.
                    if (!(ds.Tables[0].Rows[0]["INVOICE_NO"] == System.DBNull.Value))
                        InvoiceNumber = ds.Tables[0].Rows[0]["INVOICE_NO"].ToString();
                    if (!(ds.Tables[0].Rows[0]["INVOICE_DATE"] == System.DBNull.Value))
                        InvoiceDate = (DateTime)ds.Tables[0].Rows[0]["INVOICE_DATE"];

                    int ShipSubCustomerId;
                    long ProductId;
                    decimal XRate;
                    DateTime XRateDate;
                    // All four columns must parse. A null value reads as empty text, fails its
                    // TryParse and makes the whole call return false, so a line without an
                    // exchange-rate date cannot be paid this way.
                    if (Int32.TryParse(ds.Tables[0].Rows[0]["SHIP_SUB_CUSTOMER_ID"].ToString(), out ShipSubCustomerId) && Int64.TryParse(ds.Tables[0].Rows[0]["PRODUCT_ID"].ToString(), out ProductId) && Decimal.TryParse(ds.Tables[0].Rows[0]["XRATE"].ToString(), out XRate) && DateTime.TryParse(ds.Tables[0].Rows[0]["XRATE_DATE"].ToString(), out XRateDate))
                    {
                        return AddOrderLineToPayWithReceipt(OrderNumber, OrderLineNumber, PaymentAmount, ds.Tables[0].Rows[0]["SHIP_MASTER_CUSTOMER_ID"].ToString(), ShipSubCustomerId, ProductId, ds.Tables[0].Rows[0]["SUBSYSTEM"].ToString(), InvoiceNumber, InvoiceDate, ds.Tables[0].Rows[0]["CURRENCY_CODE"].ToString(), XRate, XRateDate);
                    }

                }
            }
            return false;
        }

        public override bool AddOrderLineToPayWithReceipt(string OrderNumber, int OrderLineNumber, decimal PaymentAmount, string ShipMasterCustomerId, int ShipSubCustomerId, long ProductId, string Subsystem, string InvoiceNumber, DateTime InvoiceDate, string CurrencyCode, decimal XRate, DateTime XRateDate)
        {
            // Any existing row for the same order and line is removed first and its amount taken
            // back out of ActualAmount, so calling again replaces the row rather than adding to
            // it. Example: a receipt of 100.00 with a -30.00 row for the line, paid 50.00 now.
            // Removal leaves 70.00, and the new row brings it to 120.00.
            this.RemoveTransactionIfExists(OrderNumber, OrderLineNumber);

            // The new row always gets transaction type "1" and the receipt's batch, application,
            // date and comments.
            ARTransaction ARTransactionChildRow = (ARTransaction)this.Transactions.Add();
            ARTransactionChildRow.Batch = this.Batch;
            ARTransactionChildRow.Application = this.Application;
            ARTransactionChildRow.TransactionDate = this.ReceiptDate;
            ARTransactionChildRow.PaymentCurrencyCode = CurrencyCode;
            // PaymentXrate is the receipt's own rate, while Xrate is the order line's rate passed
            // in by the caller.
            ARTransactionChildRow.PaymentXrate = this.Xrate;
            ARTransactionChildRow.TransactionTypeCode = "1";
            ARTransactionChildRow.BillMasterCustomerId = BillMasterCustomerId;
            ARTransactionChildRow.BillSubCustomerId = BillSubCustomerId;
            ARTransactionChildRow.ActualCurrencyCode = CurrencyCode;
            ARTransactionChildRow.Xrate = XRate;
            ARTransactionChildRow.XrateDate = XRateDate;
            ARTransactionChildRow.Comments = this.Comments;
            ARTransactionChildRow.OrderNumber = OrderNumber;
            ARTransactionChildRow.OrderLineNumber = OrderLineNumber;
            ARTransactionChildRow.ShipMasterCustomerId = ShipMasterCustomerId;
            ARTransactionChildRow.ShipSubCustomerId = ShipSubCustomerId;
            ARTransactionChildRow.ProductId = ProductId;
            ARTransactionChildRow.Subsystem = Subsystem;
            ARTransactionChildRow.InvoiceNumber = InvoiceNumber;
            ARTransactionChildRow.InvoiceDate = InvoiceDate;
            // Transaction amounts are stored negative and the receipt total positive;
            // SetReceiptAmount and CreateUnappliedReceiptTransaction use the same sign rule.
            ARTransactionChildRow.PaymentAmount = PaymentAmount * -1;
            ARTransactionChildRow.ActualAmount = PaymentAmount * -1;
            ARTransactionChildRow.BaseAmount = PaymentAmount * -1;
            ActualAmount = ActualAmount + PaymentAmount;
            return true;
        }

        public override bool SetCreditCardInfo(string CardNumber, int ExpirationMonth, int ExpirationYear, string Cvv2, int IssuerNumber, DateTime StartDate, long ProfileId,
            bool ManualAuthorization, string ManualAuthorizationCode, string NameOnCard, string BillingAddressStreet, string BillingAddressCity, string BillingAddressState,
            string BillingAddressPostalCode, string BillingAddressCountryCode, bool Autorenew, bool SaveCreditCard)
        {
            // The bill-to customer is synced first so billing defaults can come from the payor.
            // Everything from any earlier card or eCheck is then cleared before the new values are
            // set. A positive ProfileId loads number, dates and address from the payor's stored
            // card profile and ignores CardNumber, IssuerNumber and StartDate.
            this.SetBillMasterCustomer();
            this.ClearCreditCardAndEcheckInfo();
            this.CCManualAuthFlag = ManualAuthorization;
            this.CCManualAuthorizationCode = ManualAuthorizationCode;
            this.Autorenew = Autorenew;
            this.SaveCreditCard = SaveCreditCard;
            this.CreditCardFlag = true;
            if (ProfileId > 0)
            {
                this.RetrieveCreditCardOfRecord(ProfileId);
            }
            else
            {
                this.CCReferenceDecrypted = CardNumber;
                // CCReference holds the masked form of the entered number, while
                // CCReferenceDecrypted keeps the full digits. Several checks compare the two, so
                // they must stay in step.
                this.CCReference = Functions.GetMaskedCreditCardNo(CCReferenceDecrypted);
                this.CCIssuerNumber = IssuerNumber;
                this.CCStartDate = StartDate;
            }

            // An empty NameOnCard makes the billing details come from the payor instead of from
            // the arguments given here.
            this.SetPayorBillingInformation(NameOnCard, BillingAddressStreet, BillingAddressCity, BillingAddressState, BillingAddressPostalCode, BillingAddressCountryCode);
            this.Cvv2Number = Cvv2;
            // Months outside 1–12 leave CCExpirationDate at the DateTime.MinValue set by the clear
            // above, and ValidateExpirationDate skips that value.
            if (ExpirationMonth > 0 && ExpirationMonth < 13)
                this.SetExpirationDate(ExpirationMonth, ExpirationYear);

            return true;
        }

        public override bool SetECheckInfo(string RoutingNumber, string AccountNumber, string CheckType, string CheckNumber,
            string PersonalIDType, string DriversLicenseNumber, string DriversLicenseState, string FederalTaxId,
            DateTime DateOfBirth, string AccountHolderName, string BillingAddressStreet, string BillingAddressCity,
            string BillingAddressState, string BillingAddressPostalCode, string BillingAddressCountryCode, string EmailAddress, string PhoneNumber)
        {
            // Unlike SetCreditCardInfo, existing card fields are not cleared here; only
            // CreditCardFlag is turned off. The routing-number setter strips hyphens, spaces and
            // underscores. An empty AccountHolderName makes the billing name, address, email and
            // phone come from the payor.
            this.BankRoutingNumber = RoutingNumber;
            this.BankAccountNumber = AccountNumber;
            this.CheckTypeCode = CheckType;
            this.CheckReference = CheckNumber;
            this.PersonalIdentifier = PersonalIDType;
            this.DriversLicenseNumber = DriversLicenseNumber;
            this.DriversLicenseStateCode = DriversLicenseState;
            this.FederalTaxId = FederalTaxId;
            this.BirthDate = DateOfBirth;
            this.SetPayorBillingInformation(AccountHolderName, BillingAddressStreet, BillingAddressCity, BillingAddressState, BillingAddressPostalCode, BillingAddressCountryCode, EmailAddress, PhoneNumber);
            this.CreditCardFlag = false;
            return true;
        }

        /// <summary>
        /// Gets the Base Currency
        /// </summary>
        public string BaseCurrency
        {
            // Read from the organization cache on every access; no value is kept on the receipt.
            get { return Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData(this.BusinessContext, this.OrganizationId).CurrencyCode; }
        }

        /// <summary>
        /// Sets the default Batch Number and Receipt Date.
        /// </summary>
        public void SetDefaultBatchInfo()
        {
            // The current open batch becomes the receipt's batch and date unless it is an
            // adjustment or refund batch, in which case Batch is left as it is.
            if (this.CurrentOpenBatchInfo != null && this.CurrentOpenBatchInfo.BatchTypeCode != "ADJUSTMENT" && this.CurrentOpenBatchInfo.BatchTypeCode != "REFUND")
            {
                this.Batch = this.CurrentOpenBatchInfo.BatchId;
                this.ReceiptDate = this.CurrentOpenBatchInfo.BatchDate;
            }
        }

        /// <summary>
        /// Sets up the standard comment to be used for a receipt.
        /// </summary>
        /// <returns>generated comment</returns>
        public string GetReceiptComments()
        {
            string generatedComment = string.Empty;
            // Example: receipt type "CHK" with a cached description D gives "D - CHK". Without the
            // cached entry it gives "Receipt - CHK", and with no receipt type the result is empty
            // string.
            if (!string.IsNullOrEmpty(this.ReceiptTypeCode))
            {
                generatedComment = "Receipt";
                if (Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(this.BusinessContext, "FAR", "TXN_TYPE", "1") != null)
                    generatedComment = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(this.BusinessContext, "FAR", "TXN_TYPE", "1").Description;

                generatedComment = generatedComment + " - " + this.ReceiptTypeCode;
            }

            return generatedComment;
        }

        public virtual void SetExchangeRate()
        {
            // Rate and date are reset first. A batch, type or currency that cannot be resolved
            // then leaves Xrate at 0, which Validate and AddOrderToPayWithReceipt read as "no
            // rate" and skip their calculations.
            this.Xrate = 0;
            this.XrateDate = DateTime.MinValue;

            if (!string.IsNullOrEmpty(this.Batch) && !string.IsNullOrEmpty(this.ReceiptTypeCode) && !string.IsNullOrEmpty(this.CurrencyCode))
            {
                if (this.CurrentOpenBatchInfo != null && this.CurrentOpenBatchInfo.BatchId == this.Batch && this.CurrentOpenBatchInfo.Details[this.ReceiptTypeCode, this.CurrencyCode] != null)
                {
                    this.Xrate = this.CurrentOpenBatchInfo.Details[this.ReceiptTypeCode, this.CurrencyCode].XRate;
                    this.XrateDate = this.CurrentOpenBatchInfo.Details[this.ReceiptTypeCode, this.CurrencyCode].XRateDate;
                }
                else if (this.BatchDetail != null)
                {
                    this.Xrate = this.BatchDetail.Xrate;
                    this.XrateDate = this.BatchDetail.XrateDate;
                }
            }
        }

        public virtual void AddReceiptPostingRequest(Milerel.DataAccess.RequestSet requestSet)
        {
            // Adds at most one distribution request and, for reversals, the batch-detail update.
            // It runs inside GetCommands after the base commands, so the request set already holds
            // this save's inserts.
            bool postedFlag = false;
            if (this.ObjectState == BusinessObjectState.Modified && Convert.ToString(this.get_GetOriginalPropertyValue("ReceiptStatusCode")) != "C" & this.ReceiptStatusCode == "C")
            {
                // The reversal is distributed only when this save inserts transaction rows.
                if (ReversedReceiptCanBeDistributed(requestSet))
                {
                    requestSet.Add(new Milerel.DataAccess.SimpleRequest("Post Receipt", string.Format("usp_DistributeReceipt {0},'REVERSE_RECEIPT',{1},0", this.ReceiptNumber, Functions.QuoteString(this.AddModOperatorAlias.ToUpper()))));
                }
                // Uses the totals that UpdateBatchDetailCountAndAmount computed before the save,
                // and clears the flag so the update goes out only once.
                if (_UpdateBatchDetail == true)
                {
                    Milerel.DataAccess.SimpleRequest req = new Milerel.DataAccess.SimpleRequest("Update Batch Detail", CommandToUpdateBatchDetailTable());
                    requestSet.Add(req);
                    _UpdateBatchDetail = false;
                }
            }
            else if ((this.ObjectState == BusinessObjectState.Added || ObjectState == BusinessObjectState.Modified) || (!postedFlag && ((this.Transactions.Count > this.GetReceiptTransactionCount(this.BusinessContext)))))
            {
                // A receipt that is already posted is distributed again only when more
                // transactions are in memory than in the database. The status must be "A", and
                // either the application code is "LCK001" or the batch type is one of the three
                // listed types.
                if ((!PostedFlag || (PostedFlag && (this.Transactions.Count > this.GetReceiptTransactionCount(this.BusinessContext)))) && Utilities.StringsEqual(this.ReceiptStatusCode, "A") && ((this.Application.ToUpper() == "LCK001") || (this.BatchInfo != null && Utilities.StringInArr(this.BatchInfo.BatchTypeCode, new string[] { "DIRECT_POSTING", "RAPID_DIRECT", "ECOMMERCE" }))))
                {
                    // The stored procedure receives the receipt number, an action name and the
                    // quoted operator alias in upper case.
                    requestSet.Add(new Milerel.DataAccess.SimpleRequest("Post Receipt", string.Format("usp_DistributeReceipt {0},'POST_NEW_RECEIPT',{1},0", this.ReceiptNumber, Functions.QuoteString(this.AddModOperatorAlias.ToUpper()))));
                }
            }
        }

        private string CommandToUpdateBatchDetailTable()
        {
            // Builds an UPDATE that overwrites the five batch-detail columns with totals already
            // computed, rather than adding to them. The target row is keyed by organization, unit,
            // batch, receipt type and currency.
            StringBuilder str_Sql = new StringBuilder();
            str_Sql.Append("Update FAR_BATCH_DETAIL set CALCULATED_COUNT = ");
            str_Sql.Append(_CalculatedCount);
            str_Sql.Append(", BASE_CALCULATED_AMOUNT = ");
            str_Sql.Append(Functions.InvariantDecimal(_BaseCalculatedAmount));
            str_Sql.Append(", ACTUAL_CALCULATED_AMOUNT = ");
            str_Sql.Append(Functions.InvariantDecimal(_ActualCalculatedAmount));
            str_Sql.Append(", BASE_DEFERRED_AMOUNT = ");
            str_Sql.Append(Functions.InvariantDecimal(_BaseDeferredAmount));
            str_Sql.Append(", ACTUAL_DEFERRED_AMOUNT = ");
            str_Sql.Append(Functions.InvariantDecimal(_ActualDeferredAmount));
            str_Sql.Append(" where ORG_ID = ");
            str_Sql.Append(Functions.QuoteString(this.OrganizationId));
            str_Sql.Append(" and ORG_UNIT_ID = ");
            str_Sql.Append(Functions.QuoteString(this.OrganizationUnitId));
            str_Sql.Append(" and BATCH = ");
            str_Sql.Append(Functions.QuoteString(this.Batch));
            str_Sql.Append(" and RECEIPT_TYPE_CODE = ");
            str_Sql.Append(Functions.QuoteString(this.ReceiptTypeCode));
            str_Sql.Append(" and CURRENCY_CODE = ");
            str_Sql.Append(Functions.QuoteString(this.CurrencyCode));

            return str_Sql.ToString();
        }

        public override string ReverseReceiptAndSave(DateTime TransactionDate, string comments)
        {
            // Returns "VALIDATION" when an issue must be answered first, "SUCCESS" when the root
            // container saved, and "FAILURE" otherwise. A settled card receipt needs two calls:
            // the first raises the chargeback prompt, and the second goes ahead unless the answer
            // was No. Posted transactions are then offset by new rows, and the whole object graph
            // is saved here.
            ArrayList txns = new ArrayList();
            Milerel.API.Generated.AccountingInfo.ARTransaction[] FoundTransactions = null;
            Milerel.API.Generated.AccountingInfo.ARTransaction newTransaction;
            string functionResult = "VALIDATION";
            // The transactions are reloaded from the database, dropping unsaved edits, so the
            // offsets mirror exactly what was posted.
            this.Transactions.Clear();
            ((BusinessObjectCollection)this.Transactions).IsFilled = false;
            ((BusinessObjectCollection)this.Transactions).Fill(false, true, false);
            bool creditCardFlag = false;
            bool paypalFlag = false;
            bool transactionSettledFlag = false;

            string comment = string.Empty;
            if (ReceiptTypeInfo != null)
            {
                creditCardFlag = this.ReceiptTypeInfo.CreditCardReceiptFlag;
                paypalFlag = ReceiptTypeInfo.PaymentHandler == "PAYPAL";
                // Settlement is checked only for card receipts or for receipts whose type uses the
                // handler compared just above. Any other receipt type is reversed without the
                // chargeback prompt.
                transactionSettledFlag = creditCardFlag || paypalFlag ? (this.IsPreSettled || IsCreditCardTransactionSettled()) : false;
            }
            ValidationIssues.Remove(IssueBase.GetIssueKey("CC_PENDING_AUTHORIZATION_RESPONSE_ISSUE", this, null));
            // On the first pass the prompt is raised and "VALIDATION" returned. On a later pass, a
            // No answer resets the responses and stops again. Any other answer falls through, and
            // the prompt is removed before processing continues.
            if (transactionSettledFlag)
            {
                string key = null;
                key = (IssueBase.GetIssueKey("CC_CHARGEBACK_SETTLED_RECEIPT_ISSUE", this, creditCardFlag ? "Credit Card" : "Paypal"));
                IssueBase Issue = null;
                Issue = ValidationIssues[key];
                if (Issue == null)
                {
                    ValidationIssues.Assert(true, new IssueBase("CC_CHARGEBACK_SETTLED_RECEIPT_ISSUE", this, null, new string[] { creditCardFlag ? "Credit Card" : "Paypal" }));
                    functionResult = "VALIDATION";
                    return functionResult;
                }
                if ((Issue != null))
                {
                    if (Issue.Responded && Issue.Responses[StandardResponseEnum.No] != null && Issue.Response.Value == Issue.Responses[StandardResponseEnum.No].Value)
                    {
                        Issue.Responses.ResetResponded();
                        functionResult = "VALIDATION";
                        return functionResult;
                    }
                }
            }
            ValidationIssues.Remove(IssueBase.GetIssueKey("CC_CHARGEBACK_SETTLED_RECEIPT_ISSUE", this, null));

            // While authorization recycling is active, each request answer with an authorization
            // reference gets a reversal-sale secondary transaction, and the recycling end date is
            // cleared. An answer without a reference stops with the pending-authorization issue,
            // even if earlier answers in the loop were already reversed.
            if (this.AuthorizationRecyclingEndDate != DateTime.MinValue)
            {
                foreach (Generated.CreditCardInfo.CreditCardReqAnswer CreditCardReqAnswerChildRow in CreditCardReqAnswers.Expand())
                {
                    if (!string.IsNullOrEmpty(CreditCardReqAnswerChildRow.AuthReference))
                    {
                        this.CreditCardInterface.PerformSecondaryTransaction(BusinessContext, CreditCardReqAnswerChildRow.CreditCardReqAnswerId, CreditCardReqAnswerChildRow.CustomerCreditCardProfileId, RequestType.ReversalSale, CreditCardReqAnswerChildRow.ActualAmount, CreditCardReqAnswerChildRow.BaseAmount, string.Empty, CreditCardReqAnswerChildRow.ReceiptNumber, CreditCardReqAnswerChildRow.OriginalReceiptNumber, 0, "FAR003b", ref comment, 0, "N");
                        this.AuthorizationRecyclingEndDate = DateTime.MinValue;
                    }
                    else
                    {
                        ValidationIssues.Assert(true, new IssueBase("CC_PENDING_AUTHORIZATION_RESPONSE_ISSUE", this, null, new string[] { "receipt", "reversed" }));
                        functionResult = "VALIDATION";
                        return functionResult;
                    }
                }
            }

            // Only posted transactions of types "1", "3" and "9" are reversed; every other type is
            // left as it is.
            foreach (Milerel.API.Generated.AccountingInfo.ARTransaction transaction in Transactions.Expand())
            {
                switch (transaction.TransactionTypeCode)
                {
                    case "1":
                    case "3":
                    case "9":
                        if (transaction.PostedFlag)
                        {
                            txns.Add(transaction);
                        }
                        break;
                }
            }

            FoundTransactions = (Milerel.API.Generated.AccountingInfo.ARTransaction[])txns.ToArray(typeof(Milerel.API.Generated.AccountingInfo.ARTransaction));
            // The status is set to "C" before the offsets are added. This is the change that
            // Validate and AddReceiptPostingRequest detect as a reversal.
            ReceiptStatusCode = "C";

            foreach (Milerel.API.Generated.AccountingInfo.ARTransaction oReceiptTransactionToReverse in FoundTransactions)
            {
                // Rows of type "9", the type ResetDeferredAmountAndTransctionTypes gives deferred
                // lines, are not offset. Instead, the existing row with the same transaction
                // number is zeroed in place.
                if (Utilities.StringsEqual(oReceiptTransactionToReverse.TransactionTypeCode, "9"))
                {
                    newTransaction = Transactions.Find(delegate(Milerel.API.Generated.AccountingInfo.ARTransaction x) { return x.ARTransactionNumber == oReceiptTransactionToReverse.ARTransactionNumber; });
                    if (newTransaction != null)
                    {
                        newTransaction.BaseAmount = 0;
                        newTransaction.ActualAmount = 0;
                        newTransaction.PaymentAmount = 0;
                    }
                }
                else
                {
                    newTransaction = this.Transactions.Add();
                    newTransaction.OrderNumber = oReceiptTransactionToReverse.OrderNumber;
                    newTransaction.OrderLineNumber = oReceiptTransactionToReverse.OrderLineNumber;
                    newTransaction.ProductId = oReceiptTransactionToReverse.ProductId;
                    newTransaction.Subsystem = oReceiptTransactionToReverse.Subsystem;
                    // Batch choice for an offset row. The same date as the receipt keeps the
                    // receipt's batch. A different date uses the current open batch if financial
                    // batches exist and it is an adjustment batch; otherwise the batch is set to
                    // null. If either date is DateTime.MinValue, the new row keeps its default
                    // batch.
                    if (this.ReceiptDate.Date != DateTime.MinValue && TransactionDate.Date != DateTime.MinValue && this.ReceiptDate.Date == TransactionDate.Date)
                    {
                        newTransaction.Batch = this.Batch;
                    }
                    else if (this.ReceiptDate.Date != DateTime.MinValue && TransactionDate.Date != DateTime.MinValue && this.ReceiptDate.Date != TransactionDate.Date)
                    {
                        if (Global.FinancialBatches.Exists(BusinessContext) && this.CurrentOpenBatchInfo.BatchTypeCode == TIMSS.Enumerations.AccountingInfo.BatchType.ADJUSTMENT.ToString())
                        {
                            newTransaction.Batch = this.CurrentOpenBatchInfo.BatchId;
                        }
                        else
                        {
                            newTransaction.SetNull("Batch");
                        }
                    }
                    newTransaction.TransactionDate = TransactionDate;
                    // Offset rows carry their own application code, while organization, invoice,
                    // customers, receipt number and type are copied from the posted row.
                    newTransaction.Application = "FAR003a";
                    newTransaction.OrganizationId = oReceiptTransactionToReverse.OrganizationId;
                    newTransaction.OrganizationUnitId = oReceiptTransactionToReverse.OrganizationUnitId;
                    newTransaction.InvoiceNumber = oReceiptTransactionToReverse.InvoiceNumber;
                    newTransaction.InvoiceDate = oReceiptTransactionToReverse.InvoiceDate;
                    newTransaction.BillMasterCustomerId = oReceiptTransactionToReverse.BillMasterCustomerId;
                    newTransaction.BillSubCustomerId = oReceiptTransactionToReverse.BillSubCustomerId;
                    newTransaction.ShipMasterCustomerId = oReceiptTransactionToReverse.ShipMasterCustomerId;
                    newTransaction.ShipSubCustomerId = oReceiptTransactionToReverse.ShipSubCustomerId;
                    newTransaction.ReceiptNumber = oReceiptTransactionToReverse.ReceiptNumber;
                    newTransaction.TransactionTypeCode = oReceiptTransactionToReverse.TransactionTypeCode;
                    newTransaction.Xrate = oReceiptTransactionToReverse.Xrate;
                    newTransaction.XrateDate = oReceiptTransactionToReverse.XrateDate;
                    newTransaction.ActualCurrencyCode = oReceiptTransactionToReverse.ActualCurrencyCode;
                    // Each amount is negated, so a posted payment of -50.00 is offset by +50.00.
                    // Rates and currencies are copied, so base and actual amounts cancel exactly.
                    newTransaction.BaseAmount = oReceiptTransactionToReverse.BaseAmount * -1;
                    newTransaction.ActualAmount = oReceiptTransactionToReverse.ActualAmount * -1;
                    newTransaction.PaymentCurrencyCode = oReceiptTransactionToReverse.PaymentCurrencyCode;
                    newTransaction.PaymentXrate = oReceiptTransactionToReverse.PaymentXrate;
                    newTransaction.PaymentAmount = oReceiptTransactionToReverse.PaymentAmount * -1;
                    newTransaction.PostedFlag = false;

                    switch (newTransaction.TransactionTypeCode)
                    {
                        case "1":
                            newTransaction.Comments = "Receipt Reversed " + comments;
                            break;
                        case "3":
                            newTransaction.Comments = "Transfer Reversed " + comments;
                            break;
                        default:
                            newTransaction.Comments = "Deferred Payment Reversed " + comments;
                            break;
                    }

                    // The general-ledger transaction number is copied from the posted row.
                    newTransaction.GLTransactionNumber = oReceiptTransactionToReverse.GLTransactionNumber;

                    this.Transactions.Add(newTransaction);
                }
            }
            // Batch-detail totals are computed before saving because the save runs GetCommands,
            // whose posting request writes them. Without a root container the result is "FAILURE"
            // and nothing is saved.
            this.UpdateBatchDetailCountAndAmount();
            if (this.RootObject.Container != null && this.RootObject.Container.Save()) functionResult = "SUCCESS";
            else functionResult = "FAILURE";
            return functionResult;
        }

        private bool IsCreditCardTransactionSettled()
        {
            // The result starts as settled, and only approved sale-type or PRE-AUTH answers can
            // change it. Sale types win over PRE-AUTH, and the last matching answer's settlement
            // number decides, with a number above 0 meaning settled. Example: an approved SALE
            // with settlement number 0 gives false, while a lone approved PRE-AUTH numbered 17
            // gives true.
            bool functionReturnValue = false;
            bool approvedFound = false;
            bool saleFound = false;
            bool preauthFound = false;
            long ApprovedSaleNo = 0;
            long ApprovedPreAuthNo = 0;

            functionReturnValue = true;
            foreach (CreditCardReqAnswer ReqAnswer in CreditCardReqAnswers.Expand())
            {
                if (ReqAnswer.ApprovedFlag)
                {
                    approvedFound = true;
                    if (ReqAnswer.ReqTypeCode == "PRE-SALE" || ReqAnswer.ReqTypeCode == "SALE" || ReqAnswer.ReqTypeCode == "MANUAL-AUTH")
                    {
                        saleFound = true;
                        ApprovedSaleNo = ReqAnswer.SettlementNumber;
                    }
                    else if (ReqAnswer.ReqTypeCode == "PRE-AUTH")
                    {
                        preauthFound = true;
                        ApprovedPreAuthNo = ReqAnswer.SettlementNumber;
                    }
                }
                else if (ReqAnswer.ReceiptNumber > 0)
                {
                    // A declined answer tied to a receipt while authorization recycling is active
                    // returns false at once, before any approved answers are weighed.
                    if (AuthorizationRecyclingEndDate != DateTime.MinValue)
                    {
                        return false;
                    }
                }
            }

            if (saleFound)
            {
                functionReturnValue = ApprovedSaleNo > 0;
            }
            else if (preauthFound)
            {
                functionReturnValue = ApprovedPreAuthNo > 0;
            }
            return functionReturnValue;
        }

        private void UpdateBatchDetailCountAndAmount()
        {
            // Totals are updated only for reversals in the current open batch of the user's own
            // organization and unit, with that batch open or transferred. Without financial
            // batches the compared batch id stays empty, so nothing changes.
            string batch = string.Empty;
            if (BatchInfo == null)
                return;

            if (Global.FinancialBatches.Exists(BusinessContext))
            {
                batch = this.CurrentOpenBatchInfo.BatchId;
            }

            if (Batch == batch && OrganizationId == BusinessContext.OrgId && OrganizationUnitId == BusinessContext.OrgUnitId &&
                (BatchInfo.BatchStatus == TIMSS.Enumerations.AccountingInfo.BatchStatus.Open || BatchInfo.BatchStatus == TIMSS.Enumerations.AccountingInfo.BatchStatus.Transferred))
            {
                foreach (ARBatchDetail ARBatchDetailChildRow in BatchInfo.Details.Expand())
                {
                    if (ARBatchDetailChildRow.OrganizationId == OrganizationId &&
                        ARBatchDetailChildRow.OrganizationUnitId == OrganizationUnitId &&
                        ARBatchDetailChildRow.Batch == Batch &&
                        ARBatchDetailChildRow.ReceiptTypeCode == ReceiptTypeCode &&
                        ARBatchDetailChildRow.CurrencyCode == CurrencyCode)
                    {
                        // Reverse Receipt will reverse the entire receipt so, reduce count by one, reduce the actual and base amount by entirety  
                        _CalculatedCount = ARBatchDetailChildRow.CalculatedCount - 1;
                        // Example: a detail row with count 12 and a base total of 1,200.00,
                        // reversing a receipt with base amount 100.00, gives count 11 and a base
                        // total of 1,100.00. The deferred totals drop by this receipt's deferred
                        // amounts in the same way.
                        _BaseCalculatedAmount = ARBatchDetailChildRow.BaseCalculatedAmount - BaseAmount;
                        _ActualCalculatedAmount = ARBatchDetailChildRow.ActualCalculatedAmount - ActualAmount;
                        _BaseDeferredAmount = ARBatchDetailChildRow.BaseDeferredAmount - BaseDeferredAmount;
                        _ActualDeferredAmount = ARBatchDetailChildRow.ActualDeferredAmount - ActualDeferredAmount;
                        // Only the first matching detail row is used, and the flag tells
                        // AddReceiptPostingRequest to write the result.
                        _UpdateBatchDetail = true;
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Gets the number of transactions in DB.
        /// </summary>
        /// <param name="businessContext">The business context.</param>
        /// <returns></returns>
        public virtual long GetReceiptTransactionCount(BusinessContext businessContext)
        {
            // Newly added rows have nothing stored yet, so 0 is returned without a query.
            // Otherwise the count of FAR_TXN rows for this receipt number is read once and cached
            // in _TransactionCount, so transactions saved later are not reflected.
            if (SourceRow.RowState == DataRowState.Added)
            {
                return 0;
            }
            else
            {
                if (_TransactionCount == null)
                {
                    TIMSS.SqlObjects.RowCountRequest request = new TIMSS.SqlObjects.RowCountRequest("FAR_TXN");
                    request.Tables.Add("FAR_TXN", "FAR_TXN");
                    request.QueryParameters.Add("FAR_TXN", "RECEIPT_NO", "RECEIPT_NO", ReceiptNumber);
                    IQueryResult result = Global.App.Execute(businessContext, request);
                    if (result.Success && result.DataSet.Tables.Count > 0)
                    {
                        _TransactionCount = Convert.ToInt64(result.DataSet.Tables[0].Rows[0][0]);
                    }
                }

                return _TransactionCount.Value;
            }
        }

        /// <summary>
        /// Checks if any transaction to be distribute.
        /// </summary>
        /// <param name="oRequestSet"></param>
        /// <returns></returns>
        private bool ReversedReceiptCanBeDistributed(Milerel.DataAccess.RequestSet oRequestSet)
        {
            // True when any request in the set contains "INSERT FAR_TXN" in its SQL, compared in
            // upper case, which means this save writes transaction rows.
            bool retVal = false;
            foreach (IRequest oIRequest in oRequestSet)
            {
                if (oIRequest.SQL.ToUpper().Contains("INSERT FAR_TXN"))
                {
                    retVal = true;
                    break;
                }
            }
            return retVal;
        }

        /// <summary>
        /// This method adds request to the request set to update for autorenew credit CC infor
        /// </summary>
        /// <param name="requestSet"></param>
        public void AddRequestToUpdateAutoRenewCCForOrderDetails(Milerel.DataAccess.RequestSet requestSet)
        {
            // Only a new card receipt flagged for auto-renewal, on a batch that is not
            // pre-settled, adds the stored-procedure call keyed by receipt number.
            if (IsNewObjectFlag && Autorenew && CreditCardFlag && !IsPreSettled)
            {
                requestSet.Add(new Milerel.DataAccess.SimpleRequest("UpdateAutoRenewCCInfo"
                    , string.Format("usp_UpdateAutoRenewCCInfo {0}", ReceiptNumber)));
            }
        }

        /// <summary>
        /// Sets the expiration date.
        /// </summary>
        /// <param name="ExpirationMonth">The expiration month.</param>
        /// <param name="ExpirationYear">The expiration year.</param>
        public void SetExpirationDate(int ExpirationMonth, int ExpirationYear)
        {
            // The date is reset first so invalid input leaves DateTime.MinValue. The stored date
            // is the last day of the month: the first of the month, plus one month, minus one day.
            // Month 4 gives the 30th and month 2 gives the 28th or 29th. DateTime rejects values
            // such as month 13 with an exception, which is logged and swallowed.
            this.CCExpirationDate = DateTime.MinValue;

            try
            {
                this.CCExpirationDate = new DateTime(ExpirationYear, ExpirationMonth, 1).AddMonths(1).AddDays(-1);
            }
            catch
            {
                _logger.Error(string.Format("Invalid Expiration Year or Month. Values {0}, {1}", ExpirationMonth, ExpirationYear));
            }
        }

        public Milerel.API.Core.CCProcessingInterface CreditCardInterface
        {
            get
            {
                // The field is typed as the interface, but this getter is the only place it is
                // assigned, so the cast to the concrete class holds.
                if (_CreditCardInterface == null)
                {
                    _CreditCardInterface = new Milerel.API.Core.CCProcessingInterface();
                }
                return (Milerel.API.Core.CCProcessingInterface)_CreditCardInterface;
            }
        }

        public ARBatchDetail BatchDetail
        {
            get
            {
                // The cached detail is refilled whenever the batch, receipt type or currency
                // differs from it. FillBatchDetail replaces the cache only on an exact single
                // match, so after a failed lookup the old value (or null) is returned and the next
                // read queries again.
                if (_ARBatchDetail == null || (_ARBatchDetail.Batch != this.Batch || _ARBatchDetail.ReceiptTypeCode != this.ReceiptTypeCode) || _ARBatchDetail.CurrencyCode != CurrencyCode)
                    FillBatchDetail();

                return this._ARBatchDetail;
            }
        }

        public bool IsBatchValid()
        {
            // An empty batch returns false without touching the batch issue. A batch that cannot
            // be loaded is reported as not existing. For a loaded batch the helper decides, and
            // the posted-batch message applies only when the helper rejects it.
            string invalidMessage = "Invalid Batch";
            bool IsBatchValid = false;
            if (string.IsNullOrEmpty(Batch))
                return IsBatchValid;

            if (BatchInfo == null)
                invalidMessage = string.Format("Batch {0} does not exist.", Batch);
            else
            {
                IsBatchValid = AccountingCommon.HelperObject.IsBatchValid(this.BusinessContext, this.Batch);
                invalidMessage = string.Format("Batch {0} has been posted and cannot be used.", Batch);
            }
            this.ValidationIssues.Assert(!IsBatchValid, new IssueBase("PAYMENT_INVALID_BATCH_ISSUE", this, null, new string[] { invalidMessage }));

            return IsBatchValid;
        }

        /// <summary>
        /// Gets the receipt batch value.
        /// </summary>
        public ARBatch BatchInfo
        {
            get
            {
                // Refilled when the cached batch is missing or differs from Batch. As with
                // BatchDetail, it stays null or stale when no single row matches.
                if (_ARBatch == null || _ARBatch.Batch != this.Batch)
                    FillBatch();

                return this._ARBatch;
            }
        }

        /// <summary>
        /// Fills the batch detail.
        /// </summary>
        public void FillBatchDetail()
        {
            // Uses a read-only collection filtered by organization, unit, batch, receipt type and
            // currency; zero or several matches leave _ARBatchDetail unchanged.
            ARBatchDetails oARBatchDetails = (ARBatchDetails)GetCollectionReadOnly(NamespaceEnum.AccountingInfo, "ARBatchDetails");
            oARBatchDetails.Fill(this.OrganizationId, this.OrganizationUnitId, this.Batch, this.ReceiptTypeCode, this.CurrencyCode);
            if (oARBatchDetails.Count == 1)
                _ARBatchDetail = (ARBatchDetail)oARBatchDetails[0];
        }

        /// <summary>
        /// Fills the batch.
        /// </summary>
        public void FillBatch()
        {
            // Same pattern as FillBatchDetail, keyed only by organization, unit and batch.
            ARBatches oARBatches = (ARBatches)GetCollectionReadOnly(NamespaceEnum.AccountingInfo, "ARBatches");
            oARBatches.Fill(this.OrganizationId, this.OrganizationUnitId, this.Batch);
            if (oARBatches.Count == 1)
                _ARBatch = (ARBatch)oARBatches[0];
        }

        /// <summary>
        /// Gets the Max Credit Card Request Answer ID for the Open Batch.
        /// </summary>
        /// <returns></returns>
        public long MaxRequestAnswerId()
        {
            // Passed as a bound to the request-answer lookups in IsReceiptAuthorized and
            // IsPaymentAuthorizedRequried; 0 when no batch is open.
            if (this.CurrentOpenBatchInfo != null)
            {
                return this.CurrentOpenBatchInfo.MaxCreditCardReqAnswerId;
            }
            else
                return 0;
        }

        /// <summary>
        /// Checks if the Receipt Type and Currency are valid and retreives Batch Detail.
        /// </summary>
        /// <returns>True: Valid; False: Invalid</returns>
        public bool ValidReceiptTypeAndCurrency
        {
            get
            {
                // True when the open batch has a detail for the type and currency pair, or when
                // the stored batch detail can be loaded. IsValidReceipt raises the receipt-type
                // issue when this is false.
                if (this.CurrentOpenBatchInfo != null && this.CurrentOpenBatchInfo.BatchId == Batch && this.CurrentOpenBatchInfo.Details[this.ReceiptTypeCode, this.CurrencyCode] != null)
                    return true;
                else
                {
                    if (this.BatchDetail != null)
                        return true;
                    else
                        return false;
                }
            }
        }

        /// <summary>
        /// Creates Customer Credit Card Profile upon successful Pre-Sale authorization.
        /// </summary>
        /// <param name="PNReference">The PN reference of the authorized Pre-Sale transaction.</param>
        public void CreateCustomerProfile(string PNReference)
        {
            // Profile work happens only for the handler compared below and only when there is a
            // payor. The currency passed to the profile call is always the base currency, because
            // the local variable starts empty.
            Milerel.API.Generated.CustomerInfo.CustomerCreditCardProfile ccp = GetCustomerCreditCardProfile();
            string cardType = string.Empty;
            string message = string.Empty;
            string currencyCode = string.Empty;
            if (string.IsNullOrEmpty(currencyCode))
                currencyCode = this.BaseCurrency;

            if (this.PaymentHandler == "CYBERSOURCE" && this.PayorCustomer != null)
            {
                // With no stored profile yet, the card type must be known first. An
                // authorization-reversal call is then made with the given reference, with cardType
                // serving as the message slot. The method stops unless that slot comes back
                // "Approved" with a reference.
                if (ccp == null && this.ReceiptTypeInfo != null)
                {
                    cardType = AccountingCommon.HelperObject.GetCreditCardType(this.BusinessContext, this.CCReference, "CYBERSOURCE", this.ReceiptTypeInfo.CreditCardTypeCode);
                    if (string.IsNullOrWhiteSpace(cardType))
                        return;

                    this._AuthReference = PNReference;
                    this._AuthCode = string.Empty;

                    CreditCardInterface.Authorize(RequestType.AuthorizationReversal, this, false, this.PaymentHandler, this.MerchantId, this.Application, ref _AuthCode, ref _AuthReference, ref cardType);

                    if (!Utilities.StringsEqual(cardType, "Approved") || string.IsNullOrEmpty(this._AuthReference))
                        return;
                }
                else if (ccp != null && IsCreditCardProfileChanged() && this.ReceiptTypeInfo != null)
                {
                    cardType = AccountingCommon.HelperObject.GetCreditCardType(this.BusinessContext, this.CCReference, "CYBERSOURCE", this.ReceiptTypeInfo.CreditCardTypeCode);
                    if (string.IsNullOrWhiteSpace(cardType))
                        return;
                    long profileId = ccp.CustomerCreditCardProfileId;
                    CreditCardInterface.CustomerProfile(RequestType.ChangeProfileId, this.BusinessContext, PayorCustomer.MasterCustomerId, PayorCustomer.SubCustomerId, this.CCReference, this.CCExpirationDate, this.Cvv2Number, cardType, this.CCName, this.CCAddress1, this.CCCity, this.CCState, this.CCPostalCode, this.CCCountryCode, this.CCStartDate, this.CCIssuerNumber, ccp.ProfileReference, currencyCode, ccp.PaymentHandler, ccp.MerchantId, this.Application, ref _AuthCode, ref _AuthReference, ref message, ref profileId);

                    if (!string.IsNullOrEmpty(message) && message == "Approved" && !string.IsNullOrEmpty(this._AuthReference))
                        message = string.Empty;
                    else if (!string.IsNullOrEmpty(message) && message != "Approved")
                        CreditCardInterface.Authorize(RequestType.AuthorizationReversal, this, false, this.PaymentHandler, this.MerchantId, this.Application, ref _AuthCode, ref _AuthReference, ref cardType);
                    else
                        message = "Could not update Credit Card Profile";
                }
            }
        }

        /// <summary>
        /// Gets the Customer Credit Card Profile based on the Payor ID.
        /// </summary>
        /// <returns></returns>
        public CustomerCreditCardProfile GetCustomerCreditCardProfile()
        {
            // Returns the first stored profile for the payor with the same payment handler, with
            // Vendor as the merchant id, and with the same masked card reference. When multiple
            // profiles are allowed, the receipt's profile id must match too. No payor or no match
            // gives null.
            if (this.PayorCustomer != null)
            {
                Milerel.API.Generated.CustomerInfo.CustomerCreditCardProfiles ccps = (Milerel.API.Generated.CustomerInfo.CustomerCreditCardProfiles)this.GetCollection(NamespaceEnum.CustomerInfo, "CustomerCreditCardProfiles");
                ccps.Filter.Add("MasterCustomerId", this.PayorCustomer.MasterCustomerId);
                ccps.Filter.Add("SubCustomerId", this.PayorCustomer.SubCustomerId.ToString());
                ccps.Filter.Add("PaymentHandler", this.PaymentHandler);
                ccps.Filter.Add("MerchantId", this.Vendor);
                ccps.Filter.Add("CCReference", this.CCReference);
                if (Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetParameterValue<bool>("CCP", "ALLOW_MULTIPLE_CREDIT_CARD_PROFILES"))
                {
                    ccps.Filter.Add("CustomerCreditCardProfileId", this.CustomerCreditCardProfileId.ToString());
                }
                ccps.Fill();

                if (ccps.Count > 0)
                    return ccps[0];
            }

            return null;
        }

        /// <summary>
        /// Checks if the credit card profile information is changed.
        /// </summary>
        /// <returns></returns>
        public bool IsCreditCardProfileChanged()
        {
            // True, meaning a profile must be created or updated, when the payor has no profiles
            // or none matches the handler, Vendor as merchant, card reference and expiration date,
            // plus the profile id when multiple profiles are allowed. It reads the payor's loaded
            // profile collection rather than running a fresh query.
            if (this.PayorCustomer != null && this.PayorCustomer.CustomerCreditCardProfiles.Count > 0)
            {
                if (Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetParameterValue<bool>("CCP", "ALLOW_MULTIPLE_CREDIT_CARD_PROFILES"))
                {
                    return PayorCustomer.CustomerCreditCardProfiles.Find(delegate(CustomerCreditCardProfile x) { return x.PaymentHandler == PaymentHandler && x.MerchantId == this.Vendor && x.CCReference == CCReference && x.CCExpirationDate == CCExpirationDate && x.CustomerCreditCardProfileId == CustomerCreditCardProfileId; }) == null;
                }
                else
                {
                    return PayorCustomer.CustomerCreditCardProfiles.Find(delegate(CustomerCreditCardProfile x) { return x.PaymentHandler == PaymentHandler && x.MerchantId == this.Vendor && x.CCReference == CCReference && x.CCExpirationDate == CCExpirationDate; }) == null;
                }
            }
            else
                return true;
        }

        /// <summary>
        /// Checks if Recurring Gift is one of the ARTransactions in this receipt.
        /// </summary>
        /// <returns></returns>
        public bool IsPaymentTowardsRecurringGift()
        {
            // Only lines of subsystem "FND" are checked, with one database query per such line,
            // stopping at the first product that allows recurring gifts.
            foreach (Milerel.API.Generated.AccountingInfo.ARTransaction arTrans in this.Transactions)
            {
                if (arTrans.Subsystem == "FND")
                {
                    if (Global.RecordExists(this.BusinessContext, "SELECT 1 FROM FND_PRODUCT (nolock) WHERE ALLOW_RECURRING_GIFT_FLAG = 'Y' AND PRODUCT_ID =" + arTrans.ProductId))
                    {
                        return true;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Checks if the Prevalidate Option in the interface parameter set to Yes. If yes authorize bankcard without
        /// any cvv or avs information which will do a card verification, before submitting the monetary expense to bank. 
        /// Ignores AVS and CVV information. 
        /// </summary>
        /// <returns>Yes: True; No: False</returns>
        public bool PerformCardVerificationBeforeAuthorize()
        {
            string ignoreCVV = null;
            string ignoreAVS = null;
            string PreValidate = null;
            // Needs both a handler and a merchant id. Verification is wanted only when "PRE
            // VALIDATE CREDIT CARD" is "Y" and at least one of IGNORE_CVV and IGNORE_AVS is "N".
            // For example Y, Y, N returns true, while Y with both ignore flags set to "Y" returns
            // false.
            if (!string.IsNullOrEmpty(this.PaymentHandler) && !string.IsNullOrEmpty(this.MerchantId))
            {
                PreValidate = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationInterfaceParameterDetail.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId, this.BusinessContext.OrgUnitId, this.PaymentHandler, "M", this.MerchantId, "PRE VALIDATE CREDIT CARD").ParameterValue;
                if (!string.IsNullOrEmpty(PreValidate) && PreValidate == "Y")
                {
                    ignoreCVV = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationInterfaceParameterDetail.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId, this.BusinessContext.OrgUnitId, this.PaymentHandler, "M", this.MerchantId, "IGNORE_CVV").ParameterValue;
                    if (!string.IsNullOrEmpty(ignoreCVV) && ignoreCVV == "N")
                        return true;

                    ignoreAVS = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationInterfaceParameterDetail.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId, this.BusinessContext.OrgUnitId, this.PaymentHandler, "M", this.MerchantId, "IGNORE_AVS").ParameterValue;
                    if (!string.IsNullOrEmpty(ignoreAVS) && ignoreAVS == "N")
                        return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Pre-Validates the Credit Card Receipt.
        /// </summary>
        /// <returns>Empty: No Error; Else: Message for the thrown issue</returns>
        public string PreValidateCreditCardReceipt()
        {
            // Returns empty string when the receipt may be authorized, otherwise the first
            // blocking message. Receipts that are neither card nor eCheck are refused at once.
            string result = string.Empty;
            if (!this.CreditCardFlag && !this.IsEcheckReceipt)
            {
                result = "Not a Credit Card Receipt";
                return result;
            }
            if (this._IsAuthorising)
            {
                ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_CREATE_UNAPPLIED_RECEIPT_ISSUE", this, null));
                _IsReceiptValidationRequired = true;
            }

            // The full Validate runs with the flag raised, so card-number checking and
            // AuthorizePayment are skipped. The flag is lowered straight after so later
            // validations behave normally.
            this._BeforeAuthorizingCreditCard = true;
            this.Validate();
            this._BeforeAuthorizingCreditCard = false;

            // Only this receipt's own issues count, and the first match ends the scan. A match is
            // a missing required property, an unapplied-amount prompt not yet answered or answered
            // No, or any other error-severity issue, whose message is returned. The
            // pending-receipt issue never blocks.
            foreach (IssueBase issue in ValidationIssues)
            {
                if (issue.ParentGuid == this.Guid)
                {
                    if (issue is BusinessObjectPropertyMissingIssue)
                    {
                        result = "Missing required information";
                        break;
                    }
                    else if (issue.Key == IssueBase.GetIssueKey("PAYMENT_CREATE_UNAPPLIED_RECEIPT_ISSUE", this, null))
                    {
                        if (!issue.Responded || issue.Responses.SelectedResponse.StandardResponseValue == StandardResponseEnum.No)
                        {
                            result = "Amount has not been fully applied";
                            break;
                        }
                    }
                    else if (issue.Key == IssueBase.GetIssueKey("PAYMENT_CANNOT_SAVE_PENDING_RECEIPT_ISSUE", this, null))
                    {
                        continue;
                    }
                    else if (issue.Severity == IssueSeverityEnum.Error)
                    {
                        result = issue.Message;
                        break;
                    }
                }
            }

            // After the issue scan come the full receipt check, when requested, and the merchant
            // set-up check. IsMerchantValid also raises the authorization-failed issue when it
            // fails.
            if (result.Length == 0 && this._IsReceiptValidationRequired && !this.IsValidReceipt())
                result = "Invalid Receipt";

            if (result.Length == 0 && !this.IsMerchantValid())
                result = "Receipt type does not have Merchant information";

            return result;
        }

        /// <summary>
        /// 	Performs validation on the calculated amount and validates the amounts with the transaction line
        /// amounts. Depending if the amount is less or more, the transaction lines will be adjusted or created.
        /// </summary>
        /// <returns></returns>
        public bool AmountChecks()
        {
            // Compares ActualAmount with the sum of the absolute transaction payment amounts,
            // including any unapplied row (order number starting "0"), and adjusts that row.
            // Example: ActualAmount 100.00 with lines totalling -70.00 leaves a 30.00 surplus. The
            // surplus either prompts the user or, when automatic creation is allowed, becomes a
            // new unapplied row of -30.00, with base -20.00 at Xrate 1.5. Returns false while the
            // prompt is outstanding.
            decimal transactionSum = 0;
            Milerel.API.Generated.AccountingInfo.ARTransaction arReversalTransaction = null;
            bool ordersFound = false;
            string key = null;
            bool result = true;
            bool isBalanceDueIssuePendingResponse = false;
            foreach (Milerel.API.Generated.AccountingInfo.ARTransaction transaction in this.Transactions)
            {
                if (transaction.OrderNumber != null && transaction.OrderNumber.StartsWith("0"))
                {
                    arReversalTransaction = transaction;
                }
                else
                {
                    ordersFound = true;
                }
                transactionSum = transactionSum + System.Math.Abs(transaction.PaymentAmount);
            }
            key = IssueBase.GetIssueKey("PAYMENT_CREATE_UNAPPLIED_RECEIPT_ISSUE", this, null);

            ValidationIssues.Remove(key);

            if (this.ActualAmount > transactionSum && (this._IsOverPaymentProcessing == false || CanCreateUARAutomatically == true))
            {
                if (arReversalTransaction == null)
                {
                    string prompt = "not applied to any order";
                    if (ordersFound == true)
                    {
                        prompt = "greater than the amount applied to order(s)";
                    }

                    if (ValidationIssues[key] == null && CanCreateUARAutomatically == false)
                    {
                        ValidationIssues.Assert(true, new IssueBase("PAYMENT_CREATE_UNAPPLIED_RECEIPT_ISSUE", this, null, new string[] { prompt }));
                        result = false;
                        isBalanceDueIssuePendingResponse = true;
                    }

                    if (ValidationIssues[key] != null || CanCreateUARAutomatically == true)
                    {
                        if ((ValidationIssues[key] != null && ValidationIssues[key].Responded) || CanCreateUARAutomatically == true)
                        {
                            if ((ValidationIssues[key] != null && ValidationIssues[key].Responses.SelectedResponse.StandardResponseValue == StandardResponseEnum.OK) || CanCreateUARAutomatically == true)
                            {
                                arReversalTransaction = this.CreateUnappliedReceiptTransaction();
                                arReversalTransaction.ActualAmount = Currency.Round((this.ActualAmount - transactionSum) * -1, arReversalTransaction.PaymentCurrencyCode);
                                arReversalTransaction.PaymentAmount = Currency.Round((this.ActualAmount - transactionSum) * -1, arReversalTransaction.PaymentCurrencyCode);
                                arReversalTransaction.BaseAmount = Currency.Round(arReversalTransaction.ActualAmount / arReversalTransaction.Xrate, this.BaseCurrency);
                                ValidationIssues.Remove(key);
                                result = true;
                            }
                            else
                            {
                                result = false;
                                if (!isBalanceDueIssuePendingResponse)
                                {
                                    ValidationIssues.Assert(true, new IssueBase("PAYMENT_CREATE_UNAPPLIED_RECEIPT_ISSUE", this, null, new string[] { prompt }));
                                }
                            }
                        }
                    }
                }
                else
                {
                    // An existing unapplied row simply absorbs the surplus: a -10.00 row, with a
                    // sum of 80.00 against 100.00, becomes -30.00.
                    arReversalTransaction.ActualAmount = arReversalTransaction.ActualAmount - Currency.Round((this.ActualAmount - transactionSum), arReversalTransaction.PaymentCurrencyCode);
                    ValidationIssues.Remove(key);
                }
            }
            else if (this.ActualAmount < transactionSum)
            {
                ValidationIssues.Remove(key);
                if (arReversalTransaction != null)
                {
                    // When the transactions exceed the receipt, the unapplied row shrinks by the
                    // excess only if the other lines alone still fit. Example: ActualAmount 90.00
                    // against lines of 70.00 plus an unapplied 30.00 (sum 100.00) leaves the row
                    // at -20.00. At ActualAmount 60.00 nothing changes. A row that reaches zero is
                    // removed.
                    if (this.ActualAmount >= (transactionSum + arReversalTransaction.ActualAmount))
                    {
                        arReversalTransaction.ActualAmount = arReversalTransaction.ActualAmount + Currency.Round(transactionSum - this.ActualAmount, arReversalTransaction.PaymentCurrencyCode);

                        if (arReversalTransaction.ActualAmount == 0)
                        {
                            Transactions.Remove(arReversalTransaction);
                        }
                    }
                }
            }
            else
            {
                ValidationIssues.Remove(key);
            }
            return result;
        }

        /// <summary>
        /// Creates Receivable Transactions for Reversal or UAR to balance transactions against the Receipt.
        /// </summary>
        /// <returns>ARTransaction object</returns>
        public Milerel.API.Generated.AccountingInfo.ARTransaction CreateUnappliedReceiptTransaction()
        {
            Milerel.API.Generated.AccountingInfo.ARTransaction arReceiptTransaction;
            int totalLength = 0;

            // Adds a row with no amounts; the caller sets them. The new order number replaces the
            // leading digit of the next number with "0" at the same length, so 1000123 becomes
            // 0000123. Other methods recognise unapplied rows by that leading "0".
            arReceiptTransaction = this.Transactions.Add();
            arReceiptTransaction.BillMasterCustomerId = BillMasterCustomerId;
            arReceiptTransaction.BillSubCustomerId = BillSubCustomerId;
            arReceiptTransaction.ShipMasterCustomerId = this.MasterCustomerId;
            arReceiptTransaction.ShipSubCustomerId = this.SubCustomerId;
            arReceiptTransaction.OrderNumber = Global.App.NextNumber(this.BusinessContext, "far_txn", "order_no").ToString();
            totalLength = arReceiptTransaction.OrderNumber.Length;
            arReceiptTransaction.OrderNumber = arReceiptTransaction.OrderNumber.Remove(0, 1).PadLeft(totalLength, '0');
            arReceiptTransaction.OrderLineNumber = 0;
            arReceiptTransaction.TransactionTypeCode = "1";
            // The application comes from a placeholder value in upper case. The date comes from
            // the open batch, else from the receipt's batch, else it keeps the row's default.
            arReceiptTransaction.Application = Global.GlobalPlaceholder.Fetch("PaymentApplication").ToUpper();
            if (this.CurrentOpenBatchInfo != null)
            {
                arReceiptTransaction.TransactionDate = this.CurrentOpenBatchInfo.BatchDate;
            }
            else if (this.BatchInfo != null)
            {
                arReceiptTransaction.TransactionDate = this.BatchInfo.BatchDate;
            }
            arReceiptTransaction.Subsystem = "UAR";
            arReceiptTransaction.ProductId = 0;
            arReceiptTransaction.Batch = Batch;
            arReceiptTransaction.Xrate = this.Xrate;
            arReceiptTransaction.XrateDate = this.XrateDate;
            arReceiptTransaction.ActualCurrencyCode = CurrencyCode;
            arReceiptTransaction.PaymentXrate = this.Xrate;
            arReceiptTransaction.PaymentCurrencyCode = this.CurrencyCode;
            arReceiptTransaction.Comments = "Unapplied " + GetReceiptComments() + " - " + this.ReceiptTypeCode;
            return arReceiptTransaction;
        }

        /// <summary>
        /// Checks if the receipt is valid.
        /// </summary>
        /// <returns></returns>
        public bool IsValidReceipt()
        {
            bool receiptTypeIsValid = false;
            bool amountChecksOk = false;
            bool hasTransactions = false;
            // All four checks are evaluated before they are combined, so every related issue is
            // refreshed, not just the first failing one.
            bool amountGreaterThanZero = (this.ActualAmount > 0);
            if (amountGreaterThanZero)
            {
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_AMOUNT_LOWER_ISSUE", this, null));
            }
            else
            {
                this.ValidationIssues.Assert(true, new IssueBase("PAYMENT_AMOUNT_LOWER_ISSUE", this, null, new string[] { "Payment amount", "zero" }));
            }

            receiptTypeIsValid = ValidReceiptTypeAndCurrency;
            if (receiptTypeIsValid)
            {
                ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_INVALID_RECEIPT_TYPE_AND_CURRENCY_ISSUE", this, null));
            }
            else
            {
                ValidationIssues.Assert(true, new IssueBase("PAYMENT_INVALID_RECEIPT_TYPE_AND_CURRENCY_ISSUE", this, null, null));
            }

            // AmountChecks may add or change the unapplied row, so the transaction count is
            // checked after it. The no-transactions issue is raised only when no other errors
            // exist; when errors exist, hasTransactions stays true.
            amountChecksOk = AmountChecks();
            hasTransactions = true;
            ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_CANNOT_CREATE_RECEIPT_ISSUE", this, null));

            if (ValidationIssues.ErrorCount() == 0)
            {
                if (this.Transactions.Count == 0)
                {
                    ValidationIssues.Assert(true, new IssueBase("PAYMENT_CANNOT_CREATE_RECEIPT_ISSUE", this, null, null));
                    hasTransactions = false;
                }
            }

            return receiptTypeIsValid && amountChecksOk && amountGreaterThanZero && hasTransactions;
        }

        /// <summary>
        /// Checks if the receipt is already authorized for any previous AuthorizationType.
        /// </summary>
        /// <param name="AuthorizationType">The type of the authorization.</param>
        /// <param name="Message">The message.</param>
        /// <returns>True: Pre-Authorized; False: Not Pre-Authorized</returns>
        public bool IsReceiptAuthorized(RequestType AuthorizationType, ref string Message)
        {
            bool isApproved = false;
            CreditCardReqAnswer ccReqAnswer;
            string authDesc = string.Empty;
            long maxCCReqAnswerId = 0;

            // Only the three pre-authorization kinds map to request codes; any other type looks up
            // with an empty code.
            switch (AuthorizationType)
            {
                case RequestType.PreAuthorization:
                    authDesc = "PRE-AUTH";
                    break;
                case RequestType.PreSale:
                    authDesc = "PRE-SALE";
                    break;
                case RequestType.ManualAuthorization:
                    authDesc = "MANUAL-AUTH";
                    break;
                default:
                    authDesc = string.Empty;
                    break;
            }
            maxCCReqAnswerId = this.MaxRequestAnswerId();
            // A prior answer is searched by session id, batch and the open batch's maximum answer
            // id. It counts only with an authorization code and an amount no higher than the
            // deposit amount (PRE-SALE) or the deferred amount (PRE-AUTH). A MANUAL-AUTH answer
            // never meets either test.
            ccReqAnswer = (CreditCardReqAnswer)this.CreditCardInterface.GetCreditCardRequestAnswer(this.BusinessContext, 0, 0, authDesc, "Null", "Y", this.SessionID, this.Batch, maxCCReqAnswerId);
            if (ccReqAnswer != null && !string.IsNullOrEmpty(ccReqAnswer.CCAuthorization) &&
                ((authDesc == "PRE-SALE" && ccReqAnswer.ActualAmount <= ActualDepositAmount) ||
                (authDesc == "PRE-AUTH" && ccReqAnswer.ActualAmount <= ActualDeferredAmount)))
            {
                Message = "Approved";
                this._AuthCode = ccReqAnswer.CCAuthorization;
                this._AuthReference = ccReqAnswer.AuthReference;
                // A new receipt takes the answer's receipt number only if no FAR_RECEIPT row
                // already uses it.
                if (this.IsNewObjectFlag && !this.DoesReceiptExists(ccReqAnswer.ReceiptNumber))
                {
                    this.ReceiptNumber = ccReqAnswer.ReceiptNumber;
                }
                // Pre-settled batches need no reference; anywhere else an empty authorization
                // reference still means not authorized.
                isApproved = IsPreSettled || !string.IsNullOrEmpty(this._AuthReference);
            }

            return isApproved;
        }

        /// <summary>
        /// checks if the supplied receipt number exists
        /// </summary>
        /// <param name="pReceiptNo">The pr receipt no.</param>
        /// <returns></returns>
        public bool DoesReceiptExists(long pReceiptNo)
        {
            // True when FAR_RECEIPT already holds a row with this receipt number.
            return Global.RecordExists(this.BusinessContext, "SELECT 1 FROM FAR_RECEIPT (nolock) WHERE RECEIPT_NO = " + pReceiptNo);
        }

        /// <summary>
        /// Performs the credit card authorization.
        /// </summary>
        /// <param name="AuthorizationType">Type of the authorization.</param>
        /// <param name="Message">The message.</param>
        /// <returns>True: Success; False: Failed</returns>
        public bool PerformCreditCardAuthorization(RequestType AuthorizationType, ref string Message)
        {
            // Reset the Authorization Values.
            this._AuthCode = string.Empty;
            this._AuthReference = string.Empty;

            // Clears earlier results and the failure issue, then preloads a stored profile
            // reference. The processor is skipped if IsReceiptAuthorized finds a usable earlier
            // answer; otherwise Authorize is called. Nulls are then normalised and the code
            // stored. True only when the message is "Approved".
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_AUTHORIZATION_FAILED_ISSUE", this, null));

            // When the reference equals the decrypted number on a card receipt, a matching stored
            // profile's reference is preloaded into _AuthReference for the processor call.
            if (this.CCReference == this.CCReferenceDecrypted && this.CreditCardFlag)
            {
                CustomerCreditCardProfile customerCreditCardProfile = this.GetCustomerCreditCardProfile();

                if (customerCreditCardProfile != null)
                {
                    this._AuthReference = customerCreditCardProfile.ProfileReference;
                }
            }

            // Check if the Receipt is already authorized
            if (!this.IsReceiptAuthorized(AuthorizationType, ref Message))
            {
                // For the handler compared here with an all-digit number, Message is preloaded
                // with the card type from the helper and passed into Authorize through the same
                // ref slot.
                if (this.PaymentHandler == "VANTIV" && TIMSS.Common.Functions.IsNumeric(this.CCReferenceDecrypted) && this.ReceiptTypeInfo != null)
                {
                    Message = AccountingCommon.HelperObject.GetCreditCardType(this.BusinessContext, this.CCReference, "VANTIV", this.ReceiptTypeInfo.CreditCardTypeCode);
                }

                // Authorize based on AuthorizationType
                this.CreditCardInterface.Authorize(AuthorizationType, this, IsPreSettled, this.PaymentHandler, this.MerchantId, this.Application, ref this._AuthCode, ref this._AuthReference, ref Message);
            }

            // Pre-sales on pre-settled batches and BadData verification calls leave the receipt's
            // authorization code and status untouched.
            if (!(AuthorizationType == RequestType.PreSale && IsPreSettled || AuthorizationType == RequestType.BadData))
            {
                ResetAuthorizationValues(ref Message, ref _AuthCode, ref _AuthReference);
                this.SetCreditCardAuthCode(this._AuthCode, Message);
            }

            return Utilities.StringsEqual(Message, "Approved");
        }

        /// <summary>
        /// Gets a new CCReqAnswers object
        /// </summary>
        /// <returns></returns>
        public CreditCardReqAnswers GetNewCCReqAns()
        {
            // Returns a fresh collection holding one new, empty request-answer row for the caller
            // to fill.
            Milerel.API.Generated.CreditCardInfo.CreditCardReqAnswers ccReqAnsColl = (Milerel.API.Generated.CreditCardInfo.CreditCardReqAnswers)this.GetCollection(NamespaceEnum.CreditCardInfo, "CreditCardReqAnswers");
            ccReqAnsColl.Add();
            return ccReqAnsColl;
        }

        /// <summary>
        /// Resets the authorization values.
        /// </summary>
        /// <param name="message">message</param>
        /// <param name="authCode">authCode</param>
        /// <param name="authReference">authReference</param>
        public void ResetAuthorizationValues(ref string message, ref string authCode, ref string authReference)
        {
            // Turns null results from the processor into empty strings, so later Length and
            // equality checks can rely on non-null values.
            if (message == null)
                message = string.Empty;

            if (authCode == null)
                authCode = string.Empty;

            if (authReference == null)
                authReference = string.Empty;
        }

        /// <summary>
        /// Sets the credit card auth code.
        /// </summary>
        /// <param name="authcode">authcode</param>
        /// <param name="message">message</param>
        public void SetCreditCardAuthCode(string authcode, string message)
        {
            // Only an "Approved" message stores the code, marks the receipt "A" and stamps the
            // server time; any other message leaves the receipt as it was.
            if (Utilities.StringsEqual(message, "Approved"))
            {
                if (this.get_CanWrite("CCAuthorization"))
                    this.CCAuthorization = authcode;
                else
                    this.CCAuthorization = authcode;

                this.ReceiptStatusCode = "A";
                this.ReceiptStatusDate = Global.App.ServerDateTime;
            }
        }

        /// <summary>
        /// Resets the deferred amount and transction types of the receipt transactions.
        /// </summary>
        public void ResetDeferredAmountAndTransctionTypes()
        {
            // Applies only to card receipts on batches that are not pre-settled and without manual
            // authorization. Deferred amounts restart at 0 and every transaction is sorted again.
            // Lines for products with inventory detail whose fulfil status is neither "S" nor "P"
            // become type "9" and count as deferred; the rest stay as deposit. Each line's tax is
            // added to TotalDeferredTax or TotalDepositTax.
            if (this.CreditCardFlag && !this.IsPreSettled && !this.CCManualAuthFlag)
            {
                string fulfillStatusCode = string.Empty;
                this.BaseDeferredAmount = 0;
                this.ActualDeferredAmount = 0;

                foreach (ARTransaction transaction in this.Transactions)
                {
                    // The fulfil status is looked up only for non-zero INV lines of type "1",
                    // preferring a value already on the row. For other lines it stays empty, and
                    // the deferred test then depends on inventory detail alone.
                    if (Math.Abs(transaction.ActualAmount) > 0 && Utilities.StringsEqual(transaction.Subsystem, "INV") && Utilities.StringsEqual(transaction.TransactionTypeCode, "1"))
                    {
                        if (string.IsNullOrEmpty(transaction.OrderLineFulfillStatusCode))
                        {
                            fulfillStatusCode = GetFulfillStatusCode(transaction.OrderNumber, transaction.OrderLineNumber);
                        }
                        else
                        {
                            fulfillStatusCode = transaction.OrderLineFulfillStatusCode;
                        }
                    }
                    decimal DueAmount, DueAmountTaxRatio;
                    // One query per transaction returns the line's due amount and tax ratio.
                    Tuple<decimal, decimal> result = this.GetDueAmountAndRatioForLine(transaction.OrderNumber, transaction.OrderLineNumber);
                    DueAmount = result.Item1;
                    DueAmountTaxRatio = result.Item2;

                    if (!Utilities.StringsEqual(fulfillStatusCode, "S") && !Utilities.StringsEqual(fulfillStatusCode, "P") && this.InventoriedDetailExists(transaction.ProductId))
                    {
                        this.BaseDeferredAmount = BaseDeferredAmount + Math.Abs(transaction.BaseAmount);
                        this.ActualDeferredAmount = ActualDeferredAmount + Math.Abs(transaction.PaymentAmount);
                        if (DueAmount > 0)
                        {
                            // When the due amount covers the whole line, tax is |PaymentAmount| ×
                            // ratio, for example 50.00 × 0.10 = 5.00. Otherwise only the due part
                            // is taxed, converted as (due / Xrate) × PaymentXrate, so a due amount
                            // of 20.00 with both rates at 1 gives 2.00.
                            if (DueAmount >= Math.Abs(transaction.ActualAmount))
                            {
                                this.TotalDeferredTax = TotalDeferredTax + Math.Abs(transaction.PaymentAmount) * DueAmountTaxRatio;
                            }
                            else
                            {
                                this.TotalDeferredTax = this.TotalDeferredTax + ((DueAmount / transaction.Xrate) * transaction.PaymentXrate) * DueAmountTaxRatio;
                            }
                        }
                        // Marking the row type "9" is what later makes ReverseReceiptAndSave zero
                        // it instead of offsetting it, and what ReValidateAuthorization totals.
                        transaction.TransactionTypeCode = "9";

                    }
                    else
                    {
                        if (DueAmount > 0)
                        {
                            if (DueAmount >= Math.Abs(transaction.ActualAmount))
                            {
                                this.TotalDepositTax = TotalDepositTax + Math.Abs(transaction.PaymentAmount) * DueAmountTaxRatio;
                            }
                            else
                            {
                                this.TotalDepositTax = this.TotalDepositTax + ((DueAmount / transaction.Xrate) * transaction.PaymentXrate) * DueAmountTaxRatio;
                            }
                        }
                    }
                    fulfillStatusCode = string.Empty;
                }

                // Deposit amounts and rounded taxes are written only when no error issue is open.
                if (this.ValidationIssues.ErrorCount() == 0)
                {
                    this.BaseDepositAmount = Currency.Round(BaseAmount - BaseDeferredAmount, BaseCurrency);
                    this.ActualDepositAmount = Currency.Round(ActualAmount - ActualDeferredAmount, CurrencyCode);
                    this.TotalDepositTax = Currency.Round(TotalDepositTax, CurrencyCode);
                    this.TotalDeferredTax = Currency.Round(TotalDeferredTax, CurrencyCode);
                }
            }
        }

        private Tuple<decimal, decimal> GetDueAmountAndRatioForLine(string orderNumber, int orderLineNumber)
        {
            // Returns the DueAmount and TaxRatio columns of one query over the order line joined
            // to its FAR_TXN rows; a missing row or NULL column gives 0. The ratio is 0 when the
            // summed line total is not positive, so the SQL never divides by zero.
            DataSet ds = null;
            StringBuilder sqlStatement = new StringBuilder();
            decimal dueAmount = 0, dueAmountTaxRatio = 0;

            sqlStatement.Append("select sum(actual_amount) as DueAmount,");
            sqlStatement.Append(" iif ( sum(od.actual_total_amount) > 0, sum(od.actual_tax_amount/od.actual_total_amount), 0) as TaxRatio ");
            sqlStatement.Append(" from order_detail od inner join far_txn ft on ft.order_no = od.order_no and ft.order_line_no = od.order_line_no ");
            sqlStatement.Append(" and od.order_no = ");
            sqlStatement.Append(TIMSS.Common.Functions.QuoteString(orderNumber));
            sqlStatement.Append(" and  od.order_line_no = ");
            sqlStatement.Append(orderLineNumber);

            ds = Global.GetDataSet(this.BusinessContext, new Milerel.DataAccess.SimpleRequest("DueAmountAndRatio", sqlStatement.ToString()));
            if (ds != null && ds.Tables.Count == 1 && ds.Tables[0].Rows.Count == 1)
            {
                if (ds.Tables[0].Rows[0]["DueAmount"] != System.DBNull.Value)
                    dueAmount = Convert.ToDecimal(ds.Tables[0].Rows[0]["DueAmount"]);
                if (ds.Tables[0].Rows[0]["TaxRatio"] != System.DBNull.Value)
                    dueAmountTaxRatio = Convert.ToDecimal(ds.Tables[0].Rows[0]["TaxRatio"]);
            }

            return new Tuple<decimal, decimal>(dueAmount, dueAmountTaxRatio);
        }

        /// <summary>
        /// Gets the fulfill status code for the given order line.
        /// </summary>
        /// <param name="OrderNumber">The order number.</param>
        /// <param name="OrderLineNumber">The order line number.</param>
        /// <returns>The fulfill status code</returns>
        public string GetFulfillStatusCode(string OrderNumber, int OrderLineNumber)
        {
            // Empty string when the order line has no status or cannot be found.
            string fulfill_status_code = Global.GetColumnValue(this.BusinessContext, "ORDER_DETAIL", "FULFILL_STATUS_CODE", string.Format(" ORDER_NO = {0} and ORDER_LINE_NO = {1}", TIMSS.Common.Functions.QuoteString(OrderNumber), OrderLineNumber));
            if (!string.IsNullOrEmpty(fulfill_status_code))
                return fulfill_status_code;
            else
                return string.Empty;
        }

        /// <summary>
        /// Determines if the inventory detail exists for the given product id.
        /// </summary>
        /// <param name="productId">The product id.</param>
        /// <returns>
        ///   <c>true</c> if [is in inventory detail] [the specified product id]; otherwise, <c>false</c>.
        /// </returns>
        public bool InventoriedDetailExists(long productId)
        {
            // True when INV_PRODUCT_DETAIL has any row for the product;
            // ResetDeferredAmountAndTransctionTypes uses this to decide whether a line is
            // deferred.
            return Global.RecordExists(this.BusinessContext, "SELECT 1 FROM INV_PRODUCT_DETAIL (nolock) WHERE PRODUCT_ID = " + productId);
        }

        /// <summary>
        /// Ensures that Merchant exists in the batchdetails.
        /// </summary>
        /// <returns>True: Valid; False: Invalid</returns>
        public bool IsMerchantValid()
        {
            // PaymentHandler and MerchantId return empty string rather than null when nothing is
            // configured, so reading Length here is sound. The message names whichever parts are
            // missing and is raised as the authorization-failed issue.
            string result = string.Empty;
            if (this.PaymentHandler.Length == 0)
            {
                result += "Payment Handler";
            }

            if (this.MerchantId.Length == 0)
            {
                if (result.Length > 0)
                {
                    result += ", ";
                }

                result += "Merchant Id ";
            }

            if (result.Length == 0)
                return true;
            else
            {
                if (result.Length > 30)
                {
                    result += "are ";
                }
                else
                {
                    result += "is ";
                }
                result = result + " not specified for Receipt Type " + this.ReceiptTypeCode + ". Please contact system Administrator.";
                this.ValidationIssues.Assert(true, new IssueBase("PAYMENT_AUTHORIZATION_FAILED_ISSUE", this, null, new string[] { result }));
                return false;
            }
        }

        /// <summary>
        /// Gets the authorization for the conditions and amounts.
        /// </summary>
        /// <returns></returns>
        public bool GetAuthorization()
        {
            string message = string.Empty;
            // Authorization runs only when the receipt is pre-validated or
            // PreValidateCreditCardReceipt returns empty. Deferred amounts are recomputed first
            // because they decide which kinds of authorization are requested. The result is true
            // only if the last message is "Approved"; a receipt that is neither card nor eCheck
            // ends with an empty message and returns false.
            if (this._ReceiptPreValidated || this.PreValidateCreditCardReceipt().Length == 0)
            {
                this.ResetDeferredAmountAndTransctionTypes();
                if (this.CreditCardFlag)
                {
                    // A manual authorization with a code replaces the processor calls. On failure
                    // the manual flag and code are cleared so that the next attempt goes to the
                    // processor.
                    if (this.CCManualAuthFlag && this.CCManualAuthorizationCode.Length > 0)
                    {
                        if (!this.PerformCreditCardAuthorization(RequestType.ManualAuthorization, ref message))
                        {
                            this.ValidationIssues.Assert(true, new IssueBase("PAYMENT_AUTHORIZATION_FAILED_ISSUE", this, null, new string[] { message }));
                            this.CCManualAuthFlag = false;
                            this.CCManualAuthorizationCode = string.Empty;
                            return false;
                        }
                    }
                    else
                    {
                        // Optional zero-amount check. It runs only when there is money to
                        // authorize, the batch is not pre-settled, the reference is all digits and
                        // PerformCardVerificationBeforeAuthorize agrees. Only a reply starting
                        // with the given decline text stops the receipt; any other failure falls
                        // through to the real authorization.
                        if (((this.ActualDepositAmount > 0) || (this.ActualDeferredAmount > 0)) && !this.IsPreSettled && !string.IsNullOrEmpty(this.CCReference) && TIMSS.Common.Functions.IsNumeric(this.CCReference) && this.PerformCardVerificationBeforeAuthorize())
                        {
                            if (!this.PerformCreditCardAuthorization(RequestType.BadData, ref message) && !string.IsNullOrEmpty(message) && message.StartsWith("Your Credit Card cannot be charged at this time."))
                            {
                                this.ValidationIssues.Assert(true, new IssueBase("PAYMENT_AUTHORIZATION_FAILED_ISSUE", this, null, new string[] { message }));
                                return false;
                            }
                        }
                        // The deposit part is authorized as a pre-sale. Example: a deposit of
                        // 60.00 and a deferred amount of 40.00 make two processor calls, pre-sale
                        // then pre-authorization, and the returned result reflects the second
                        // message.
                        if (this.ActualDepositAmount > 0)
                        {
                            message = string.Empty;
                            if (this.PerformCreditCardAuthorization(RequestType.PreSale, ref message))
                            {
                                // A profile is created after a pre-sale only for the handler
                                // compared here, and only when the card is to be saved,
                                // auto-renewed or always profiled, or pays toward a recurring
                                // gift.
                                if (this.PaymentHandler == "CYBERSOURCE" && (this.SaveCreditCard || this.Autorenew || this.CreditCardInterface.get_IsCCProfileAlwaysCreate(this.PaymentHandler, this.MerchantId) || this.IsPaymentTowardsRecurringGift()))
                                {
                                    this.CreateCustomerProfile(this._AuthReference);
                                }

                                if (this.PaymentHandler.ToLower() == "vantiv")
                                {
                                    this.UpdateCCReferenceForVantiv();
                                }
                            }
                            else
                            {
                                this.ValidationIssues.Assert(true, new IssueBase("PAYMENT_AUTHORIZATION_FAILED_ISSUE", this, null, new string[] { message }));
                                return false;
                            }
                        }
                        // A failed pre-authorization raises the issue but does not return early;
                        // the false result comes from the final message check. The hold expiry is
                        // the server time plus the processor's hold period in days.
                        if (this.ActualDeferredAmount > 0)
                        {
                            message = string.Empty;
                            if (this.PerformCreditCardAuthorization(RequestType.PreAuthorization, ref message))
                            {
                                this.DeferredCCAuthExpDate = Global.App.ServerDateTime.AddDays(this.CreditCardInterface.get_AuthorizationHoldPeriod(this.PaymentHandler, this.MerchantId));
                                this.CreateCustomerProfile(this._AuthReference);
                                if (this.PaymentHandler.ToLower() == "vantiv")
                                {
                                    this.UpdateCCReferenceForVantiv();
                                }
                            }
                            else
                            {
                                this.ValidationIssues.Assert(true, new IssueBase("PAYMENT_AUTHORIZATION_FAILED_ISSUE", this, null, new string[] { message }));
                            }
                        }
                    }
                }
                else if (this.IsEcheckReceipt)
                {
                    // eCheck receipts skip the deferred split, so the deposit amounts are set from
                    // the full amounts here before authorizing.
                    if (this.ValidationIssues.ErrorCount() == 0)
                    {
                        this.BaseDepositAmount = Currency.Round(BaseAmount - BaseDeferredAmount, BaseCurrency);
                        this.ActualDepositAmount = Currency.Round(ActualAmount - ActualDeferredAmount, CurrencyCode);
                    }

                    // The eCheck reply drives the result directly; a failure raises the
                    // authorization-failed issue with the processor's message.
                    if (!this.PerformEcheckAuthorization(ref message))
                    {
                        this.ValidationIssues.Assert(true, new IssueBase("PAYMENT_AUTHORIZATION_FAILED_ISSUE", this, null, new string[] { message }));
                        return false;
                    }
                }

                return Utilities.StringsEqual(message, "Approved");
            }
            else
                return false;
        }

        private void UpdateCCReferenceForVantiv()
        {
            // Needs both a card reference and an authorization reference. It looks for this
            // receipt's pre-sale or pre-authorization answer whose account number differs from the
            // original one. If found, that account number and its partial form are copied onto the
            // receipt, and the insert read-only flags are restored afterwards.
            if (!string.IsNullOrEmpty(this.CCReference) && !string.IsNullOrEmpty(this._AuthReference))
            {
                Milerel.API.Generated.CreditCardInfo.CreditCardReqAnswers ccReqAnsColl = null;
                ccReqAnsColl = (Milerel.API.Generated.CreditCardInfo.CreditCardReqAnswers)Global.GetCollection(this.BusinessContext, NamespaceEnum.CreditCardInfo, "CreditCardReqAnswers");
                ccReqAnsColl.Filter.Add("ReceiptNumber", this.ReceiptNumber.ToString());
                ccReqAnsColl.Filter.Add("AuthReference", this._AuthReference);
                ccReqAnsColl.Filter.Add(new FilterItem("REQ_TYPE_CODE IN('PRE-SALE','PRE-AUTH')"));
                ccReqAnsColl.Filter.Add(new FilterItem("CC_ACCT_NO <> ORIGINAL_CC_ACCT_NO"));
                ccReqAnsColl.Fill();
                if (ccReqAnsColl.Count > 0)
                {
                    this.Schema["CCReference"].IsReadOnly.OnInsert = false;
                    bool ccRefReadOnly = this.Schema["CCReference"].IsReadOnly.OnInsert;
                    bool partialCCAccountReadOnly = this.Schema["PartialCCAccountNumber"].IsReadOnly.OnInsert;
                    this.Schema["CCReference"].IsReadOnly.OnInsert = false;
                    this.Schema["PartialCCAccountNumber"].IsReadOnly.OnInsert = false;
                    this.CCReference = ccReqAnsColl[0].CCAcctNumber;
                    this.PartialCCAccountNumber = TIMSS.Common.Functions.GetPartialCreditCardNo(this.CCReference);
                    this.Schema["CCReference"].IsReadOnly.OnInsert = ccRefReadOnly;
                    this.Schema["PartialCCAccountNumber"].IsReadOnly.OnInsert = partialCCAccountReadOnly;
                }
            }
        }

        /// <summary>
        /// Gets the vendor defined in the batch detail for the receipt type and currency.
        /// </summary>
        public string Vendor
        {
            get
            {
                // Resolved like PaymentHandler. GetCustomerCreditCardProfile and
                // IsCreditCardProfileChanged compare it with a profile's merchant id.
                if (this.CurrentOpenBatchInfo != null && this.CurrentOpenBatchInfo.BatchId == this.Batch && this.CurrentOpenBatchInfo.Details[this.ReceiptTypeCode, this.CurrencyCode] != null)
                    return this.CurrentOpenBatchInfo.Details[this.ReceiptTypeCode, this.CurrencyCode].Vendor;
                else if (this.BatchDetail != null)
                    return this.BatchDetail.Vendor;
                else
                    return string.Empty;
            }
        }

        /// <summary>
        /// Performs the Echeck Authorization.
        /// </summary>
        /// <param name="Message">The message.</param>
        /// <returns>True: Success; False: Failure</returns>
        public bool PerformEcheckAuthorization(ref string Message)
        {
            // Same pattern as PerformCreditCardAuthorization without the pre-check: results
            // cleared, one processor call, nulls normalised, and the code stored on approval.
            long newCreditCardReqAnsId = 0;
            this._AuthCode = string.Empty;
            this._AuthReference = string.Empty;

            this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_AUTHORIZATION_FAILED_ISSUE", this, null));

            newCreditCardReqAnsId = CreditCardInterface.AuthorizeECheck(this, this.PaymentHandler, this.MerchantId, this.Application, ref this._AuthCode, ref this._AuthReference, ref Message);

            ResetAuthorizationValues(ref Message, ref _AuthCode, ref _AuthReference);

            this.SetCreditCardAuthCode(this._AuthCode, Message);

            return Utilities.StringsEqual(Message, "Approved");
        }

        /// <summary>
        /// Retrieves the Credit Card Profile.
        /// </summary>
        /// <param name="ccProfileId">The credit card profile id.</param>
        /// <returns></returns>
        public string RetrieveCreditCardOfRecord(long ccProfileId)
        {
            // Needs a payor, and the profile is found by id among the payor's stored profiles.
            // Both the plain and the decrypted reference receive the profile's stored reference.
            // Returns empty string on success or an error text; SetCreditCardInfo does not check
            // the result.
            if (this.MasterCustomerId.Length > 0 && this.PayorCustomer != null)
            {
                CustomerCreditCardProfile customerCreditCardProfile = this.PayorCustomer.CustomerCreditCardProfiles.Expand().Find(delegate(CustomerCreditCardProfile x) { return x.CustomerCreditCardProfileId == ccProfileId; });
                if (customerCreditCardProfile != null)
                {
                    this.CCReference = customerCreditCardProfile.CCReference;
                    this.CCReferenceDecrypted = customerCreditCardProfile.CCReference;
                    this.CCExpirationDate = customerCreditCardProfile.CCExpirationDate;
                    this.CCStartDate = customerCreditCardProfile.CCStartDate;
                    this.CCIssuerNumber = (int)customerCreditCardProfile.CCIssuerNumber;
                    this.CCName = customerCreditCardProfile.CCName;
                    this.CCAddress1 = customerCreditCardProfile.CCAddress1;
                    this.CCCity = customerCreditCardProfile.CCCity;
                    this.CCState = customerCreditCardProfile.CCState;
                    this.CCPostalCode = customerCreditCardProfile.CCPostalCode;
                    this.CCCountryCode = customerCreditCardProfile.CCCountryCode;
                    this.CustomerCreditCardProfileId = customerCreditCardProfile.CustomerCreditCardProfileId;
                    return string.Empty;
                }
            }

            return "Invalid Credit Card Profile";
        }

        /// <summary>
        /// Sets the bill master customer.
        /// </summary>
        public void SetBillMasterCustomer()
        {
            // Copies in one direction only: an empty payor is filled from the bill-to customer, or
            // an empty bill-to from the payor. When both or neither are set, nothing changes.
            if (!string.IsNullOrEmpty(this.BillMasterCustomerId) && string.IsNullOrEmpty(this.MasterCustomerId))
            {
                this.MasterCustomerId = this.BillMasterCustomerId;
                this.SubCustomerId = this.BillSubCustomerId;
            }
            else if (!string.IsNullOrEmpty(this.MasterCustomerId) && string.IsNullOrEmpty(this.BillMasterCustomerId))
            {
                this.BillMasterCustomerId = this.MasterCustomerId;
                this.BillSubCustomerId = this.SubCustomerId;
            }
        }

        /// <summary>
        /// Clears the Credit Card and Echeck Information.
        /// </summary>
        public void ClearCreditCardAndEcheckInfo()
        {
            // Both helpers clear the shared name and address fields, so that clear runs twice; the
            // card clear also turns CreditCardFlag off.
            this.ClearCreditCardInfo();
            this.ClearEcheckInfo();
        }

        /// <summary>
        /// Clears the credit card information.
        /// </summary>
        public void ClearCreditCardInfo()
        {
            this.CCManualAuthFlag = false;
            this.CCManualAuthorizationCode = string.Empty;
            this.Autorenew = false;
            this.SaveCreditCard = false;
            this.CreditCardFlag = false;
            this.CCReference = string.Empty;
            this.CCReferenceDecrypted = string.Empty;
            this.Cvv2Number = string.Empty;
            this.CCExpirationDate = DateTime.MinValue;
            this.CCStartDate = DateTime.MinValue;
            this.CCIssuerNumber = 0;
            this.CustomerCreditCardProfileId = 0;
            this.ClearCCAddressInfo();
        }

        /// <summary>
        /// Clears the echeck information.
        /// </summary>
        public void ClearEcheckInfo()
        {
            this.BankRoutingNumber = string.Empty;
            this.BankAccountNumber = string.Empty;
            this.CheckTypeCode = string.Empty;
            this.CheckReference = string.Empty;
            this.PersonalIdentifier = string.Empty;
            this.DriversLicenseNumber = string.Empty;
            this.DriversLicenseStateCode = string.Empty;
            this.FederalTaxId = string.Empty;
            this.BirthDate = DateTime.MinValue;
            this.EmailAddress = string.Empty;
            this.PhoneNumber = string.Empty;
            this.ClearCCAddressInfo();
        }

        /// <summary>
        /// Clears the CC address information.
        /// </summary>
        public void ClearCCAddressInfo()
        {
            this.CCName = string.Empty;
            this.CCAddress1 = string.Empty;
            this.CCCity = string.Empty;
            this.CCState = string.Empty;
            this.CCPostalCode = string.Empty;
            this.CCCountryCode = string.Empty;
        }

        /// <summary>
        /// Sets the required fields of the object.
        /// </summary>
        /// <param name="AllReceiptTypes">false: uses current receipt properties; true: assumes all receipt types</param>
        public void SetRequiredFields(bool AllReceiptTypes)
        {
            // With AllReceiptTypes true every flag starts true. With false they follow the receipt
            // type, or all stay false when the type is unknown. Example: a card type requires
            // number, expiry and name but no bank fields. CCAuthorization is required only for
            // card receipts on pre-settled batches, and address parts are decided by
            // IsAddressPartRequired.
            bool creditCardRequired = AllReceiptTypes;
            bool eCheckRequired = AllReceiptTypes;
            bool verisignMerchantId = AllReceiptTypes;

            if (!AllReceiptTypes && this.ReceiptTypeInfo != null)
            {
                creditCardRequired = ReceiptTypeInfo.CreditCardReceiptFlag;
                eCheckRequired = ReceiptTypeInfo.eCheckReceiptFlag;
                // The check-number, email and phone fields, plus licence or tax id chosen by
                // PersonalIdentifier, are required only for eCheck types whose handler matches the
                // code compared here.
                verisignMerchantId = eCheckRequired && (this.PaymentHandler == "VERISIGN");
            }

            this.set_Required("CCReference", creditCardRequired);
            this.set_Required("CCExpirationDate", creditCardRequired);
            this.set_Required("CCName", creditCardRequired || eCheckRequired);
            this.set_Required("BankRoutingNumber", eCheckRequired);
            this.set_Required("BankAccountNumber", eCheckRequired);
            this.set_Required("CheckTypeCode", eCheckRequired);
            this.set_Required("CheckReference", verisignMerchantId);
            this.set_Required("EmailAddress", verisignMerchantId);
            this.set_Required("PhoneNumber", verisignMerchantId);
            this.set_Required("CCAuthorization", this.IsPreSettled && creditCardRequired);
            this.set_Required("DriversLicenseNumber", verisignMerchantId && Utilities.StringsEqual(this.PersonalIdentifier, "DL"));
            this.set_Required("DriversLicenseStateCode", verisignMerchantId && Utilities.StringsEqual(this.PersonalIdentifier, "DL"));
            this.set_Required("FederalTaxId", verisignMerchantId && Utilities.StringsEqual(this.PersonalIdentifier, "SSN"));
            this.set_Required("CCAddress1", this.IsAddressPartRequired("CCAddress1"));
            this.set_Required("CCCity", this.IsAddressPartRequired("CCCity"));
            this.set_Required("CCState", this.IsAddressPartRequired("CCState"));
            this.set_Required("CCPostalCode", this.IsAddressPartRequired("CCPostalCode"));
            this.set_Required("CCCountryCode", this.IsAddressPartRequired("CCCountryCode"));
        }

        /// <summary>
        /// Sets the caption of the Credit Card / Echeck fields based on Receipt Type.
        /// </summary>
        public void SetCaptionBasedOnReceiptType()
        {
            // Captions change only when they do not already hold the wanted text, so repeated
            // calls do no work. Card labels win when CreditCardFlag is set; eCheck labels apply
            // otherwise.
            if (CreditCardFlag && this.Schema.Schema["CCName"].Caption != "Name on Card")
            {
                this.Schema.Schema["CCName"].Caption = "Name on Card";
                this.Schema.Schema["CCAddress1"].Caption = "Card Billing Address";
                this.Schema.Schema["CCCity"].Caption = "Card Billing Address City";
                this.Schema.Schema["CCState"].Caption = "Card Billing Address State";
                this.Schema.Schema["CCPostalCode"].Caption = "Card Billing Address ZIP";
                this.Schema.Schema["CCCountryCode"].Caption = "Card Country";
            }
            else if (IsEcheckReceipt && this.Schema.Schema["CCName"].Caption != "Name on Account")
            {
                this.Schema.Schema["CCName"].Caption = "Name on Account";
                this.Schema.Schema["CCAddress1"].Caption = "Account Address";
                this.Schema.Schema["CCCity"].Caption = "Account Address City";
                this.Schema.Schema["CCState"].Caption = "Account Address State";
                this.Schema.Schema["CCPostalCode"].Caption = "Account Address ZIP";
                this.Schema.Schema["CCCountryCode"].Caption = "Account Country";
            }
        }

        /// <summary>
        /// Determines if the given property is required.
        /// </summary>
        /// <param name="PropertyName">The property name.</param>
        /// <returns>True: Required; False: Not Required</returns>
        public bool IsAddressPartRequired(string PropertyName)
        {
            // Address parts are never required for saved receipts or on pre-settled batches;
            // otherwise the helper decides per field from the handler, the country and the receipt
            // kind.
            if (this.IsNewObjectFlag && !this.IsPreSettled)
            {
                return AccountingCommon.HelperObject.IsAddressPartRequired(this.BusinessContext, PropertyName, this.PaymentHandler, this.CCCountryCode, this.CreditCardFlag, this.IsEcheckReceipt);
            }
            else
                return false;
        }

        /// <summary>
        /// Checks if the Receipt type and currency code combination is valid and retreives CurrencyCode if its not provided by user.
        /// </summary>
        /// <returns>True: Valid; False: Invalid</returns>
        public bool IsReceiptTypeValid()
        {
            // Valid when the open batch or the stored batch detail has the current type and
            // currency. Otherwise, as a side effect, CurrencyCode is set to the currency of the
            // first detail for the same type. With details only for type "CHK" in "EUR" and a
            // receipt in "USD", CurrencyCode becomes "EUR" and true is returned. An empty batch or
            // type gives false.
            if (!string.IsNullOrEmpty(this.Batch) && !string.IsNullOrEmpty(this.ReceiptTypeCode))
            {
                string currCode = this.CurrencyCode;

                if ((this.CurrentOpenBatchInfo != null && this.CurrentOpenBatchInfo.BatchId == this.Batch && this.CurrentOpenBatchInfo.Details[this.ReceiptTypeCode, currCode] != null) || this.BatchDetail != null)
                    return true;
                if (this.CurrentOpenBatchInfo != null && this.CurrentOpenBatchInfo.BatchId == this.Batch)
                {
                    OpenBatchDetailInformation openBatch = this.CurrentOpenBatchInfo.Details.Find(delegate(OpenBatchDetailInformation x) { return x.ReceiptType == this.ReceiptTypeCode; });
                    if (openBatch != null)
                    {
                        this.CurrencyCode = openBatch.CurrencyCode;
                        return true;
                    }
                }
                else if (this.BatchInfo != null)
                {
                    ARBatchDetail detail = (ARBatchDetail)this.BatchInfo.Details.Find(delegate(Milerel.API.Generated.AccountingInfo.ARBatchDetail x) { return x.ReceiptTypeCode == this.ReceiptTypeCode; });
                    if (detail != null)
                    {
                        this.CurrencyCode = detail.CurrencyCode;
                        return true;
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// Validates Transient Properties
        /// </summary>
        public void ValidateTransientProperties()
        {
            // Both email issues are removed first so each run starts clean. They are raised again
            // only when email is required and is missing or malformed.
            this.ValidationIssues.Assert(false, new BusinessObjectPropertyMissingIssue(this, "EmailAddress"));
            this.ValidationIssues.Assert(false, new IssueBase("EMAIL_ADDRESS_INCOMPLETE_ISSUE", this, "EmailAddress", null));
            if (this.get_Required("EmailAddress"))
            {
                if (string.IsNullOrEmpty(this.EmailAddress))
                {
                    this.ValidationIssues.Assert(true, new BusinessObjectPropertyMissingIssue(this, "EmailAddress"));
                }
                else if (!Common.IsEmailAddressValid(this.EmailAddress))
                {
                    this.ValidationIssues.Assert(true, new IssueBase("EMAIL_ADDRESS_INCOMPLETE_ISSUE", this, "EmailAddress", new string[] { this.EmailAddress }));
                }
            }

            // Only digits count, so a phone number of "( ) -" is treated as missing. The licence,
            // state and tax id checks apply only when SetRequiredFields marked those fields
            // required.
            this.ValidationIssues.Assert((this.get_Required("PhoneNumber") && string.IsNullOrEmpty(System.Text.RegularExpressions.Regex.Replace(this.PhoneNumber, @"[^\d]", string.Empty))), new Milerel.API.Core.Validation.BusinessObjectPropertyMissingIssue(this, "PhoneNumber"));
            this.ValidationIssues.Assert((this.get_Required("DriversLicenseNumber") && string.IsNullOrEmpty(this.DriversLicenseNumber)), new Milerel.API.Core.Validation.BusinessObjectPropertyMissingIssue(this, "DriversLicenseNumber"));
            this.ValidationIssues.Assert((this.get_Required("DriversLicenseStateCode") && string.IsNullOrEmpty(this.DriversLicenseStateCode)), new Milerel.API.Core.Validation.BusinessObjectPropertyMissingIssue(this, "DriversLicenseStateCode"));
            this.ValidationIssues.Assert((this.get_Required("FederalTaxId") && string.IsNullOrEmpty(this.FederalTaxId)), new Milerel.API.Core.Validation.BusinessObjectPropertyMissingIssue(this, "FederalTaxId"));
        }

        /// <summary>
        /// Validates the credit card number for the valid length, first set of digits and check digit.
        /// </summary>
        public void ValidateCreditCardNumber()
        {
            // Skipped during pre-validation. The number needs checking only for new card receipts
            // with a decrypted number, and even then it passes without checks when the batch is
            // not pre-settled and the reference equals the decrypted number. Pre-settled batches
            // accept partly masked numbers (see ValidatePresettledCCNo) and normalise them. Other
            // numbers are checked for length, leading digits and check digit.
            if (_BeforeAuthorizingCreditCard)
                return;

            bool hasValidInfo = false;
            bool presettledCCNumber = false;

            hasValidInfo = !(this.CreditCardFlag && this.IsNewObjectFlag && !string.IsNullOrEmpty(this.CCReferenceDecrypted)) || (!this.IsPreSettled && this.CCReference == this.CCReferenceDecrypted);
            presettledCCNumber = this.CreditCardFlag && this.IsPreSettled;

            // Ensure CC Reference was entered or it is actually the CC Reference and not the token.
            if (!hasValidInfo && this.ReceiptTypeInfo != null)
            {
                if (presettledCCNumber)
                {
                    ArrayList lstCCLength = GetCCLength();
                    hasValidInfo = ValidatePresettledCCNo(this.CCReferenceDecrypted, lstCCLength);

                    if (hasValidInfo)
                    {
                        this.CCReferenceDecrypted = CorrectCCDigitsEntered(this.CCReferenceDecrypted, lstCCLength);
                        // A blank reference is filled with the masked form of the normalised
                        // number.
                        if (this.CCReference == string.Empty)
                            this.CCReference = TIMSS.Common.Functions.GetMaskedCreditCardNo(this.CCReferenceDecrypted);
                    }
                }
                else
                {
                    hasValidInfo = this.CreditCardInterface.IsCreditCardNumberValid(this.CCReferenceDecrypted, this.ReceiptTypeInfo.CCLength, this.ReceiptTypeInfo.CCStartDigits, this.ReceiptTypeInfo.ValidateCheckDigitFlag);
                }
            }

            if (hasValidInfo)
            {
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_INVALID_CREDIT_CARD_NUMBER_ISSUE", this, null));
                // The partial number is rebuilt from the decrypted number on every successful
                // check, or cleared when there is none.
                if (string.IsNullOrEmpty(this.CCReferenceDecrypted))
                {
                    this.PartialCCAccountNumber = string.Empty;
                }
                else
                {
                    this.PartialCCAccountNumber = TIMSS.Common.Functions.GetPartialCreditCardNo(this.CCReferenceDecrypted);
                }
            }
            else
            {
                this.ValidationIssues.Assert(true, new IssueBase("PAYMENT_INVALID_CREDIT_CARD_NUMBER_ISSUE", this, null));
            }
        }

        /// <summary>
        /// Corrects the CC digits entered if PRE-SALE
        /// </summary>
        /// <param name="CCNumber">CCNumber</param>
        /// <param name="arrCCLength">Credit Card Lengths</param>
        /// <returns></returns>
        private string CorrectCCDigitsEntered(string CCNumber, ArrayList arrCCLength)
        {
            // Brings a pre-settled number up to the longest allowed length using "*". With allowed
            // lengths 15 and 16, a number of an allowed length is kept. "1234*5678" keeps its
            // prefix and pads the rest, giving "1234********5678". "5678", or a number with
            // several stars, is padded on the left, giving "************5678".
            string CorrectedCCNumber = string.Empty;
            int CCLength = 0;
            int maxCCLength = 0;
            foreach (int varCCLength in arrCCLength)
            {
                CCLength = varCCLength;
                if (maxCCLength < CCLength)
                {
                    maxCCLength = CCLength;
                }
            }

            if (arrCCLength.Contains(CCNumber.Length))
            {
                CorrectedCCNumber = CCNumber;
            }
            else if (arrCCLength.Count > 0 && (CCNumber.Contains("*")) && (CCNumber.IndexOf("*") == CCNumber.LastIndexOf("*")) && !((CCNumber.IndexOf("*") == 0) && (CCNumber.IndexOf("*") == (CCNumber.Length - 1))))
            {
                CorrectedCCNumber = CCNumber.Substring(0, CCNumber.IndexOf("*")) + CCNumber.Substring(CCNumber.IndexOf("*") + 1, CCNumber.Length - CCNumber.Substring(0, CCNumber.IndexOf("*")).Length - 1).PadLeft(maxCCLength - CCNumber.Substring(0, CCNumber.IndexOf("*")).Length, Convert.ToChar("*"));
            }
            else if ((arrCCLength.Count > 0 && !CCNumber.Contains("*")) || (CCNumber.Contains("*") && !(CCNumber.IndexOf("*") == CCNumber.LastIndexOf("*"))))
            {
                CorrectedCCNumber = CCNumber.PadLeft(maxCCLength, Convert.ToChar("*"));
            }
            else
            {
                CorrectedCCNumber = CCNumber;
            }

            return CorrectedCCNumber;
        }

        /// <summary>
        /// Validates the pre-settled credit card number if pre-sale.
        /// </summary>
        /// <param name="strCCNo">Credit card number</param>
        /// <param name="arrCCLength">IEnumerable of Array list</param>
        /// <returns></returns>
        protected virtual bool ValidatePresettledCCNo(string strCCNo, ArrayList arrCCLength)
        {
            // The rules apply in order. A number whose length is allowed must be all digits, and a
            // number longer than the longest allowed length fails unless no lengths are set. After
            // that, "1234" or "12*3456" (at most one inner star, at least four other characters)
            // pass. "*1234" (one star at an end, length at least 4) and "12**34" pass. "12*4"
            // fails, and so does anything under four characters.
            bool _isValidCCNo = false;
            string strTokenFreeCCNo = null;
            int maxCreditCardLength = 0;

            foreach (int length in arrCCLength)
            {
                if (length > maxCreditCardLength)
                {
                    maxCreditCardLength = length;
                }
            }

            strTokenFreeCCNo = strCCNo.Replace("*", string.Empty);
            _isValidCCNo = (!(arrCCLength.Contains(strCCNo.Length)) || (arrCCLength.Contains(strCCNo.Length) && TIMSS.Common.Functions.IsNumeric(strCCNo)));

            if (_isValidCCNo)
            {
                if ((maxCreditCardLength >= strCCNo.Length) || (arrCCLength.Count == 0))
                {
                    if (!((strCCNo.LastIndexOf("*") == strCCNo.IndexOf("*")) && (strCCNo.IndexOf("*") != 0) && (strCCNo.IndexOf("*") != strCCNo.Length - 1) && (strTokenFreeCCNo.Length >= 4)) && ((strCCNo.LastIndexOf("*") != strCCNo.IndexOf("*")) || ((strCCNo.IndexOf("*") != 0 && strCCNo.IndexOf("*") != strCCNo.Length - 1) || (strCCNo.Length < 4))))
                    {
                        _isValidCCNo = (strCCNo.LastIndexOf("*") != strCCNo.IndexOf("*") && !(strCCNo.Length < 4));
                    }
                    else
                    {
                        _isValidCCNo = true;
                    }
                }
                else
                {
                    _isValidCCNo = false;
                }
            }
            return _isValidCCNo;
        }

        /// <summary>
        /// Gets the CC length.
        /// </summary>
        /// <returns></returns>
        protected virtual ArrayList GetCCLength()
        {
            // Turns the receipt type's length list into single values, expanding ranges, so
            // "13,15-16" gives 13, 15 and 16. Returns null when the receipt type is unknown.
            string[] strCCLengthArr = null;
            ArrayList arrCCLength = null;
            int loopCntr = 0;
            string tempCCLength;
            int dashIndex;
            int startLength=0;
            int endLength = 0;
            if (this.ReceiptTypeInfo != null)
            {
                arrCCLength = new ArrayList();
                strCCLengthArr = this.ReceiptTypeInfo.CCLength.Split(new string[] { "," }, System.StringSplitOptions.RemoveEmptyEntries);
                for (loopCntr = 0; (loopCntr <= (strCCLengthArr.Length - 1)); loopCntr++)
                {
                    tempCCLength = strCCLengthArr[loopCntr];
                    dashIndex = tempCCLength.IndexOf("-");

                    if (dashIndex == -1)
                    {
                        arrCCLength.Add(Convert.ToInt32(strCCLengthArr[loopCntr]));
                    }
                    else
                    {
                        endLength = Convert.ToInt32(tempCCLength.Substring(dashIndex + 1, tempCCLength.Length - dashIndex - 1));
                        startLength = Convert.ToInt32(tempCCLength.Substring(0, dashIndex));
                        while (startLength <= endLength)
                        {
                            arrCCLength.Add(startLength);
                            startLength = startLength + 1;
                        }
                    }
                }
            }

            return arrCCLength;
        }

        /// <summary>
        /// Validates the expiration date.
        /// </summary>
        public void ValidateExpirationDate()
        {
            bool isValidDate = true;
            // Checked only for card receipts whose date is new, differs from the stored value, or
            // has no stored value. An unchanged saved date is not judged again, so it cannot block
            // edits to an older receipt.
            if (CreditCardFlag && this.CCExpirationDate != DateTime.MinValue && (this.IsNewObjectFlag || Convert.ToString(TIMSS.Common.Functions.NVLString(this.SourceRow["CC_EXPIRATION_DATE", DataRowVersion.Original])).Length == 0 || ((DateTime)this.SourceRow["CC_EXPIRATION_DATE", DataRowVersion.Original]).CompareTo(this.CCExpirationDate) != 0))
            {
                isValidDate = this.CreditCardInterface.IsExpirationDateValid(this.CCExpirationDate);
            }

            if (isValidDate)
            {
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_INVALID_EXPIRATION_DATE_ISSUE", this, null));
            }
            else
            {
                this.ValidationIssues.Assert(true, new IssueBase("PAYMENT_INVALID_EXPIRATION_DATE_ISSUE", this, null));
            }
        }

        /// <summary>
        /// Validates the CVV.
        /// </summary>
        public void ValidateCVV()
        {
            bool validCVV = true;
            if (this.CreditCardFlag && !string.IsNullOrEmpty(this.Cvv2Number))
            {
                // A CVV, when given, must be all digits and at most four characters: "123" and
                // "1234" pass, "12345" and "12a" fail. An empty CVV passes here.
                validCVV = TIMSS.Common.Functions.IsNumeric(this.Cvv2Number) && this.Cvv2Number.Length < 5;
            }

            if (validCVV)
            {
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_INVALID_CVV_ISSUE", this, null));
            }
            else
            {
                this.ValidationIssues.Assert(true, new IssueBase("PAYMENT_INVALID_CVV_ISSUE", this, null));
            }
        }

        /// <summary>
        /// Uses the authorization save the credit card information.
        /// </summary>
        public void AuthorizePayment()
        {
            // Skipped during pre-validation. IsValidReceipt runs first to refresh the amount and
            // transaction issues. The deferred split is recomputed for new receipts, or when the
            // stored credit-card flag or receipt type equals its original value. Authorization is
            // requested only when IsPaymentAuthorizedRequried says so, and on approval a card
            // marked to be saved is stored as a card of record.
            if (this._BeforeAuthorizingCreditCard)
                return;

            this.IsValidReceipt();
            if ((this.IsNewObjectFlag)
                || (Utilities.StringsEqual(this.SourceRow["CREDIT_CARD_FLAG", DataRowVersion.Original].ToString(), this.SourceRow["CREDIT_CARD_FLAG", DataRowVersion.Current].ToString()))
                || (Utilities.StringsEqual(this.SourceRow["RECEIPT_TYPE_CODE", DataRowVersion.Original].ToString(), this.SourceRow["RECEIPT_TYPE_CODE", DataRowVersion.Current].ToString())))
            {
                this.ResetDeferredAmountAndTransctionTypes();
            }
            if (this.IsPaymentAuthorizedRequried())
            {
                if (this.GetAuthorization())
                {
                    this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_CANNOT_SAVE_PENDING_RECEIPT_ISSUE", this, null));
                    if (this.SaveCreditCard && this.CreditCardFlag && !this.IsPreSettled)
                    {
                        this.SaveCreditCardOfRecord();
                    }
                }
            }

            // Any card receipt still in status "P" at this point gets the pending-receipt issue,
            // which Validate removes again once that no longer holds.
            if (this.CreditCardFlag && Utilities.StringsEqual(this.ReceiptStatusCode, "P"))
            {
                this.ValidationIssues.Assert(true, new IssueBase("PAYMENT_CANNOT_SAVE_PENDING_RECEIPT_ISSUE", this, null));
            }
        }

        /// <summary>
        /// Checks if the payment is authorized.
        /// </summary>
        /// <returns></returns>
        public bool IsPaymentAuthorizedRequried()
        {
            // On pre-settled batches, authorization is needed only for card receipts that lack an
            // approved SALE answer for this session and batch. Other card or eCheck receipts need
            // it while CCAuthorization is empty, and any other receipt never needs it.
            if (this.IsPreSettled)
            {
                return (this.CreditCardFlag && this.CreditCardInterface.GetCreditCardRequestAnswer(this.BusinessContext,
                    0, 0, "SALE", string.Empty, "Y", SessionID, Batch, MaxRequestAnswerId()) == null);
            }
            else if (this.CreditCardFlag || this.IsEcheckReceipt)
            {
                if (!string.IsNullOrEmpty(this.PaymentHandler))
                {
                    // When the handler runs against a test server and the configuration turns
                    // payment authorization off, a fixed placeholder code is stored and the
                    // receipt approved. The check below then reports that no authorization is
                    // needed.
                    string mode = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValue(this.PaymentHandler, "PAYMENT HANDLER SERVER", null);
                    if (!string.IsNullOrEmpty(mode) && mode == "TEST")
                    {
                        string enabled = Global.GetConfigValue("ThirdPartyInterfaces", "PaymentAuthorization", "Enabled");
                        if (!string.IsNullOrEmpty(enabled) && enabled.ToLower() == "false")
                        {
                            this.CCAuthorization = "Milerel";
                            this.ReceiptStatusCode = "A";
                            this.ReceiptStatusDate = Global.App.ServerDateTime;
                        }
                    }
                }
                return string.IsNullOrEmpty(this.CCAuthorization);
            }
            else
                return false;
        }

        /// <summary>
        /// Removes the transaction if exists.
        /// </summary>
        /// <param name="OrderNumber">The order number.</param>
        /// <param name="OrderLineNumber">The order line number.</param>
        public void RemoveTransactionIfExists(string OrderNumber, int OrderLineNumber)
        {
            ARTransaction foundTransaction = (ARTransaction)this.Transactions.Find(delegate(Milerel.API.Generated.AccountingInfo.ARTransaction x) { return x.OrderNumber == OrderNumber && x.OrderLineNumber == OrderLineNumber; });

            // The removed row's amount is negative, so subtracting PaymentAmount × -1 lowers
            // ActualAmount by its absolute value: a -30.00 row takes 100.00 down to 70.00.
            if (foundTransaction != null)
            {
                this.ActualAmount = this.ActualAmount - foundTransaction.PaymentAmount * -1;
                this.Transactions.Remove(foundTransaction);
            }
        }

        /// <summary>
        /// Sets the payor billing infomration.
        /// </summary>
        public void SetPayorBillingInformation()
        {
            // Empty values for every argument, so the billing data comes from the payor.
            SetPayorBillingInformation(string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
        }

        public void SetPayorBillingInformation(string NameOnCard, string BillingAddressStreet, string BillingAddressCity, string BillingAddressState, string BillingAddressPostalCode, string BillingAddressCountryCode)
        {
            // Passes empty email and phone, so when NameOnCard is given, this overload clears
            // EmailAddress and PhoneNumber.
            SetPayorBillingInformation(NameOnCard, BillingAddressStreet, BillingAddressCity, BillingAddressState, BillingAddressPostalCode, BillingAddressCountryCode, string.Empty, string.Empty);
        }

        /// <summary>
        /// Sets the payor billing infomration.
        /// </summary>
        /// <param name="NameOnCard">The name on card.</param>
        /// <param name="BillingAddressStreet">The billing address street.</param>
        /// <param name="BillingAddressCity">The billing address city.</param>
        /// <param name="BillingAddressState">The billing address state.</param>
        /// <param name="BillingAddressPostalCode">The billing address postal code.</param>
        /// <param name="BillingAddressCountryCode">The billing address country code.</param>
        /// <param name="Email">The email address.</param>
        /// <param name="PhoneNumber">The phone number.</param>
        public void SetPayorBillingInformation(string NameOnCard, string BillingAddressStreet, string BillingAddressCity, string BillingAddressState, string BillingAddressPostalCode, string BillingAddressCountryCode, string Email, string PhoneNumber)
        {
            // An empty NameOnCard means the name, primary address, email and phone all come from
            // the payor. The name is "First Last", or the last name alone, and Address1 falls back
            // to the formatted address. Without a payor nothing changes. A given name writes every
            // argument exactly as passed, empty values included.
            if (string.IsNullOrEmpty(NameOnCard))
            {
                if (this.PayorCustomer != null)
                {
                    if (string.IsNullOrEmpty(this.PayorCustomer.FirstName))
                        this.CCName = this.PayorCustomer.LastName;
                    else
                        this.CCName = this.PayorCustomer.FirstName + " " + this.PayorCustomer.LastName;

                    if (this.PayorCustomer.PrimaryAddress != null)
                    {
                        this.CCAddress1 = this.PayorCustomer.PrimaryAddress.Address.Address1;
                        if (string.IsNullOrEmpty(this.CCAddress1))
                            this.CCAddress1 = this.PayorCustomer.PrimaryAddress.Address.FormattedAddress;
                        this.CCCity = this.PayorCustomer.PrimaryAddress.Address.City;
                        this.CCState = this.PayorCustomer.PrimaryAddress.Address.State;
                        this.CCPostalCode = this.PayorCustomer.PrimaryAddress.Address.PostalCode;
                        this.CCCountryCode = this.PayorCustomer.PrimaryAddress.Address.CountryCode;
                    }
                    this.EmailAddress = this.PayorCustomer.PrimaryEmailAddress;
                    this.PhoneNumber = this.PayorCustomer.PrimaryPhone;
                }
            }
            else
            {
                this.CCName = NameOnCard;
                this.CCAddress1 = BillingAddressStreet;
                this.CCCity = BillingAddressCity;
                this.CCState = BillingAddressState;
                this.CCPostalCode = BillingAddressPostalCode;
                this.CCCountryCode = BillingAddressCountryCode;
                this.EmailAddress = Email;
                this.PhoneNumber = PhoneNumber;
            }
        }

        #region "Apply Cash"
        /// <summary>
        /// Applies the amount to outstanding appliable orders in a FIFO pattern.
        /// </summary>
        /// <param name="Amount">Amount of the transaction.</param>
        /// <param name="OrderNumber">Order Number to apply the amount to.</param>
        /// <returns>The portion of the amount that could not be applied.</returns>
        public decimal ApplyCash(decimal Amount, string OrderNumber, bool ProcessOverPayment)
        {
            // Spreads Amount over the order's payable lines, sorted by pay priority and then line
            // number, and returns whatever is left. Pass 1 pays balances. With ProcessOverPayment,
            // pass 2 pays deferred amounts, pass 3 reverses write-offs and pass 4 places the
            // remainder. No payable lines returns the full amount. Example: 100.00 over
            // same-currency balances of 60.00 and 30.00 leaves 10.00 after pass 1; pass 4 puts it
            // on the first line and returns 0.
            OrderBalanceViewList OrderBalanceList;
            decimal TransactionActualBalanceAmount = 0;
            decimal TransactionBaseTotalAmount = 0;
            decimal TransactionActualDeferredAmount = 0;
            decimal TransactionBaseDeferredAmount = 0;
            bool isAvailableForDepGift = false;
            SortedList oOrderWriteOffAmountsSortedList;
            int loopCount = 0;
            int loopCountEnd = 1;

            if (ProcessOverPayment)
            {
                this._IsOverPaymentProcessing = true;
                loopCountEnd = 4;
            }
            else
            {
                this._IsOverPaymentProcessing = false;
            }


            OrderBalanceList = (OrderBalanceViewList)GetCollection(NamespaceEnum.OrderInfo, "OrderBalanceViewList");
            OrderBalanceList.Filter.Add("OrganizationId", this.OrganizationId);
            OrderBalanceList.Filter.Add("OrganizationUnitId", this.OrganizationUnitId);
            OrderBalanceList.Filter.Add("OrderNumber", OrderNumber);
            OrderBalanceList.Filter.Add("AllowPaymentFlag", "Y");
            OrderBalanceList.SortProperties.Add("PayPriority", SortDirection.Ascending);
            OrderBalanceList.SortProperties.Add("OrderLineNumber", SortDirection.Ascending);
            OrderBalanceList.Fill();
            if (OrderBalanceList.Count == 0)
                return Amount;

            // Write-off sums are read once per call and reused for every line in pass 3.
            oOrderWriteOffAmountsSortedList = GetWriteOffAmountsForOrder(OrderNumber);
            for (loopCount = 1; loopCount <= loopCountEnd; loopCount++)
            {
                if (Amount == 0)
                    break;

                foreach (Milerel.API.Core.BusinessObject oBusinessObject in OrderBalanceList)
                {
                    OrderBalanceView row = (OrderBalanceView)oBusinessObject;
                    // payment is settled now, exit so no need to process receipts
                    if (Amount == 0)
                        break;

                    // Same-currency lines use the line's actual balance as it is. Other lines
                    // convert the base balance at the receipt rate, so base 40.00 at Xrate 1.25
                    // gives 50.00 in the receipt currency.
                    TransactionActualBalanceAmount = row.BaseBalanceAmount * Xrate;
                    TransactionBaseTotalAmount = row.ActualBalanceAmount;
                    TransactionActualDeferredAmount = row.BaseDeferredAmount * Xrate;
                    TransactionBaseDeferredAmount = row.ActualDeferredAmount;
                    // A line can take a donation remainder only if it is an FND line whose status
                    // is not "C" and whose product is a cash donation.
                    isAvailableForDepGift = Utilities.StringsEqual(row.Subsystem, "FND", true) && !Utilities.StringsEqual(row.LineStatusCode, "C", true) && IsCashDoncation(row.ProductId);
                    if (loopCount == 1)
                    {
                        if (row.CurrencyCode == CurrencyCode) // matching currency
                            Amount = SetReceiptAmount(row, Amount, TransactionBaseTotalAmount);
                        else  // Use ratio to convert
                            Amount = SetReceiptAmount(row, Amount, TransactionActualBalanceAmount);
                    }
                    else if (loopCount == 2)
                    {
                            if (row.CurrencyCode == CurrencyCode) // matching currency
                                Amount = SetReceiptAmount(row, Amount, Math.Abs(TransactionBaseDeferredAmount));
                            else  // Use ratio to convert
                                Amount = SetReceiptAmount(row, Amount, Math.Abs(TransactionActualDeferredAmount));                       
                    }
                    else if (loopCount == 3)
                    {
                        // Write-offs are reversed only on lines that have a write-off entry.
                        if (oOrderWriteOffAmountsSortedList.Count > 0)
                        {
                            Amount = AllocateWriteOffAmountsToReverse(row, oOrderWriteOffAmountsSortedList, Amount, row.OrderLineNumber, row.CurrencyCode);
                        }
                    }
                    else
                    {
                        if (isAvailableForDepGift)
                        {
                            if (Amount > 0)
                            {
                                Amount = this.ApplyFNDCashAmount(OrderBalanceList, ref Amount, true);
                                if (Amount > 0)
                                {
                                    Amount = this.ApplyFNDCashAmount(OrderBalanceList, ref Amount, false);
                                }                                
                            }
                        }
                        else
                        {
                            // Any other line takes the whole remainder, and Amount is forced to 0,
                            // which also ends the outer loops.
                            if (Amount > 0)
                                Amount = this.SetReceiptAmount(row, Amount, Amount);
                            Amount = 0;
                        }
                    }
                }
            }
	
            // With no order number, leftover money still goes to FND cash lines, zero-total lines
            // first and then any.
            if ((Amount > 0) && String.IsNullOrEmpty(OrderNumber))
            {
                Amount = this.ApplyFNDCashAmount(OrderBalanceList, ref Amount, true);
                if (Amount > 0) 
                {
                    Amount = this.ApplyFNDCashAmount(OrderBalanceList, ref Amount, false);
                }
            }

            return Amount;
        }

        /// <summary>
        /// Applies the amount to the FND cash lines.
        /// </summary>
        /// <param name="OrderBalanceList">The orders balance list.</param>
        /// <param name="remdecPaymentAvailable">The amount.</param>
        /// <param name="boolZeroBalance">if set to <c>true</c> [boolean zero balance].</param>
        /// <returns></returns>
        public decimal ApplyFNDCashAmount(OrderBalanceViewList OrderBalanceList, ref decimal remdecPaymentAvailable, bool boolZeroBalance)
        {
            // With boolZeroBalance, only lines whose base total is 0 qualify; otherwise any FND
            // cash-donation line whose status is not "C" qualifies. Each qualifying line is
            // offered the entire remainder, so the first one takes it all and the loop stops.
            foreach (Milerel.API.Core.BusinessObject oBusinessObject in OrderBalanceList)
            {
                OrderBalanceView row = (OrderBalanceView)oBusinessObject;
                if (Utilities.StringsEqual(row.Subsystem, "FND"))
                {
                    if (boolZeroBalance)
                    {
                        if (row.LineStatusCode != "C" && IsCashDoncation(row.ProductId) && row.BaseTotalAmount == 0)
                        {
                            remdecPaymentAvailable = SetReceiptAmount(row, remdecPaymentAvailable, remdecPaymentAvailable);
                        }
                    }
                    else // Non Zero Balance Amount with FND/CASH lines that have valid balance amounts
                    {
                        if (row.LineStatusCode != "C" && IsCashDoncation(row.ProductId))
                        {
                            remdecPaymentAvailable = SetReceiptAmount(row, remdecPaymentAvailable, remdecPaymentAvailable);
                        }
                    }
                }
                // payment is settled now, exit so no need to process receipts
                if (remdecPaymentAvailable <= 0)
                {
                    break;
                }

            }
            return remdecPaymentAvailable;
        }

        /// <summary>
        /// Get Sum of Write Off amounts for a giver order.
        /// </summary>
        /// <param name="OrderNumber">The order number.</param>
        /// <returns></returns>
        public SortedList GetWriteOffAmountsForOrder(string OrderNumber)
        {
            // Sums write-off rows (type "5", excluding the two listed applications) per order line
            // and returns the data rows keyed by line number. GROUP BY keeps the keys unique,
            // which SortedList.Add requires. A null line number becomes key 0.
            DataSet ds = null;
            SortedList oWriteOffAmountsSortedList = new SortedList();
            StringBuilder sqlStatement = new StringBuilder();
            sqlStatement.Append("select order_line_no,sum(base_amount) BaseWriteOffAmount ,sum(actual_amount) ActualWriteOffAmount  from far_txn where order_no = ");
            sqlStatement.Append(TIMSS.Common.Functions.QuoteString(OrderNumber));
            sqlStatement.Append(" and  org_id =");
            sqlStatement.Append(TIMSS.Common.Functions.QuoteString(this.OrganizationId));
            sqlStatement.Append(" and org_unit_id =");
            sqlStatement.Append(TIMSS.Common.Functions.QuoteString(this.OrganizationUnitId));
            sqlStatement.Append(" and txn_type_code  = '5' and application <> 'CURRWO' and application <> 'FAR003J' ");
            sqlStatement.Append(" group by order_line_no");

            ds = Global.GetDataSet(this.BusinessContext, new Milerel.DataAccess.SimpleRequest("WRITE_OFF_AMOUNTS", sqlStatement.ToString()));
            if (ds != null && ds.Tables.Count == 1 && ds.Tables[0].Rows.Count > 0)
            {
                int OrderLineNo = 0;
                foreach (DataRow dataRow in ds.Tables[0].Rows)
                {
                    int.TryParse(dataRow["order_line_no"].ToString(), out OrderLineNo);
                    oWriteOffAmountsSortedList.Add((int)OrderLineNo, dataRow);
                }
            }
            return oWriteOffAmountsSortedList;
        }

        /// <summary>
        /// Allocates Receipt amount to the order list.
        /// </summary>
        /// <param name="OrderBalance">The order balance.</param>
        /// <param name="PaymentAvailaible">The payment availaible.</param>
        /// <returns></returns>
        public decimal SetReceiptAmount(OrderBalanceView OrderBalance, decimal PaymentAvailaible)
        {
            // AmountToSet 0 makes the three-argument overload apply nothing and return
            // PaymentAvailaible unchanged.
            return this.SetReceiptAmount(OrderBalance, PaymentAvailaible, 0);

        }

        /// <summary>
        /// Allocates Receipt amount to the order list.
        /// </summary>
        /// <param name="OrderBalance">The view to use.</param>
        /// <param name="PaymentAvailaible">The payment availaible.</param>
        /// <param name="AmountToSet">The amount to set.</param>
        /// <returns></returns>
        public decimal SetReceiptAmount(OrderBalanceView OrderBalance, decimal PaymentAvailaible, decimal AmountToSet)
        {
            // Ordinary allocation, in which negative amounts are ignored.
            return this.SetReceiptAmount(OrderBalance, PaymentAvailaible, AmountToSet, false);
        }


        /// <summary>
        /// Applies the amount to the order list.
        /// </summary>
        /// <param name="OrderBalance">The order balance.</param>
        /// <param name="PaymentAvailaible">The payment availaible.</param>
        /// <param name="AmountToSet">The amount to set.</param>
        /// <param name="IsReceiptReversal">if set to <c>true</c> [is receipt reversal].</param>
        public decimal SetReceiptAmount(OrderBalanceView OrderBalance, decimal PaymentAvailaible, decimal AmountToSet, bool IsReceiptReversal)
        {
            // Adds AmountToSet to the line's row as a negative payment and returns what is still
            // available. Example: a row at -20.00 with 50.00 available and 30.00 to set becomes
            // -50.00, and 20.00 is returned. If 80.00 were asked, only 50.00 is added (row -70.00)
            // and 0 is returned. A reversal of -15.00 moves the row to -5.00 and returns 65.00.
            ARTransaction ARTransactionChildRow;
            decimal Amount = PaymentAvailaible;
            if (AmountToSet > 0 || (IsReceiptReversal && AmountToSet < 0))
            {
                ARTransactionChildRow = (ARTransaction)this.GetARTransaction(OrderBalance.OrderNumber, OrderBalance.OrderLineNumber, OrderBalance.ExchangeRate, OrderBalance.ExchangeRateDate, OrderBalance.ShipMasterCustomerId, OrderBalance.ShipSubCustomerId, OrderBalance.ProductId, OrderBalance.Subsystem, OrderBalance.InvoiceNumber, OrderBalance.InvoiceDate);
                if (AmountToSet <= PaymentAvailaible && PaymentAvailaible > 0)
                {
                    decimal unappliedAmount = ARTransactionChildRow.PaymentAmount * -1;
                    ARTransactionChildRow.PaymentAmount = ARTransactionChildRow.PaymentAmount + AmountToSet * -1;
                    Amount = PaymentAvailaible - ((ARTransactionChildRow.PaymentAmount * -1) - unappliedAmount);
                }
                else if (AmountToSet > PaymentAvailaible && AmountToSet > 0)
                {
                    ARTransactionChildRow.PaymentAmount = ARTransactionChildRow.PaymentAmount + PaymentAvailaible * -1;
                    Amount = 0;
                }
                // Base and actual amounts are recomputed from the new payment amount in the line's
                // currency.
                SetTransactionAmounts(ARTransactionChildRow, OrderBalance.CurrencyCode);
            }
            return Amount;
        }

        /// <summary>
        /// Gets the ARTransaction object for the Receipt amount to allocate.
        /// </summary>
        /// <param name="OrderNumber">The order number.</param>
        /// <param name="OrderLineNumber">The order line number.</param>
        /// <param name="XRate">The XR ate.</param>
        /// <param name="XRateDate">The XR ate date.</param>
        /// <param name="ShipMasterCustomerId">The ship master customer id.</param>
        /// <param name="ShipSubCustomerId">The ship sub customer id.</param>
        /// <param name="ProductId">The product id.</param>
        /// <param name="Subsystem">The subsystem.</param>
        /// <param name="InvoiceNumber">The invoice number.</param>
        /// <param name="InvoiceDate">The invoice date.</param>
        /// <returns></returns>
        public Milerel.API.Generated.AccountingInfo.ARTransaction GetARTransaction(string OrderNumber, int OrderLineNumber, decimal XRate, DateTime XRateDate, string ShipMasterCustomerId, int ShipSubCustomerId, long ProductId, string Subsystem, string InvoiceNumber, DateTime InvoiceDate)
        {
            // Reuses the row for the same order and line, or adds one. Header fields are
            // overwritten every time, but amounts are left for the caller. PaymentXrate takes the
            // receipt's rate and Xrate the order line's rate.
            ARTransaction ARTransactionChildRow = (ARTransaction)this.GetARTransactionFromChildCollection(OrderNumber, OrderLineNumber);
            if (ARTransactionChildRow == null)
            {
                ARTransactionChildRow = (ARTransaction)this.Transactions.Add();
            }
            ARTransactionChildRow.Batch = this.Batch;
            ARTransactionChildRow.Application = this.Application;
            ARTransactionChildRow.TransactionDate = this.ReceiptDate;
            ARTransactionChildRow.PaymentCurrencyCode = this.CurrencyCode;
            ARTransactionChildRow.PaymentXrate = Xrate;
            ARTransactionChildRow.TransactionTypeCode = "1";
            ARTransactionChildRow.BillMasterCustomerId = this.BillMasterCustomerId;
            ARTransactionChildRow.BillSubCustomerId = this.BillSubCustomerId;
            ARTransactionChildRow.ActualCurrencyCode = CurrencyCode;
            ARTransactionChildRow.Xrate = XRate;
            ARTransactionChildRow.XrateDate = XRateDate;
            ARTransactionChildRow.Comments = this.Comments;
            ARTransactionChildRow.OrderNumber = OrderNumber;
            ARTransactionChildRow.OrderLineNumber = OrderLineNumber;
            ARTransactionChildRow.ShipMasterCustomerId = ShipMasterCustomerId;
            ARTransactionChildRow.ShipSubCustomerId = ShipSubCustomerId;
            ARTransactionChildRow.ProductId = ProductId;
            ARTransactionChildRow.Subsystem = Subsystem;
            ARTransactionChildRow.InvoiceNumber = InvoiceNumber;
            ARTransactionChildRow.InvoiceDate = InvoiceDate;
            return ARTransactionChildRow;
        }

        /// <summary>
        /// Gets an ARTransaction based on Order number and Order line number. Null on not found
        /// </summary>
        /// <param name="OrderNumber">The order number.</param>
        /// <param name="OrderLineNumber">The order line number.</param>
        /// <returns></returns>
        public Milerel.API.Generated.AccountingInfo.ARTransaction GetARTransactionFromChildCollection(string OrderNumber, int OrderLineNumber)
        {
            // First row matching both order number and line number, or null.
            return this.Transactions.Find(delegate(Milerel.API.Generated.AccountingInfo.ARTransaction x) { return x.OrderNumber == OrderNumber && x.OrderLineNumber == OrderLineNumber; });
        }

        /// <summary>
        /// Allocates write off amounts to Reverse
        /// </summary>
        /// <param name="OrderBalance">OrderBalance</param>
        /// <param name="WriteOffAmounts">WriteOffAmounts</param>
        /// <param name="decPaymentAvailable">decPaymentAvailable</param>
        /// <param name="LineNumber">LineNumber</param>
        /// <param name="ReceiptCurrencyCode">ReceiptCurrencyCode</param>
        /// <returns></returns>
        public decimal AllocateWriteOffAmountsToReverse(OrderBalanceView OrderBalance, SortedList WriteOffAmounts, decimal decPaymentAvailable, int LineNumber, string ReceiptCurrencyCode)
        {
            DataRow amount = null;
            // A line with no write-off has no key, and the SortedList indexer returns null for it,
            // so nothing is applied. The actual write-off sum is used when the line's currency
            // equals the receipt's, otherwise the base sum; either one is negated and applied as a
            // reversal.
            if (WriteOffAmounts != null && WriteOffAmounts.Count > 0)
            {
                amount = (DataRow)WriteOffAmounts[(int)LineNumber];

                if (amount != null)
                {
                    if (ReceiptCurrencyCode == CurrencyCode)
                    {
                        decPaymentAvailable = SetReceiptAmount(OrderBalance, decPaymentAvailable, (decimal)amount["ActualWriteOffAmount"] * -1, true);
                    }
                    else
                    {
                        decPaymentAvailable = SetReceiptAmount(OrderBalance, decPaymentAvailable, (decimal)amount["BaseWriteOffAmount"] * -1, true);
                    }
                }
            }

            return decPaymentAvailable;
        }

        /// <summary>
        /// Sets the transaction amounts.
        /// </summary>
        /// <param name="Transaction">The transaction.</param>
        /// <param name="ActualCurrencyCode">The actual currency code.</param>
        public void SetTransactionAmounts(Milerel.API.Generated.AccountingInfo.ARTransaction Transaction, string ActualCurrencyCode)
        {
            // Both amounts start at 0 and stay 0 unless the payment and both rates are non-zero.
            // Example with base currency USD and a receipt in EUR at receipt rate 0.9: a -90.00
            // payment on a USD line gives base and actual -100.00. On a EUR line with rate 0.9 it
            // gives base -100.00 and actual -90.00. Lines in a third currency get base × line
            // rate.
            Transaction.BaseAmount = 0;
            Transaction.ActualAmount = 0;
            if (Transaction.PaymentAmount != 0 && Transaction.Xrate > 0 && Xrate > 0)
            {
                if (ActualCurrencyCode == CurrencyCode)
                    Transaction.BaseAmount = Currency.Round(Transaction.PaymentAmount / Transaction.Xrate, this.BaseCurrency);
                else
                    Transaction.BaseAmount = Currency.Round(Transaction.PaymentAmount / Xrate, this.BaseCurrency);

                if (ActualCurrencyCode == this.BaseCurrency)
                {
                    if (ActualCurrencyCode == CurrencyCode)
                        Transaction.ActualAmount = Currency.Round(Transaction.PaymentAmount / Transaction.Xrate, ActualCurrencyCode);
                    else
                        Transaction.ActualAmount = Currency.Round(Transaction.PaymentAmount / Xrate, ActualCurrencyCode);

                }
                else
                {
                    if (ActualCurrencyCode == CurrencyCode)
                        Transaction.ActualAmount = Currency.Round(Transaction.PaymentAmount, ActualCurrencyCode);
                    else
                        Transaction.ActualAmount = Currency.Round((decimal)Transaction.BaseAmount * Transaction.Xrate, ActualCurrencyCode);
                }

            }
        }

        #endregion

        public void SetReceiptTypeDefaults()
        {
            // Comments are generated only when empty, so user text survives revalidation.
            // SetReceiptType clears them first, so a type change gets new ones.
            if (this.IsReceiptTypeValid())
            {
                if (string.IsNullOrEmpty(this.Comments))
                    this.Comments = this.GetReceiptComments();
                this.SetCaptionBasedOnReceiptType();
            }
        }

        /// <summary>
        /// Propagates the changes minor changes in the receipt to the transactions.
        /// </summary>
        public void PropagateChangesToTransactions()
        {
            // Unapplied rows (order numbers starting "0") follow the payor as ship-to customer.
            // Every row takes the receipt currency and, when a batch detail exists, its rate as
            // PaymentXrate.
            foreach (ARTransaction transaction in this.Transactions)
            {
                if (transaction.OrderNumber.StartsWith("0"))
                {
                    if (transaction.ShipMasterCustomerId != this.MasterCustomerId || transaction.ShipSubCustomerId != this.SubCustomerId)
                    {
                        transaction.ShipMasterCustomerId = this.MasterCustomerId;
                        transaction.ShipSubCustomerId = this.SubCustomerId;
                    }
                }
                if (transaction.ActualCurrencyCode != this.CurrencyCode)
                {
                    transaction.ActualCurrencyCode = this.CurrencyCode;
                    if (this.BatchDetail != null)
                    {
                        transaction.PaymentXrate = this.BatchDetail.Xrate;
                    }
                }
            }
        }

        /// <summary>
        /// Checks if the prouduct is a cash donation
        /// </summary>
        /// <param name="ProductId">The product id.</param>
        /// <returns>Yes: True; No: False</returns>
        public bool IsCashDoncation(long ProductId)
        {
            // True when the product's type code is "CASH".
            return Global.RecordExists(this.BusinessContext, string.Format(@"select 1 from product where product_id = {0} and product_type_code = 'CASH'", ProductId));
        }

        /// <summary>
        /// Returns Total Transaction Amount.
        /// </summary>
        /// <returns></returns>
        public decimal GetTransactionsPaymentAmount()
        {
            decimal totalTransactionsAmount = 0;
            foreach (ARTransaction transaction in this.Transactions)
            {
                totalTransactionsAmount = transaction.PaymentAmount;
            }
            return totalTransactionsAmount;
        }

        /// <summary>
        /// Stores the credit card into customer profile.
        /// </summary>
        /// <returns>One of the following values (INSERT, UPDATE, ERROR)</returns>
        public virtual string SaveCreditCardOfRecord()
        {
            // Needs a decrypted number, an expiration date and a payor; otherwise nothing is
            // stored and "UPDATE" is still returned. Without a stored profile, one is created from
            // the reference of an earlier PRE-AUTH or PRE-SALE answer. No profile afterwards means
            // no card of record and the result "ERROR". A new card gives "INSERT" and an existing
            // one "UPDATE". Cards are saved here only for receipts that are already saved.
            string CCOfRecordAction = "UPDATE";
            string Reference = string.Empty;
            if (this.CCReferenceDecrypted.Length > 0 && this.CCExpirationDate > DateTime.MinValue && this.PayorCustomer != null)
            {
                Milerel.API.Generated.CustomerInfo.CustomerCreditCardProfile customerCreditCardProfile = null;
                customerCreditCardProfile = this.GetCustomerCreditCardProfile();
                if (customerCreditCardProfile == null)
                {
                    
                    CreditCardReqAnswer ccReqAnswer = (CreditCardReqAnswer)this.CreditCardInterface.GetCreditCardRequestAnswer(this.BusinessContext, 0, ReceiptNumber, "'PRE-AUTH','PRE-SALE'", "Null", "Y", string.Empty, string.Empty, 0);
                    if (ccReqAnswer != null)
                    {
                        Reference = ccReqAnswer.AuthReference;
                    }

                    this.CreateCustomerProfile(Reference);
                    customerCreditCardProfile = this.GetCustomerCreditCardProfile();

                }

                CustomerCreditCard customerCreditCard = null;
                if (customerCreditCardProfile != null)
                    customerCreditCard = this.CreateCreditCardOfRecord(customerCreditCardProfile.CustomerCreditCardProfileId, this.ReceiptTypeCode, this.CCReferenceDecrypted, this.CCExpirationDate, this.CCName, this.CCAddress1, this.CCCity, this.CCState, this.CCPostalCode, this.CCCountryCode, this.CCStartDate, this.CCIssuerNumber);

                if (customerCreditCard == null)
                    CCOfRecordAction = "ERROR";
                else if (customerCreditCard.IsNewObjectFlag)
                    CCOfRecordAction = "INSERT";
            }

            if (!this.IsNewObjectFlag && !Utilities.StringsEqual(CCOfRecordAction, "ERROR") && PayorCustomer.CreditCards.Count > 0)
            {
                PayorCustomer.CreditCards.Save();
            }

            return CCOfRecordAction;
        }

        /// <summary>
        /// Creates the credit card of record.
        /// </summary>
        /// <param name="CCProfileId">The CC profile id.</param>
        /// <param name="ReceiptTypeCode">The receipt type code.</param>
        /// <param name="CreditCardNumber">The credit card number.</param>
        /// <param name="ExpirationDate">The expiration date.</param>
        /// <param name="Name">The name.</param>
        /// <param name="Address1">The address1.</param>
        /// <param name="City">The city.</param>
        /// <param name="State">The state.</param>
        /// <param name="PostalCode">The postal code.</param>
        /// <param name="CountryCode">The country code.</param>
        /// <param name="StartDate">The start date.</param>
        /// <param name="IssuerNumber">The issuer number.</param>
        public virtual CustomerCreditCard CreateCreditCardOfRecord(long CCProfileId, string ReceiptTypeCode, string CreditCardNumber, DateTime ExpirationDate, string Name, string Address1, string City, string State, string PostalCode, string CountryCode, DateTime StartDate, int IssuerNumber)
        {
            Milerel.API.Generated.CustomerInfo.CustomerCreditCard customerCreditCard = null;
            foreach (CustomerCreditCard retVal in this.PayorCustomer.CreditCards.Expand())
            {
                // An existing card matches on organization, unit, receipt type and masked number;
                // otherwise a new card is added for the current organization and unit. Null
                // address parts keep the card's old values, while empty strings overwrite them.
                // The profile id is refreshed from GetCustomerCreditCardProfile.
                if (retVal.OrganizationId == this.BusinessContext.OrgId && retVal.OrganizationUnitId == this.BusinessContext.OrgUnitId && retVal.ReceiptTypeCode == ReceiptTypeCode && retVal.CCReference == TIMSS.Common.Functions.GetMaskedCreditCardNo(CreditCardNumber))
                {
                    customerCreditCard = retVal;
                    break;
                }
            }
            if (customerCreditCard == null)
            {
                customerCreditCard = this.PayorCustomer.CreditCards.Add();
                customerCreditCard.CustomerCreditCardProfileId = CCProfileId;
                customerCreditCard.OrganizationId = this.BusinessContext.OrgId;
                customerCreditCard.OrganizationUnitId = this.BusinessContext.OrgUnitId;
            }
            customerCreditCard.ReceiptTypeCode = ReceiptTypeCode;
            customerCreditCard.CCReference = CreditCardNumber;
            customerCreditCard.CCExpirationDate = ExpirationDate;
            customerCreditCard.CCName = Name;
            if (Address1 != null)
                customerCreditCard.CCAddress1 = Address1;
            if (City != null)
                customerCreditCard.CCCity = City;
            if (State != null)
                customerCreditCard.CCState = State;
            if (PostalCode != null)
                customerCreditCard.CCPostalCode = PostalCode;
            if (CountryCode != null)
                customerCreditCard.CCCountryCode = CountryCode;
            customerCreditCard.CCStartDate = StartDate;
            customerCreditCard.CCIssuerNumber = IssuerNumber;
            CustomerCreditCardProfile CCProfile = this.GetCustomerCreditCardProfile();
            if (CCProfile != null)
                customerCreditCard.CustomerCreditCardProfileId = CCProfile.CustomerCreditCardProfileId;

            return customerCreditCard;
        }

        /// <summary>
        /// Removes the space from the entered value.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <returns></returns>
        public virtual string RemoveSpaces(string value)
        {
            // Null or empty values are returned as given; otherwise hyphens, spaces and
            // underscores are removed.
            if (String.IsNullOrEmpty(value))
            {
                return value;
            }

            return System.Text.RegularExpressions.Regex.Replace(value, "[- _]", string.Empty);
        }

        /// <summary>
        /// Propagates the comments to transactions
        /// </summary>
        public virtual void PropagateComments()
        {
            // Receipt comments containing "Reversed" are not copied, so offset rows keep their own
            // comments. If the first row already matches, all rows are taken to match and nothing
            // is written.
            if (!this.Comments.Contains("Reversed"))
            {
                if (this.Transactions.Count > 0)
                {
                    if (Utilities.StringsEqual(Transactions[0].Comments, this.Comments))
                        return;

                    foreach (ARTransaction transaction in this.Transactions)
                    {
                        transaction.Comments = this.Comments;
                    }
                }
            }
        }

        /// <summary>
        /// Revalidate Pre-Authorizations after their expiration date.
        /// </summary>
        /// <returns>True - Authorization has been renawed.
        /// False - Authorization has not been revalidated and unable to renew the authorization.</returns>
        public virtual bool RevalidatePreAuthorizations()
        {
            // Rows are deduplicated by receipt number using a comma-delimited list such as
            // ",5012,". GetDataForReAuthorization filters on this receipt, so at most one row is
            // revalidated. A failure stops the loop and raises the transfer issue.
            bool communicationFailure = false;
            DataSet ds;
            string failureMessage = string.Empty;
            string receiptList = ",";
            string receiptIdFound = null;
            bool validationSucceded = true;

            ds = GetDataForReAuthorization();
            if (ds != null && ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
            {
                foreach (DataRow dataRow in ds.Tables[0].Rows)
                {
                    receiptIdFound = dataRow["receipt_no"].ToString();
                    if (!receiptList.Contains("," + receiptIdFound + ","))
                    {
                        receiptList = receiptList + receiptIdFound + ",";
                        validationSucceded = this.ReValidateAuthorization(dataRow["order_no"].ToString(),
                            (int)dataRow["order_line_no"], (long)dataRow["receipt_no"], dataRow["deferred_auth_reference"].ToString(),
                            (long)dataRow["cus_credit_card_profile_id"], dataRow["receipt_type_code"].ToString(), dataRow["currency_code"].ToString(),
                            (decimal)dataRow["xrate"], dataRow["cc_reference"].ToString(), "FAR008", ref failureMessage, ref communicationFailure);

                        if (!validationSucceded)
                            break;
                    }
                }
            }

            if (!validationSucceded)
            {
                ValidationIssues.Assert(true, new IssueBase("PAYMENT_INVALID_TRANSFER_REQUEST_ISSUE", this, null, new string[] { "The authorization on the deferred credit card receipt has expired and was not reauthorized.  The deferred credit card receipt cannot be transferred." }));
            }

            return validationSucceded;
        }

        /// <summary>
        /// Gets data needed for reauthorization.
        /// </summary>
        /// <returns></returns>
        public virtual DataSet GetDataForReAuthorization()
        {
            // Finds this receipt's deferred ("9") transactions whose order line has a deferred
            // receipt record, where the authorization has expired, the card has expired, or the
            // authorization reference already has a SALE. The query returns one row per order line
            // with a net negative payment. The dateadd/datediff pair truncates the current time to
            // midnight, so only earlier days count as expired.
            StringBuilder sqlStatement = new StringBuilder();

            sqlStatement.AppendLine(" select \todr.order_no, odr.order_line_no, f.actual_currency_code as currency_code, ");
            sqlStatement.AppendLine(" r.currency_code receipt_currency_code, r.receipt_no, r.xrate, r.receipt_type_code, ");
            sqlStatement.AppendLine(" r.cc_reference, odr.cus_credit_card_profile_id, odr.deferred_auth_reference, ");
            sqlStatement.AppendLine(" -1*sum(f.base_amount) base_amount, -1*sum(f.payment_amount) payment_amount");
            sqlStatement.AppendLine(" from  far_txn f (nolock) inner join order_deferred_receipts odr (nolock) ");
            sqlStatement.AppendLine(" \ton odr.order_no = f.order_no  and\todr.order_line_no = f.order_line_no ");
            sqlStatement.AppendLine(" and\tf.receipt_no = odr.deferred_receipt_no ");
            sqlStatement.AppendLine(" inner join far_receipt r(nolock) ");
            sqlStatement.AppendLine(" on\tf.receipt_no = r.receipt_no ");
            sqlStatement.AppendLine(" and\tf.txn_type_code = '9' ");
            sqlStatement.AppendLine(" and   (odr.deferred_cc_auth_exp_date < dateadd(day,(0),datediff(day,(0),getdate())) ");
            sqlStatement.AppendLine(" or    r.cc_expiration_date < dateadd(day,(0),datediff(day,(0),getdate())) ");
            sqlStatement.AppendLine(" or    exists (select 1 from ccp_req_ans (nolock) where ccp_req_ans.original_auth_reference = odr.deferred_auth_reference and ccp_req_ans.req_type_code = 'SALE')) ");
            sqlStatement.AppendLine(" Where f.receipt_no =" + this.ReceiptNumber);
            sqlStatement.AppendLine(" group by  odr.order_no,  odr.order_line_no, f.actual_currency_code, r.receipt_no, ");
            sqlStatement.AppendLine(" r.currency_code, r.receipt_type_code, r.xrate, r.cc_reference, odr.cus_credit_card_profile_id, odr.deferred_auth_reference ");
            sqlStatement.AppendLine(" having sum(f.payment_amount) < 0");

            Milerel.DataAccess.RequestSet requestSet = new Milerel.DataAccess.RequestSet();
            requestSet.Add(new Milerel.DataAccess.SimpleRequest("ReAuthorization Information", sqlStatement.ToString()));

            return Global.GetDataSet(this.BusinessContext, requestSet);
        }


        /// <summary>
        /// Validates the authorization.
        /// </summary>
        /// <param name="OrderNo">The order no.</param>
        /// <param name="OrderLineNo">The order line no.</param>
        /// <param name="ReceiptNumber">The receipt number.</param>
        /// <param name="DeferredAuthReference">The deferred auth reference.</param>
        /// <param name="CusCreditCardProfileId">The cus credit card profile id.</param>
        /// <param name="ReceiptTypeCode">The receipt type code.</param>
        /// <param name="CurrencyCode">The currency code.</param>
        /// <param name="ExchangeRate">The exchange rate.</param>
        /// <param name="CCReference">The CC reference.</param>
        /// <param name="Application">The application.</param>
        /// <param name="ErrorMessage">The error message.</param>
        /// <param name="communicationFailure">if set to <c>true</c> [communication failure].</param>
        /// <returns></returns>
        public virtual bool ReValidateAuthorization(string OrderNo, int OrderLineNo, long ReceiptNumber, string DeferredAuthReference, long CusCreditCardProfileId, string ReceiptTypeCode, string CurrencyCode, decimal ExchangeRate, string CCReference, string Application, ref string ErrorMessage, ref bool communicationFailure)
        {
            // The due amount is read only for its tax ratio. The totals cover every type "9" row
            // on the receipt, negated to positive amounts, with tax taken from the given line's
            // ratio. With an empty card reference they stay 0.
            long ccpReqId = 0;
            decimal DueAmount = 0;
            decimal TotalBaseAmount = 0;
            decimal TotalPaymentAmount = 0;
            decimal TotalTransactionTax = 0;
            decimal DueAmountTaxRatio = 0;

            Tuple<decimal, decimal> result = this.GetDueAmountAndRatioForLine(OrderNo, OrderLineNo);
            DueAmount = result.Item1;
            DueAmountTaxRatio = result.Item2;

            if (this.CCReference.Length > 0)
            {
                foreach (Milerel.API.Generated.AccountingInfo.ARTransaction ARTransactionChildRow in this.Transactions.Expand())
                {
                    if (ARTransactionChildRow.TransactionTypeCode == "9")
                    {
                        TotalBaseAmount += -1 * ARTransactionChildRow.BaseAmount;
                        TotalPaymentAmount += -1 * ARTransactionChildRow.PaymentAmount;
                        TotalTransactionTax += -1 * ARTransactionChildRow.PaymentAmount * DueAmountTaxRatio;
                    }
                }
            }

            if (!this.RenewExpiredPreAuth(DeferredAuthReference, CusCreditCardProfileId, TotalBaseAmount, TotalPaymentAmount, false, ref ccpReqId, ref ErrorMessage, ref communicationFailure,TotalTransactionTax))
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Renews Expired Pre-Authorization.
        /// </summary>
        /// <param name="DeferredAuthReference">The deferred auth reference.</param>
        /// <param name="CusCreditCardProfileId">The cus credit card profile id.</param>
        /// <param name="DeferredBaseAmount">The deferred base amount.</param>
        /// <param name="DeferredPaymentAmount">The deferred payment amount.</param>
        /// <param name="UseOriginalToken">if set to <c>true</c> [use original token].</param>
        /// <param name="NewCCPReqID">The new CCP req ID.</param>
        /// <param name="ErrorMessage">The error message.</param>
        /// <param name="IsNetworkError">if set to <c>true</c> [is network error].</param>
        /// <returns></returns>
        public virtual bool RenewExpiredPreAuth(string DeferredAuthReference, long CusCreditCardProfileId, decimal DeferredBaseAmount, decimal DeferredPaymentAmount, bool UseOriginalToken, ref long NewCCPReqID, ref string ErrorMessage, ref bool IsNetworkError, decimal DeferredTaxAmount = 0)
        {
            CreditCardReqAnswers tmpCCReqColl;

            // Looks up the original answer by authorization reference; if none is found, an error
            // message is set and false returned. A secondary pre-authorization for the deferred
            // amounts is then requested, and request id 0 means it was not created. The new answer
            // is reloaded and its approval decides the result; a decline returns the reject
            // reason.
            IsNetworkError = true;
            tmpCCReqColl = (CreditCardReqAnswers)this.GetCollection(NamespaceEnum.CreditCardInfo, "CreditCardReqAnswers");
            tmpCCReqColl.Filter.Add("AuthReference", DeferredAuthReference);
            tmpCCReqColl.Fill();

            if (tmpCCReqColl.Count == 0)
            {
                ErrorMessage = "Invalid Credit Card Authorization reference " + DeferredAuthReference;
                return false;
            }

            CCProcessingInterface oCreditCardInterface = new Milerel.API.Core.CCProcessingInterface();

            //Original Authorization is by Verisign then pass token as 0 to get original token
            if (Utilities.StringsEqual(tmpCCReqColl[0].PaymentHandler, "VERISIGN") && !UseOriginalToken)
            {
                CusCreditCardProfileId = 0;
            }
            NewCCPReqID = oCreditCardInterface.PerformSecondaryTransaction(BusinessContext, tmpCCReqColl[0].CreditCardReqAnswerId, CusCreditCardProfileId, RequestType.PreAuthorization, DeferredPaymentAmount, DeferredBaseAmount, string.Empty, tmpCCReqColl[0].ReceiptNumber, tmpCCReqColl[0].OriginalReceiptNumber, 0, "FAR008", ref ErrorMessage, DeferredTaxAmount, "Y");
            if (NewCCPReqID == 0)
            {
                return false;
            }

            tmpCCReqColl = (CreditCardReqAnswers)this.GetCollection(NamespaceEnum.CreditCardInfo, "CreditCardReqAnswers");
            tmpCCReqColl.Fill(NewCCPReqID);
            if (tmpCCReqColl.Count == 0)
            {
                ErrorMessage = "Invalid Credit Card Request Id " + NewCCPReqID;
                return false;
            }

            if (!tmpCCReqColl[0].ApprovedFlag)
            {
                //Try once again with original token
                if (Utilities.StringsEqual(tmpCCReqColl[0].PaymentHandler, "VERISIGN") && !UseOriginalToken)
                {
                    return this.RenewExpiredPreAuth(DeferredAuthReference, CusCreditCardProfileId, DeferredBaseAmount, DeferredPaymentAmount, true, ref NewCCPReqID, ref ErrorMessage, ref IsNetworkError);
                }
                else
                {
                    ErrorMessage = tmpCCReqColl[0].RejectReason;
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Checks if settlement no record exists.
        /// </summary>
        /// <returns></returns>
        public virtual bool IsSettlementNoReceordExists()
        {
            // True when a PRE-AUTH answer for this receipt with settlement number -100 is linked
            // to a deferred receipt record of the from-order. IsValidReceiptForTransfer uses this
            // to choose the wording of its refusal.
            IQueryResult result;
            ExistsRequest request;
            bool Exists = false;

            request = new ExistsRequest("CCP_REQ_ANS");
            request.Tables.Add("CCP_REQ_ANS");
            request.Tables.Add("ORDER_DEFERRED_RECEIPTS");
            request.TableJoins.Add(new TableJoin("JoinColumns", "CCP_REQ_ANS", "ORDER_DEFERRED_RECEIPTS", JoinType.Inner));
            request.TableJoins["JoinColumns"].ColumnJoins.Add(new ColumnJoin("AUTH_REFERENCE", "DEFERRED_AUTH_REFERENCE"));
            request.TableJoins["JoinColumns"].ColumnJoins.Add(new ColumnJoin("RECEIPT_no", "DEFERRED_RECEIPT_NO"));
            request.QueryParameters.Add("CCP_REQ_ANS", "REQ_TYPE_CODE", "REQ_TYPE_CODE", "PRE-AUTH");
            request.QueryParameters.Add("CCP_REQ_ANS", "SETTLEMENT_NO", "SETTLEMENT_NO", -100);
            request.QueryParameters.Add("CCP_REQ_ANS", "RECEIPT_NO", "RECEIPT_NO", this.ReceiptNumber);
            request.QueryParameters.Add("ORDER_DEFERRED_RECEIPTS", "ORDER_NO", "ORDER_NO", this.XferOrderNumberFrom);
            result = Global.App.Execute(this.BusinessContext, request);

            if (result.Success)
                Exists = result.DataSet.Tables[0].Rows.Count > 0;
            return Exists;
        }

        /// <summary>
        /// Validates the BankRoutingNumber.
        /// </summary>
        public virtual void ValidateBankRoutingNumber()
        {
            // An empty routing number passes; a given one must satisfy the interface's
            // routing-number check.
            bool isValidBankRouting = true;

            if (!string.IsNullOrEmpty(BankRoutingNumber))
            {
                isValidBankRouting = CreditCardInterface.IsRoutingNumberValid(this.BankRoutingNumber);
            }

            if (isValidBankRouting)
            {
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_INVALID_ROUTING_NUMBER_ISSUE", this, null));
            }
            else
            {
                this.ValidationIssues.Assert(true, new IssueBase("PAYMENT_INVALID_ROUTING_NUMBER_ISSUE", this, null));
            }
        }
        #endregion

        #region "Receipt Transfer Properties"

        /// <summary>
        /// Amounts in the receipt currency, computed by PopulateTransferOrderFromInfo. The
        /// change-payor and adjustment-batch values below are passed to
        /// GetCommandForReceiptTransfer as they stand.
        /// </summary>
        private decimal XferCollectedAmountInReceiptCurrency { get; set; }

        private decimal XferDeferredAmountInReceiptCurrency { get; set; }

        private string ChangePayorMasterCustomerID { get; set; }

        private int ChangePayorSubCustomerID { get; set; }

        private bool UseAdjustmentBatch { get; set; }
        #endregion

        /// <summary>
        /// Transfers this Receipt to an Order
        /// </summary>
        /// <param name="FromOrderNumber">The order number to transfer the receipt from.</param>
        /// <param name="ToOrderNumber">The order number to transfer the receipt to.</param>
        /// <param name="Amount">The amount to be transferred.</param>
        /// <returns>Yes: Success; No: Failed</returns>
        public override bool TransferToOrder(string FromOrderNumber, string ToOrderNumber, decimal Amount)
        {
            return this.TransferToOrder(FromOrderNumber, 0, ToOrderNumber, 0, Amount);
        }

        /// <summary>
        /// Transfers this Receipt to an Order, based on the order line.
        /// </summary>
        /// <param name="FromOrderNumber">The order number to transfer the receipt from.</param>
        /// <param name="FromOrderLineNumber">The order line number to transfer the receipt from.</param>
        /// <param name="ToOrderNumber">The order number to transfer the receipt to.</param>
        /// <param name="ToOrderLineNumber">The order line number to transfer the receipt to.</param>
        /// <param name="Amount">The amount to be transferred.</param>
        /// <returns>Yes: Success; No: Failed</returns>
        public override bool TransferToOrder(string FromOrderNumber, int FromOrderLineNumber, string ToOrderNumber, int ToOrderLineNumber, decimal Amount)
        {
            // Only saved receipts can transfer. IsValidReceiptForTransfer recomputes the available
            // amount first, and the request is capped at it, so asking for 55.00 with 40.00
            // available moves 40.00. A null request set, from active recycling or failed
            // reauthorization, returns false.
            if (!this.IsNewObjectFlag && this.IsValidReceiptForTransfer(FromOrderNumber, FromOrderLineNumber))
            {
                if (this.XferFromTransferAmt < Amount)
                {
                    Amount = this.XferFromTransferAmt;
                }
                Milerel.DataAccess.RequestSet reqSet = this.CommandForReceiptTransfer("ORDER", FromOrderNumber, FromOrderLineNumber, this.XferFromOrderCurrencyCode, ToOrderNumber, ToOrderLineNumber, this.XferToOrderCurrencyCode, Amount);
                if (reqSet != null)
                {
                    return this.ExecuteReceiptTransfer(reqSet);
                }
            }
            return false;
        }

        /// <summary>
        /// Transfers this Receipt to an Unapplied Receipt.
        /// </summary>
        /// <param name="FromOrderNumber">The order to transfer the receipt from.</param>
        /// <param name="Amount">The amount to be transferred.</param>
        /// <returns>True: Success; False: Failed</returns>
        public override bool TransferToUnappliedReceipt(string FromOrderNumber, decimal Amount)
        {
            return this.TransferToUnappliedReceipt(FromOrderNumber, 0, Amount);
        }

        /// <summary>
        /// Transfers this Receipt to an Unapplied Receipt, based on the order line.
        /// </summary>
        /// <param name="FromOrderNumber">The order to transfer the receipt from.</param>
        /// <param name="FromOrderLineNumber">The order line number to transfer the receipt from.</param>
        /// <param name="Amount">The amount to be transferred.</param>
        /// <returns>True: Success; False: Failed</returns>
        public override bool TransferToUnappliedReceipt(string FromOrderNumber, int FromOrderLineNumber, decimal Amount)
        {
            if (!this.IsNewObjectFlag && this.IsValidReceiptForTransfer(FromOrderNumber, FromOrderLineNumber))
            {
                Milerel.DataAccess.RequestSet reqSet = null;
                string OrderNumber = null;
                int OrderLineNumber = 0;
                
                // The target is a new unapplied order number: "0" plus the next number padded to
                // ten characters with its first character dropped, so 123 becomes 0000000123.
                // Longer numbers keep their length, with the first digit replaced by "0".
                OrderNumber = Global.App.NextNumber(this.BusinessContext, "far_txn", "order_no").ToString();
                OrderNumber = "0" + OrderNumber.PadLeft(10, '0').Remove(0, 1);
                OrderLineNumber = 0;

                if (this.XferFromTransferAmt < Amount)
                {
                    Amount = this.XferFromTransferAmt;
                }

                // Uses the from-order fields that IsValidReceiptForTransfer just set, so they
                // equal the arguments.
                reqSet = this.CommandForReceiptTransfer("ORDER", this.XferOrderNumberFrom, this.XferOrderLineNumberFrom, this.XferFromOrderCurrencyCode, OrderNumber, OrderLineNumber, this.XferToOrderCurrencyCode, Amount);

                if (reqSet != null)
                {
                    return this.ExecuteReceiptTransfer(reqSet);
                }
                else
                {
                    return false;
                }
            }
            else
                return false;
        }

        /// <summary>
        /// Populates the transfer order from information.
        /// </summary>
        public virtual void PopulateTransferOrderFromInfo()
        {
            decimal allTransSalesAmount = 0;
            decimal allTransSalesBaseAmount = 0;
            decimal thisReceiptAmount = 0;
            decimal thisReceiptBaseAmount = 0;
            decimal thisReceiptTax = 0;
            decimal otherReceiptsAmount = 0;
            decimal otherReceiptsBaseAmount = 0;
            decimal otherReceiptsTax = 0;

            Milerel.API.Generated.AccountingInfo.ARTransactions fromTxnList = null;
            decimal thisReceiptDfDepositAmount = 0;
            decimal thisReceiptDfDepositBaseAmount = 0;
            decimal otherReceiptsDfDepositAmount = 0;
            decimal otherReceiptsDfDepositBaseAmount = 0;
            decimal otherReceiptsDfDepositActualAmount = 0;

            decimal transferredActualAmtForThisReceiptDeferred = 0;

            // Loads the from-order's transactions, optionally for one line, and sorts them into
            // sales, this receipt's payments, other receipts' payments and deferred amounts. It
            // then fills the Xfer display and amount properties, and XferTransferMode decides how
            // the available amount is derived. IsValidReceiptForTransfer sets the from-order
            // fields and then calls this.
            fromTxnList = (Milerel.API.Generated.AccountingInfo.ARTransactions)this.GetCollection(NamespaceEnum.AccountingInfo, "ARTransactions");
            fromTxnList.Filter.Add("OrderNumber", this.XferOrderNumberFrom);
            if (this.XferOrderLineNumberFrom != 0)
            {
                fromTxnList.Filter.Add("OrderLineNumber", this.XferOrderLineNumberFrom.ToString());
            }
            fromTxnList.Fill();

            if (fromTxnList.Count > 0)
            {
                foreach (Milerel.API.Generated.AccountingInfo.ARTransaction A in fromTxnList)
                {
                    if (this.XferOrderLineNumberFrom != 0)
                    {
                        if (this.XferOrderLineNumberFrom == A.OrderLineNumber)
                        {
                            // Types "4", "5" and "6" add to the sales totals, type "7" is ignored,
                            // and every other type is checked as a payment or deferred row.
                            if ((A.TransactionTypeCode == "4") || (A.TransactionTypeCode == "5") || (A.TransactionTypeCode == "6"))
                            {
                                allTransSalesAmount = allTransSalesAmount + A.ActualAmount;
                                allTransSalesBaseAmount = allTransSalesBaseAmount + A.BaseAmount;
                            }
                            else if ((A.TransactionTypeCode == "7"))
                            {
                                continue;
                            }
                            else
                            {
                                // Type "9" rows split into this receipt's and other receipts'
                                // deferred totals; the actual-amount sums are the ones that feed
                                // the balance.
                                if (Utilities.StringsEqual(A.TransactionTypeCode, "9") && A.ReceiptNumber == ReceiptNumber)
                                {
                                    thisReceiptDfDepositAmount = thisReceiptDfDepositAmount + A.PaymentAmount;
                                    thisReceiptDfDepositBaseAmount = thisReceiptDfDepositBaseAmount + A.BaseAmount;
                                    transferredActualAmtForThisReceiptDeferred = transferredActualAmtForThisReceiptDeferred + A.ActualAmount;
                                }
                                else if ((Utilities.StringsEqual(A.TransactionTypeCode, "9") && A.ReceiptNumber > 0 && !(A.ReceiptNumber == ReceiptNumber)))
                                {
                                    otherReceiptsDfDepositAmount = otherReceiptsDfDepositAmount + A.PaymentAmount;
                                    otherReceiptsDfDepositBaseAmount = otherReceiptsDfDepositBaseAmount + A.BaseAmount;
                                    otherReceiptsDfDepositActualAmount = otherReceiptsDfDepositActualAmount + A.ActualAmount;
                                }
                                else if (A.ReceiptNumber.ToString().Length > 0)
                                {
                                    // Types "1" to "3" go to this receipt or to other receipts.
                                    // The "Tax" locals hold actual amounts, and the plain ones
                                    // hold payment amounts.
                                    if ((A.TransactionTypeCode == "1" || A.TransactionTypeCode == "2" || A.TransactionTypeCode == "3") && A.ReceiptNumber == ReceiptNumber)
                                    {
                                        thisReceiptAmount = thisReceiptAmount + A.PaymentAmount;
                                        thisReceiptTax = thisReceiptTax + A.ActualAmount;
                                        thisReceiptBaseAmount = thisReceiptBaseAmount + A.BaseAmount;
                                    }
                                    else if ((A.TransactionTypeCode == "1" || A.TransactionTypeCode == "2" || A.TransactionTypeCode == "3") && !(A.ReceiptNumber == ReceiptNumber))
                                    {
                                        otherReceiptsAmount = otherReceiptsAmount + A.PaymentAmount;
                                        otherReceiptsTax = otherReceiptsTax + A.ActualAmount;
                                        otherReceiptsBaseAmount = otherReceiptsBaseAmount + A.BaseAmount;
                                    }
                                }
                                else if (A.TransactionTypeCode == "1" || A.TransactionTypeCode == "2" || A.TransactionTypeCode == "3")
                                {
                                    otherReceiptsAmount = otherReceiptsAmount + A.PaymentAmount;
                                    otherReceiptsTax = otherReceiptsTax + A.ActualAmount;
                                    otherReceiptsBaseAmount = otherReceiptsBaseAmount + A.BaseAmount;
                                }
                            }
                        }
                    }
                    else
                    {
                        // Whole-order branch: the same sorting as above, without the line test.
                        if ((A.TransactionTypeCode == "4") || (A.TransactionTypeCode == "5") || (A.TransactionTypeCode == "6"))
                        {
                            allTransSalesAmount = allTransSalesAmount + A.ActualAmount;
                            allTransSalesBaseAmount = allTransSalesBaseAmount + A.BaseAmount;
                        }
                        else if ((A.TransactionTypeCode == "7"))
                        {
                            continue;
                        }
                        else
                        {
                            if (Utilities.StringsEqual(A.TransactionTypeCode, "9") && A.ReceiptNumber == ReceiptNumber)
                            {
                                thisReceiptDfDepositAmount = thisReceiptDfDepositAmount + A.PaymentAmount;
                                thisReceiptDfDepositBaseAmount = thisReceiptDfDepositBaseAmount + A.BaseAmount;
                                transferredActualAmtForThisReceiptDeferred = transferredActualAmtForThisReceiptDeferred + A.ActualAmount;
                            }
                            else if ((Utilities.StringsEqual(A.TransactionTypeCode, "9") && A.ReceiptNumber > 0 && !(A.ReceiptNumber == ReceiptNumber)))
                            {
                                otherReceiptsDfDepositAmount = otherReceiptsDfDepositAmount + A.PaymentAmount;
                                otherReceiptsDfDepositBaseAmount = otherReceiptsDfDepositBaseAmount + A.BaseAmount;
                                otherReceiptsDfDepositActualAmount = otherReceiptsDfDepositActualAmount + A.ActualAmount;
                            }
                            else if (A.ReceiptNumber.ToString().Length > 0)
                            {
                                if ((A.TransactionTypeCode == "1" || A.TransactionTypeCode == "2" || A.TransactionTypeCode == "3") && A.ReceiptNumber == ReceiptNumber)
                                {
                                    thisReceiptAmount = thisReceiptAmount + A.PaymentAmount;
                                    thisReceiptTax = thisReceiptTax + A.ActualAmount;
                                    thisReceiptBaseAmount = thisReceiptBaseAmount + A.BaseAmount;
                                }
                                else if ((A.TransactionTypeCode == "1" || A.TransactionTypeCode == "2" || A.TransactionTypeCode == "3") && !(A.ReceiptNumber == ReceiptNumber))
                                {
                                    otherReceiptsAmount = otherReceiptsAmount + A.PaymentAmount;
                                    otherReceiptsTax = otherReceiptsTax + A.ActualAmount;
                                    otherReceiptsBaseAmount = otherReceiptsBaseAmount + A.BaseAmount;
                                }
                            }
                            else if (A.TransactionTypeCode == "1" || A.TransactionTypeCode == "2" || A.TransactionTypeCode == "3")
                            {
                                otherReceiptsAmount = otherReceiptsAmount + A.PaymentAmount;
                                otherReceiptsTax = otherReceiptsTax + A.ActualAmount;
                                otherReceiptsBaseAmount = otherReceiptsBaseAmount + A.BaseAmount;
                            }
                        }
                    }
                }

                OrderBalanceViewList oOrderBalanceViewList = (OrderBalanceViewList)this.GetCollection(NamespaceEnum.OrderInfo, "OrderBalanceViewList");
                oOrderBalanceViewList.Filter.Add("OrderNumber", this.XferOrderNumberFrom);
                oOrderBalanceViewList.Filter.Add("AllowPaymentFlag", "Y");
                if (this.XferOrderLineNumberFrom != 0)
                {
                    oOrderBalanceViewList.Filter.Add("OrderLineNumber", this.XferOrderLineNumberFrom.ToString());
                }
                oOrderBalanceViewList.Fill();

                // Sets the from-order currency and rate before names and the description are
                // copied from the first balance row.
                this.PopulateTransferOrderFromXrate();
                if (oOrderBalanceViewList != null && oOrderBalanceViewList.Count > 0)
                {
                    this.XferFromShipToName = oOrderBalanceViewList[0].ShipLabelName;
                    this.XferFromBillToName = oOrderBalanceViewList[0].BillLabelName;
                    if (this.XferOrderLineNumberFrom != 0)
                    {
                        this.XferFromProductDesc = oOrderBalanceViewList[0].Description;
                    }
                }
                else
                {
                    this.XferFromShipToName = "";
                    this.XferFromBillToName = "";
                    this.XferFromProductDesc = "";
                }
                // Balance = sales + this receipt + other receipts + both deferred amounts, all as
                // actual amounts with payments negative. Sales of 80.00 against receipts of
                // -100.00 give -20.00.
                this.XferFromSalesAmt = allTransSalesAmount;
                this.XferFromThisReceiptAmt = thisReceiptTax;

                this.XferFromOtherReceiptsAmt = otherReceiptsTax;

                this.XferFromDeferredCCAmount = transferredActualAmtForThisReceiptDeferred;
                this.XferFromOtherReceiptsDeferredCCAmt = otherReceiptsDfDepositActualAmount;

                this.XferFromOrderBalanceAmt = this.XferFromSalesAmt + (this.XferFromThisReceiptAmt + this.XferFromOtherReceiptsAmt + this.XferFromDeferredCCAmount + this.XferFromOtherReceiptsDeferredCCAmt);


                // ORDER and LINE modes offer everything this receipt paid: an actual total of
                // -50.00 makes 50.00 available. The receipt-currency amounts are kept for
                // converting to the target order.
                if (XferTransferMode == "ORDER" || XferTransferMode == "LINE")
                {
                    this.XferFromAvailForTransferAmt = -(this.XferFromThisReceiptAmt);
                    this.XferFromTransferAmt = this.XferFromAvailForTransferAmt;

                    this.XferCollectedAmountInReceiptCurrency = -1 * thisReceiptAmount;
                    this.XferDeferredAmountInReceiptCurrency = -1 * (thisReceiptDfDepositAmount + otherReceiptsDfDepositAmount);
                    this.XferAmountInReceiptCurrency = this.XferCollectedAmountInReceiptCurrency + this.XferDeferredAmountInReceiptCurrency;

                    this.XferFromDeferredCCTransferAmt = this.XferFromDeferredCCAvailForTransferAmt;
                    this.XferFromBalanceAfterXferAmt = this.XferFromOrderBalanceAmt + this.XferFromTransferAmt + this.XferFromDeferredCCTransferAmt;
                }
                else
                {
                    // Other modes offer only a credit balance: -20.00 makes 20.00 available, and a
                    // zero or positive balance makes nothing available. Deferred amounts are not
                    // transferred in these modes.
                    if (this.XferFromOrderBalanceAmt < 0)
                    {
                        this.XferFromAvailForTransferAmt = (this.XferFromOrderBalanceAmt * -1);
                        this.XferAmountInReceiptCurrency = -1 * (allTransSalesBaseAmount * this.Xrate + (thisReceiptAmount + otherReceiptsAmount));
                        this._XferFromTransferBaseAmount = -1 * (allTransSalesBaseAmount + thisReceiptBaseAmount + otherReceiptsBaseAmount);
                    }
                    else
                    {
                        this.XferFromAvailForTransferAmt = 0;
                        this.XferAmountInReceiptCurrency = 0;
                        this._XferFromTransferBaseAmount = 0;
                    }
                    this.XferFromTransferAmt = this.XferFromAvailForTransferAmt;
                    this.XferFromBalanceAfterXferAmt = this.XferFromOrderBalanceAmt + this.XferFromTransferAmt;

                    this.XferFromDeferredCCAvailForTransferAmt = 0;
                    this.XferFromDeferredCCTransferAmt = 0;
                }

                // need to convert xferAmountInReceiptCurrecny (converted amount) to ToOrderCurrency
                // this value will be stored in XferToTransferAmt
                if (this.XferOrderNumberTo != null && this.XferOrderNumberTo.Length > 0 && this.XferToOrderBalanceAmt != 0)
                {
                    // Target amounts in the target currency. The same currency just negates;
                    // otherwise the amount is converted through the receipt rate and then the
                    // target rate. Collected 50.00 at receipt rate 1.25 and target rate 1.1 gives
                    // -44.00.
                    if (this.XferToOrderCurrencyCode == this.CurrencyCode)
                    {
                        this.XferToTransferAmt = -this.XferCollectedAmountInReceiptCurrency;
                        this.XferToDeferredCCTransferAmt = -this.XferDeferredAmountInReceiptCurrency;
                    }
                    else
                    {
                        this.XferToTransferAmt = (-this.XferCollectedAmountInReceiptCurrency / this.Xrate) * this.XferToOrderXrate;
                        this.XferToDeferredCCTransferAmt = (-this.XferDeferredAmountInReceiptCurrency / this.Xrate) * this.XferToOrderXrate;
                    }
                }
            }
        }

        /// <summary>
        /// Updates the 'From' Order Transfer Xrate Information.
        /// </summary>
        public virtual void PopulateTransferOrderFromXrate()
        {
            // Uses the from-line's currency and rate when a line is given and found. Otherwise it
            // takes the first line's values; a later line with a different rate sets the rate to
            // 0, and a different currency (checked only while rates agree) blanks the currency. An
            // order that cannot be loaded falls back to the receipt's own currency, rate and date.
            OrderMasters oOrderMasters = null;
            OrderDetail oOrderDetail = null;

            oOrderMasters = (OrderMasters)this.GetCollection(NamespaceEnum.OrderInfo, "OrderMasters");
            oOrderMasters.Fill(this.XferOrderNumberFrom);
            if (oOrderMasters != null && oOrderMasters.Count > 0)
            {
                if (this.XferOrderLineNumberFrom != 0)
                {
                    oOrderDetail = oOrderMasters[0].Details.Find(delegate(OrderDetail x) { return x.OrderLineNumber == XferOrderLineNumberFrom; });
                }
                if (oOrderDetail != null)
                {
                    this.XferFromOrderCurrencyCode = oOrderDetail.CurrencyCode;
                    this.XferFromOrderXrate = oOrderDetail.Xrate;
                    this.XferFromOrderXrateDate = oOrderDetail.XrateDate;
                }
                else if (oOrderMasters[0].Details.Count > 0)
                {
                    this.XferFromOrderCurrencyCode = oOrderMasters[0].Details[0].CurrencyCode;
                    this.XferFromOrderXrate = oOrderMasters[0].Details[0].Xrate;
                    this.XferFromOrderXrateDate = oOrderMasters[0].Details[0].XrateDate;

                    for (int loopCtr = 1; loopCtr <= oOrderMasters[0].Details.Count - 1; loopCtr++)
                    {
                        if (oOrderMasters[0].Details[loopCtr].Xrate != XferFromOrderXrate)
                        {
                            this.XferFromOrderXrate = 0;
                        }
                        else if (oOrderMasters[0].Details[loopCtr].CurrencyCode != XferFromOrderCurrencyCode)
                        {
                            this.XferFromOrderCurrencyCode = "";
                        }
                    }
                }
            }
            else
            {
                this.XferFromOrderCurrencyCode = this.CurrencyCode;
                this.XferFromOrderXrate = this.Xrate;
                this.XferFromOrderXrateDate = this.XrateDate;
            }
        }

        /// <summary>
        /// Checks if the given receipt is valid to be transferred.
        /// </summary>
        /// <param name="FromOrderNumber">Order number to transfer from</param>
        /// <param name="FromOrderLineNumber">Order line number to transfer from</param>
        /// <returns>Yes: True; No: False</returns>
        public virtual bool IsValidReceiptForTransfer(string FromOrderNumber, int FromOrderLineNumber)
        {
            // Records the from-order and line, recomputes availability, and refuses a zero amount
            // with a transfer issue. In DEFERRED mode with a settlement record, the message says
            // the deferred receipt was already transferred.
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_INVALID_TRANSFER_REQUEST_ISSUE", this, null));
            this.XferOrderNumberFrom = FromOrderNumber;
            this.XferOrderLineNumberFrom = FromOrderLineNumber;
            this.PopulateTransferOrderFromInfo();
            if (this.XferFromAvailForTransferAmt == 0)
            {
                if (XferTransferMode == "DEFERRED" && this.IsSettlementNoReceordExists())
                {
                    this.ValidationIssues.Assert(true, new IssueBase("PAYMENT_INVALID_TRANSFER_REQUEST_ISSUE", this, null, new string[] { "Deferred receipt have already  been transferred and is not available for transfer." }));
                    return false;
                }
                else
                {
                    this.ValidationIssues.Assert(true, new IssueBase("PAYMENT_INVALID_TRANSFER_REQUEST_ISSUE", this, null, new string[] { "Either the balance available for transfer is zero or no receipt has been posted for this order/line." }));
                    return false;
                }
            }
            else
                return true;
        }

        /// <summary>
        /// Gets Transfer Receipt Command.
        /// </summary>
        /// <param name="TransferMode">ORDER or LINE</param>
        /// <param name="FromOrderNumber">Order to transfer the receipt from</param>
        /// <param name="FromOrderLineNumber">Order line number to transfer the receipt from</param>
        /// <param name="CurrencyFrom">Currency to be transferred from</param>
        /// <param name="ToOrderNumber">Order to transfer the receipt to</param>
        /// <param name="ToOrderLineNumber">Order line number to transfer the receipt to</param>
        /// <param name="CurrencyTo">Currency to be transferred to</param>
        /// <param name="ActualAmountToTransfer">Amount to be transferred in decimal</param>
        /// <returns>Request set of commands</returns>
        public virtual Milerel.DataAccess.RequestSet CommandForReceiptTransfer(string TransferMode, string FromOrderNumber, int FromOrderLineNumber, string CurrencyFrom, string ToOrderNumber, int ToOrderLineNumber, string CurrencyTo, decimal ActualAmountToTransfer)
        {
            // Blank currencies default to the receipt's. Active authorization recycling raises the
            // invalid-receipt issue and returns null. A positive deferred amount first needs
            // RevalidatePreAuthorizations to succeed and then adds a DEFERRED request; a positive
            // actual amount adds an ORDER request. The TransferMode argument is replaced in both
            // cases.
            bool authorizationRecyclingEndDateSet = false;
            Milerel.DataAccess.RequestSet retVal = new Milerel.DataAccess.RequestSet();
            if (String.IsNullOrEmpty(CurrencyFrom))
            {
                CurrencyFrom = this.CurrencyCode;
            }
            if (String.IsNullOrEmpty(CurrencyTo))
            {
                CurrencyTo = this.CurrencyCode;
            }

            authorizationRecyclingEndDateSet = (this.AuthorizationRecyclingEndDate != DateTime.MinValue);
            ValidationIssues.Assert(authorizationRecyclingEndDateSet,
                new IssueBase("RECEIPT_INVALID_ISSUE", this, null, new string[] { "transfer", "transferred", AuthorizationRecyclingEndDate.ToString() }));
            if (authorizationRecyclingEndDateSet)
            {
                return null;
            }
            if (this.XferFromDeferredCCTransferAmt > 0)
            {
                bool isValidReAuthTransfer = true;

                isValidReAuthTransfer = this.RevalidatePreAuthorizations(); // If success revalidates deferred pre-authorization

                if (isValidReAuthTransfer)
                {
                    TransferMode = "DEFERRED";
                    retVal.Add(this.GetCommandForReceiptTransfer(TransferMode, FromOrderNumber, FromOrderLineNumber, CurrencyFrom, ToOrderNumber, ToOrderLineNumber, CurrencyTo, this.XferFromDeferredCCTransferAmt, this.ChangePayorMasterCustomerID, this.ChangePayorSubCustomerID, this.UseAdjustmentBatch));
                }
                else
                {
                    return null;
                }
            }
            if (ActualAmountToTransfer > 0)
            {
                TransferMode = "ORDER";
                retVal.Add(this.GetCommandForReceiptTransfer(TransferMode, FromOrderNumber, FromOrderLineNumber, CurrencyFrom, ToOrderNumber, ToOrderLineNumber, CurrencyTo, ActualAmountToTransfer, this.ChangePayorMasterCustomerID, this.ChangePayorSubCustomerID, this.UseAdjustmentBatch));
            }
            return retVal;
        }

        /// <summary>
        /// Gets Transfer Receipt Command.
        /// </summary>
        /// <param name="TransferMode">ORDER or LINE</param>
        /// <param name="FromOrderNumber">Order to transfer the receipt from</param>
        /// <param name="FromOrderLineNumber">Order line number to transfer the receipt from</param>
        /// <param name="CurrencyFrom">Currency to be transferred from</param>
        /// <param name="ToOrderNumber">Order to transfer the receipt to</param>
        /// <param name="ToOrderLineNumber">Order line number to transfer the receipt to</param>
        /// <param name="CurrencyTo">Currency to be transferred to</param>
        /// <param name="ActualAmountToTransfer">Amount to be transferred in decimal</param>
        /// <param name="ChangePayorMasterCustomerID">masterCustomerId, if provided, is updated into the header</param>
        /// <param name="ChangePayorSubCustomerID">subCustomerId, if provided, is updated into the header</param>
        /// <param name="UseAdjustmentBatch">if true, the current open Adjustment Batch is used instead of the current receipt Batch</param>
        /// <returns>Request set of commands</returns>
        public virtual TIMSS.Interfaces.IRequest GetCommandForReceiptTransfer(
            string TransferMode, 
            string FromOrderNumber, 
            int FromOrderLineNumber, 
            string CurrencyFrom, 
            string ToOrderNumber, 
            int ToOrderLineNumber, 
            string CurrencyTo, 
            decimal ActualAmountToTransfer, 
            string ChangePayorMasterCustomerID, 
            int ChangePayorSubCustomerID, 
            bool UseAdjustmentBatch)
        {
            // Builds the usp_TransferReceipt call with its arguments in a fixed order: receipt,
            // mode, from order and line, from currency, to order and line, to currency, amount,
            // payor id, sub id, operator alias, application "FAR008", open batch id or empty, and
            // 0. An empty payor id is sent as an unquoted SQL null.
            Milerel.DataAccess.SimpleRequest req = null;
            StringBuilder strSql = new StringBuilder();
            string delimiter = ",";
            if (String.IsNullOrEmpty(ChangePayorMasterCustomerID))
            {
                ChangePayorMasterCustomerID = "null";
            }

            strSql.Append("usp_TransferReceipt ");
            strSql.Append(this.ReceiptNumber);
            strSql.Append(delimiter);
            strSql.Append(Functions.QuoteString(TransferMode));
            strSql.Append(delimiter);
            strSql.Append(Functions.QuoteString(FromOrderNumber));
            strSql.Append(delimiter);
            strSql.Append(FromOrderLineNumber);
            strSql.Append(delimiter);
            strSql.Append(Functions.QuoteString(CurrencyFrom));
            strSql.Append(delimiter);
            strSql.Append(Functions.QuoteString(ToOrderNumber));
            strSql.Append(delimiter);
            strSql.Append(ToOrderLineNumber);
            strSql.Append(delimiter);
            strSql.Append(Functions.QuoteString(CurrencyTo));
            strSql.Append(delimiter);
            strSql.Append(Functions.InvariantDecimal(ActualAmountToTransfer));
            strSql.Append(delimiter);
            if (ChangePayorMasterCustomerID.Equals("null"))
            {
                strSql.Append(ChangePayorMasterCustomerID);
            }
            else
            {
                strSql.Append(Functions.QuoteString(ChangePayorMasterCustomerID));
            }
            strSql.Append(delimiter);
            strSql.Append(ChangePayorSubCustomerID);
            strSql.Append(delimiter);
            strSql.Append(Functions.QuoteString(this.AddModOperatorAlias.ToUpper()));
            strSql.Append(delimiter);
            strSql.Append(Functions.QuoteString("FAR008"));
            strSql.Append(delimiter);
            if (CurrentOpenBatchInfo != null)
            {
                strSql.Append(Functions.QuoteString(CurrentOpenBatchInfo.BatchId));
            }
            else
            {
                strSql.Append(Functions.QuoteString(string.Empty));
            }
            strSql.Append(delimiter);
            strSql.Append(0);


            req = new Milerel.DataAccess.SimpleRequest("Transfer Receipt", strSql.ToString());

            return req;
        }

        /// <summary>
        /// Executes the Receipt Transfer Command.
        /// </summary>
        /// <param name="oRequestSet">DataAccess.RequestSet</param>
        /// <returns>Yes: Success; No: Failed</returns>
        public virtual bool ExecuteReceiptTransfer(Milerel.DataAccess.RequestSet oRequestSet)
        {
            // Runs the requests at once, outside any object save. The first result row's Success
            // column decides the outcome, and on failure its Message becomes the transfer-failed
            // issue. An empty result returns false without an issue.
            IResultSet oResultSet = Global.SaveData(this.BusinessContext, oRequestSet);
            DataSet result = oResultSet.Unpack();

            if (result != null && result.Tables.Count > 0 && result.Tables[0].Rows.Count > 0)
            {
                // If success, return Success; else fail
                if (Convert.ToBoolean(result.Tables[0].Rows[0]["Success"]))
                {
                    this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_TRANSFER_FAILED_ISSUE", this, null));

                    return true;
                }
                else
                {
                    this.ValidationIssues.Assert(true, new IssueBase("PAYMENT_TRANSFER_FAILED_ISSUE", this, null, new string[] { result.Tables[0].Rows[0]["Message"].ToString() }));
                }
            }

            return false;
        }

        /// <summary>
        /// Creates receipt transfer at the line level.
        /// </summary>
        /// <param name="FromOrderNumber">Order to transfer the receipt from</param>
        /// <param name="FromOrderLineNumber">Order line number to transfer the receipt from</param>
        /// <param name="ToOrderNumber">Order to transfer the receipt to</param>
        /// <param name="ToOrderLineNumber">Order line number to transfer the receipt to</param>
        /// <param name="Amount">Amount to be transferred. Defaults to 0.</param>
        /// <returns>Yes: Success; No: Failed</returns>
        public override bool CreateReceiptTransferLineLevel(string FromOrderNumber, int FromOrderLineNumber, string ToOrderNumber, int ToOrderLineNumber, decimal Amount = 0)
        {
            // Does not call IsValidReceiptForTransfer, so the Xfer fields must already be
            // populated. A positive Amount replaces the prepared transfer amount, and 0 keeps it.
            Milerel.DataAccess.RequestSet reqSet = null;

            if (Amount > 0)
            {
                XferFromTransferAmt = Amount;
            }

            reqSet = CommandForReceiptTransfer("ORDER", FromOrderNumber, FromOrderLineNumber, XferFromOrderCurrencyCode, ToOrderNumber, ToOrderLineNumber, XferToOrderCurrencyCode, XferFromTransferAmt);

            if (reqSet != null)
            {
                return ExecuteReceiptTransfer(reqSet);
            }
            else
            {
                return false;
            }
        }

        public virtual void ProcessCreditBalanceResponse()
        {
            IssueBase issue = null;
            // Acts only once the auto-adjustment prompt has an answer. OK, with an order number
            // that loads exactly one order, adds a credit-balance adjustment, drops the
            // transactions and re-applies ActualAmount through SetAmount; against the emptied
            // transactions SetAmount compares with 0. The answered issue is then removed whatever
            // the answer was, while an unanswered one stays.
            string key = IssueBase.GetIssueKey("PAYMENT_CREATE_AUTO_ADJUSTMENT_ISSUE", this, null);

            if (ValidationIssues.Contains(key))
            {
                issue = ValidationIssues[key];

                // Validate response
                if ((issue != null) && issue.Responded)
                {
                    if (issue.Responses.SelectedResponse.StandardResponseValue == StandardResponseEnum.OK)
                    {
                        if (!string.IsNullOrEmpty(this.OrderNumber))
                        {
                            OrderMasters ordersColl = (OrderMasters)GetCollection(NamespaceEnum.OrderInfo, "OrderMasters");
                            ordersColl.Fill(OrderNumber);

                            if (ordersColl.Count == 1)
                            {
                                ordersColl[0].AutoAdjustCreditBalance(); // add a Credit Balance Adjustment Transaction
                                Transactions.Clear(); // remove transactions and apply cash amount with the new Transaction
                                this.SetAmount(ActualAmount);
                            }
                        }
                    }

                    ValidationIssues.Remove(issue);
                }
            }
        }

        #endregion
    }
}
