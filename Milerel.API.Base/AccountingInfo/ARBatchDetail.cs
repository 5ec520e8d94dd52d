/*
 * Extends the generated accounts-receivable batch detail with receipt-type, debit-account,
 * currency and payment-handler logic driven by cached lookup tables. Choosing a receipt type
 * clears the debit account through SetDebitAccount, which picks a default cash account and then
 * sets currency, exchange rate and merchant from it. Validate checks the receipt type and debit
 * account only when they are new or changed. It then re-derives payment handler and merchant,
 * zeroes control totals for some batches, runs base validation and finally drops missing-property
 * issues for DebitAccount and XrateDate. Read-only locks depend on the parent batch status and are
 * applied both on defaults and after a fill, and the code casts BatchInfo to ARBatch throughout.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Runtime.Serialization;
using System.Linq;
using TIMSS.Global;
using TIMSS.Common;
using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using TIMSS.Enumerations.AccountingInfo;
using static Milerel.API.Base.AccountingInfo.AccountingCommon;


namespace Milerel.API.Base.AccountingInfo
{
    [Serializable()]
    public class ARBatchDetail : Milerel.API.Generated.AccountingInfo.ARBatchDetail
    {
        #region Constructors
        /// <summary>
        /// Caches the vendor found by the Vendor getter; an empty value means not yet resolved, so
        /// the lookup is retried on each read until it yields a non-empty value.
        /// </summary>
        private string _Vendor = string.Empty;
        public ARBatchDetail()
            : base()
        {
        }

        public ARBatchDetail(BusinessObjectCollection Container)
            : base(Container)
        {
        }

        public ARBatchDetail(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        {
        }

        public ARBatchDetail(Schema Schema)
            : base(Schema)
        {
        }

        public ARBatchDetail(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        #endregion

        /// <summary>
        /// Get the vendor of the current batch detail.
        /// </summary>
        public override string Vendor
        {
            get
            {
                // The lookup needs both PaymentHandler and MerchantId; once a non-empty vendor is
                // cached it is returned without another lookup, even if those two values change
                // later.
                if (String.IsNullOrEmpty(_Vendor) && !string.IsNullOrEmpty(this.PaymentHandler) && !string.IsNullOrEmpty(this.MerchantId))
                {
                    _Vendor = HelperObject.GetCreditCardVendor(BusinessContext, PaymentHandler, MerchantId);
                }
                return _Vendor;
            }
        }

        /// <summary>
        /// This will return if the current detail is Credit card receipt.
        /// </summary>
        public override bool IsCreditCardReceipt
        {
            get
            {
                // Without receipt type info the detail counts as neither a credit card nor an
                // eCheck receipt.
                if (ReceiptTypeInfo != null)
                {
                    return ReceiptTypeInfo.CreditCardReceiptFlag;
                }
                return false;
            }
        }

        /// <summary>
        /// This will return if the current detail is for Echeck receipt.
        /// </summary>
        public override bool IsEcheckReceipt
        {
            get
            {
                if (ReceiptTypeInfo != null)
                {
                    return ReceiptTypeInfo.eCheckReceiptFlag;
                }
                return false;
            }
        }

        public override string ReceiptTypeDescription
        {
            get
            {
                // An unresolved receipt type yields an empty description, which is also what the
                // debit-account issue message receives.
                if (ReceiptTypeInfo != null)
                {
                    return ReceiptTypeInfo.Description;
                }
                return string.Empty;
            }
        }


        /// <summary>
        /// Validates this detail's receipt type code.
        /// Sets the default debit account when a receipt type code is given and no debit account is set.
        /// </summary>
        public bool ValidateReceiptTypeCode()
        {
            // Length is read directly, so ReceiptTypeCode must not be null here; an empty code
            // skips defaulting, and the method never raises an issue and always returns true.
            if (ReceiptTypeCode.Length > 0)
            {
                //if the receipt type is valid and there is no debit account, setting the debit account to empty makes the system pick up the default debit account for the receipt type;
                if (string.IsNullOrEmpty(this.DebitAccount))
                {
                    // An account already entered is left alone, so an explicit choice survives
                    // revalidation.
                    this.SetDebitAccount("");
                }
            }

            return true;
        }

        /// <summary>
        /// Validates that this detail has a valid debit account for its receipt type.
        /// </summary>
        public bool ValidateDebitAccount()
        {
            // result is true when the debit account is invalid, meaning no cached cash account
            // pairs this receipt type with this debit account; with no receipt type it stays false
            // and no issue is raised.
            bool result = false;
            if (!string.IsNullOrEmpty(ReceiptTypeCode))
            {
                List<CachedGLCashAccount> cashAccountList = CachedGLCashAccount.GetCachedData(BusinessContext, this.OrganizationId, this.OrganizationUnitId, this.ReceiptTypeCode);
                // For example, cached accounts for the receipt type with debit accounts 1000 and
                // 1010 and a DebitAccount of 2000 give a count of 0, so result is true, the issue
                // is asserted and the method returns false.
                result = cashAccountList.Count(cashAccount => cashAccount.ReceiptTypeCode == this.ReceiptTypeCode && cashAccount.DebitAccount == this.DebitAccount) == 0;
            }

            // The issue is asserted with result itself, so a valid account passes false, and the
            // return value is the inverse of result.
            ValidationIssues.Assert(result, new IssueBase("BATCH_DETAIL_INVALID_DEBIT_ACCOUNT_CASH_ISSUE", this, null, this.ReceiptTypeDescription));
            return !result;
        }

        /// <summary>
        /// Overrides extraneous issues.
        /// </summary>
        private void OverrideExtraneousPropertyIssues()
        {
            // Decrementing i after a removal keeps the loop from skipping the issue that shifts
            // into the removed slot.
            for (int i = 0; i < this.ValidationIssues.Count; i++)
            {
                if (this.ValidationIssues[i].UniqueIssueKey == "BUSINESS_OBJECT_PROPERTY_MISSING_ISSUE")
                {
                    // Only missing-property issues on DebitAccount and XrateDate are removed;
                    // other issues on these fields, and missing-property issues on other fields,
                    // stay.
                    if (this.ValidationIssues[i].PropertyName == "DebitAccount"
                        || this.ValidationIssues[i].PropertyName == "XrateDate")
                    {
                        this.ValidationIssues.Remove(this.ValidationIssues[i--]);
                    }
                }
            }
        }


        /// <summary>
        /// Validates this instance.
        /// </summary>
        public override void Validate()
        {
            // Checks run only for new rows or changed properties, so an unchanged saved detail is
            // not re-checked against current cache data; receipt type goes first because it may
            // default the debit account that the next check tests.
            if (this.ObjectState == BusinessObjectState.Added || this.get_IsPropertyValueChanged("ReceiptTypeCode"))
            {
                this.ValidateReceiptTypeCode();
            }
            if (this.ObjectState == BusinessObjectState.Added || this.get_IsPropertyValueChanged("DebitAccount"))
            {
                this.ValidateDebitAccount();
            }
            // Payment handler, merchant and currency are re-derived on every validation from the
            // current receipt type and debit account.
            this.SetPaymentHandlerAndMerchant();

            SetControlAmountZero();

            // Base validation runs after the derived values are set, and the cleanup runs after it
            // so that it can remove the missing-property issues the base rules add.
            base.Validate();
            this.OverrideExtraneousPropertyIssues();
        }

        protected virtual void SetControlAmountZero()
        {
            //instead of overriding regular validate rule, AR likes to set control amount to zero
            if (ObjectState == BusinessObjectState.Added || ObjectState == BusinessObjectState.Modified)
            {
                // Only Open or Entered batches qualify, and invoice-creation and refund batches
                // keep their control values; for example, a detail added to an Open batch of any
                // other type gets count and both amounts set to 0.
                if (((ARBatch)BatchInfo).BatchStatus == BatchStatus.Open ||
                        ((ARBatch)BatchInfo).BatchStatus == BatchStatus.Entered)
                {
                    if (((ARBatch)BatchInfo).BatchType != BatchType.BulkInvoiceCreation
                        && ((ARBatch)BatchInfo).BatchType != BatchType.ManualInvoiceCreation
                        && ((ARBatch)BatchInfo).BatchType != BatchType.RefundProcessing)
                    {
                        this.ActualControlAmount = 0;
                        this.BaseControlAmount = 0;
                        this.ControlCount = 0;
                    }
                }
            }
        }

        protected virtual void SetPaymentHandlerAndMerchant()
        {
            // Both lookups use the cached tables for this organization and unit, and either result
            // is null when nothing matches.
            CachedARReceiptType receiptType = CachedARReceiptType.GetCachedData(BusinessContext, this.OrganizationId, this.OrganizationUnitId)
                .Where(o => o.ReceiptTypeCode == this.ReceiptTypeCode).FirstOrDefault();

            CachedGLCashAccount cashAccount = CachedGLCashAccount.GetCachedData(BusinessContext, this.OrganizationId, this.OrganizationUnitId, this.ReceiptTypeCode)
                .Where(o => o.ReceiptTypeCode == this.ReceiptTypeCode && o.DebitAccount == this.DebitAccount).FirstOrDefault();

            // Handler and merchant are kept only for credit card or eCheck receipt types that have
            // a handler and a matching cash account; in every other case both are cleared, so a
            // Vendor not yet cached stays empty.
            if (receiptType != null
                && (receiptType.CreditCardReceiptFlag || receiptType.eCheckReceiptFlag)
                && receiptType.PaymentHandler.Length > 0
                && cashAccount != null)
            {
                this.PaymentHandler = receiptType.PaymentHandler;
                this.MerchantId = cashAccount.MerchantId;
            }
            else
            {
                this.PaymentHandler = "";
                this.MerchantId = string.Empty;
            }

            if (cashAccount == null)
                return;

            // A cash account in another currency switches the detail to that currency, which also
            // recalculates the exchange rate.
            if (cashAccount.CurrencyCode != this.CurrencyCode)
            {
                this.SetCurrencyCode(cashAccount.CurrencyCode);
            }
        }


        #region SetDefaults

        /// <summary>
        /// Sets defaults
        /// </summary>
        public override void SetDefaults()
        {
            base.SetDefaults();
            // SetDefaults and OnFillComplete both apply the read-only locks, so new and loaded
            // details are locked alike.
            this.SetReadOnlyProperties();
        }

        public override void OnFillComplete()
        {
            base.OnFillComplete();
            this.SetReadOnlyProperties();
        }


        protected virtual void SetReadOnlyProperties()
        {
            if (this.BatchInfo != null)
            {
                // The condition reduces to the batch status being Closed, Reconciled or Entered,
                // so an Open RoyaltyProcessing batch, for example, locks nothing; in those
                // statuses ControlCount, ActualControlAmount, DebitAccount and Xrate all become
                // read-only.
                if ((((ARBatch)this.BatchInfo).BatchType == BatchType.RoyaltyProcessing
                    || ((ARBatch)this.BatchInfo).BatchStatus == BatchStatus.Closed
                    || ((ARBatch)this.BatchInfo).BatchStatus == BatchStatus.Reconciled
                    || ((ARBatch)this.BatchInfo).BatchStatus == BatchStatus.Entered
                    ) &&
                    (((ARBatch)this.BatchInfo).BatchStatus == BatchStatus.Closed
                    || ((ARBatch)this.BatchInfo).BatchStatus == BatchStatus.Reconciled
                    || ((ARBatch)this.BatchInfo).BatchStatus == BatchStatus.Entered
                    ))
                {
                    this.set_ReadOnly("ControlCount", true);
                    this.set_ReadOnly("ActualControlAmount", true);
                    if (((ARBatch)this.BatchInfo).BatchStatus == BatchStatus.Closed
                        || ((ARBatch)this.BatchInfo).BatchStatus == BatchStatus.Reconciled
                        || ((ARBatch)this.BatchInfo).BatchStatus == BatchStatus.Entered)
                    {
                        this.set_ReadOnly("DebitAccount", true);
                        this.set_ReadOnly("Xrate", true);
                    }
                }
            }
        }


        /// <summary>
        /// Sets the receipt type.
        /// </summary>
        /// <param name="receiptTypeCode">The receipt type code.</param>
        /// <returns></returns>
        public override bool SetReceiptTypeCode(string receiptTypeCode)
        {
            this.ReceiptTypeCode = receiptTypeCode;
            if (!string.IsNullOrEmpty(receiptTypeCode))
            {
                //set debit account to empty, so we know consumer will get a default debit account for receipt type;
                //we do this becuase if consumer calls Set_Rec_CDX followed by Set_DebitAccount, we are going to ignore the 
                //default debit act for this receipt type;
                this.SetDebitAccount("");
            }
            // Always reports success; an empty code leaves the debit account as it was.
            return true;
        }

        /// <summary>
        /// Returns the currency the detail would take from the cash account matching its receipt
        /// type and debit account, or an empty string when none matches, without changing the
        /// detail.
        /// </summary>
        public string GetNewCurrencyCode()
        {
            CachedGLCashAccount cashAccount = CachedGLCashAccount.GetCachedData(BusinessContext, this.OrganizationId, this.OrganizationUnitId, this.ReceiptTypeCode)
                .Where(o => o.ReceiptTypeCode == this.ReceiptTypeCode && o.DebitAccount == this.DebitAccount).FirstOrDefault();

            if (cashAccount == null)
                return "";
            else
                return cashAccount.CurrencyCode;
        }

        /// <summary>
        /// Determines whether this instance can be deleted.
        /// </summary>
        /// <returns></returns>
        public override bool CanDelete
        {
            get
            {
                // A delete-not-allowed issue from an earlier check is removed first, so a detail
                // that has since become deletable does not keep it.
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("BATCH_DELETE_NOT_ALLOWED_ISSUE", this, null));
                // New details can always be deleted; a saved detail cannot once its batch has left
                // Open status or CalculatedCount is above zero, so a saved detail in an Open batch
                // with CalculatedCount 3 is refused and gets the issue.
                if (this.ObjectState != BusinessObjectState.Added
                    && this.BatchInfo != null
                    && (((ARBatch)this.BatchInfo).BatchStatus != BatchStatus.Open
                    || this.CalculatedCount > 0)
                    )
                {
                    this.ValidationIssues.Assert(true, new IssueBase("BATCH_DELETE_NOT_ALLOWED_ISSUE", this, null));
                    return false;
                }
                return true;
            }
        }

        /// <summary>
        /// Sets the debit account.
        /// </summary>
        /// <param name="debitAccount">The debit account.</param>
        /// <returns></returns>
        public override bool SetDebitAccount(string debitAccount)
        {
            // PaymentHandler is copied from the receipt type whenever one is found, even if no
            // cash account matches below.
            CachedARReceiptType receiptType = CachedARReceiptType.GetCachedData(BusinessContext, this.OrganizationId, this.OrganizationUnitId)
                .Where(o => o.ReceiptTypeCode == this.ReceiptTypeCode).FirstOrDefault();

            if (receiptType != null)
                this.PaymentHandler = receiptType.PaymentHandler;

            CachedGLCashAccount cashAccount = null;
            List<CachedGLCashAccount> cashAccouts = CachedGLCashAccount.GetCachedData(BusinessContext, OrganizationId, OrganizationUnitId, ReceiptTypeCode);
            if (string.IsNullOrEmpty(debitAccount))
            {
                // With no account given, ECOMMERCE batches take the cash account flagged
                // DefaultForWebFlag and other batch types the one flagged DefaultFlag, first in
                // list order; accounts A with DefaultFlag and B with DefaultForWebFlag give B in
                // an ECOMMERCE batch and A otherwise.
                cashAccount = cashAccouts.Where(a => (a.DefaultFlag && ((ARBatch)BatchInfo).BatchTypeCode != "ECOMMERCE") || (a.DefaultForWebFlag && ((ARBatch)BatchInfo).BatchTypeCode == "ECOMMERCE")).FirstOrDefault();
                //only set debit account default if there is a default debit account cash account OR if there is only one debit account cash account;
                if (cashAccount == null && cashAccouts.Count == 1)
                {
                    // With no flagged default, a single cash account is used; with two or more and
                    // no default, nothing is chosen.
                    cashAccount = cashAccouts.FirstOrDefault();
                }
            }
            else
            {
                // An explicit account is accepted only if a cached cash account for this receipt
                // type has that debit account.
                cashAccount = cashAccouts.Where(o => o.ReceiptTypeCode == this.ReceiptTypeCode && o.DebitAccount == debitAccount)
                    .FirstOrDefault();
            }

            // When nothing matched, DebitAccount, currency and merchant keep their previous
            // values, and the method still returns true.
            if (cashAccount != null)
            {
                this.DebitAccount = cashAccount.DebitAccount;
                this.SetCurrencyCode(cashAccount.CurrencyCode);
                this.MerchantId = cashAccount.MerchantId;
            }
            return true;
        }

        public virtual void SetExchangeRate()
        {
            // Both currency and organization are needed; otherwise Xrate and XrateDate keep their
            // current values.
            if (!string.IsNullOrEmpty(this.CurrencyCode) && !string.IsNullOrEmpty(this.OrganizationId))
            {
                string baseCurrencyCode = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData(BusinessContext, this.OrganizationId).CurrencyCode;
                if (this.CurrencyCode == baseCurrencyCode)
                {
                    // When the detail is in the organization's base currency, the rate is 1 and is
                    // dated to the server's current day.
                    this.Xrate = 1;
                    this.XrateDate = Global.App.ServerDateTime.Date;
                }
                else
                {
                    List<CachedApplicationExchangeRate> exchangeRates = CachedApplicationExchangeRate.GetCachedData(BusinessContext, this.CurrencyCode, baseCurrencyCode);
                    // The first cached rate in list order that starts on or before the batch date
                    // and has no end (MinValue) or ends on or after it wins; a rate that ended the
                    // day before the batch date is skipped, and an earlier open-ended rate is
                    // used. With no batch date or no covering rate, Xrate and XrateDate are left
                    // unchanged.
                    foreach (CachedApplicationExchangeRate exchangeRate in exchangeRates)
                    {
                        if (this.BatchInfo.BatchDate.Date != DateTime.MinValue && exchangeRate.XrateDate.Date <= this.BatchInfo.BatchDate.Date &&
                            (exchangeRate.EndDate.Date == DateTime.MinValue || exchangeRate.EndDate.Date >= this.BatchInfo.BatchDate.Date))
                        {
                            this.Xrate = exchangeRate.Xrate;
                            this.XrateDate = exchangeRate.XrateDate;
                            break;
                        }
                    }
                }
            }
        }

        protected virtual void SetCurrencyCode(string pCurrencyCode)
        {
            // CurrencyCode is read-only in the schema, so both flags are lifted only around the
            // assignment and exchange-rate update, then set back to true whatever they were
            // before.
            this.Schema["CurrencyCode"].IsReadOnly.OnUpdate = false;
            this.Schema["CurrencyCode"].IsReadOnly.OnInsert = false;
            this.CurrencyCode = pCurrencyCode;
            this.SetExchangeRate();
            Schema["CurrencyCode"].IsReadOnly.OnUpdate = true;
            Schema["CurrencyCode"].IsReadOnly.OnInsert = true;
        }

        #endregion
    }
}
