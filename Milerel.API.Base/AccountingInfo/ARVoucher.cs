/*
 * Models a refund voucher against an AR receipt, found through the receipt number of the voucher's
 * first transaction and cached until that number changes. Validate checks the refund amount and
 * date against the receipt, then runs base validation and the card-refund rules. Those rules
 * accept an original authorization reference, a recent customer card profile or a valid entered
 * card number. AuthorizeCreditCard and AuthorizePayment send credits or voids through a lazily
 * created processing interface and post the voucher once settled. AuthorizeCreditCard stores the
 * card details that AuthorizePayment and the refund checks read.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Text.RegularExpressions;

using Milerel.DataAccess;
using Milerel.Logging;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using TIMSS;
using TIMSS.Common;
using TIMSS.Interfaces;
using TIMSS.SqlObjects;
using TIMSS.Enumerations;
using TIMSS.Enumerations.CreditCardInfo;
using TIMSS.Client.Implementation;

namespace Milerel.API.Base.AccountingInfo
{
    [Serializable]
    class ARVoucher : Milerel.API.Generated.AccountingInfo.ARVoucher
    {
        private bool _PayByCheck = false;
        private bool _PreSettled = false;
        /// <summary>
        /// Created on the first read of CreditCardInterface and reused after that.
        /// </summary>
        private ICCProcessingInterface _CreditCardInterface = null;
        /// <summary>
        /// Set only at the end of AuthorizeCreditCard. While it is null, AuthorizePayment skips the
        /// card call and the refund checks copy no references.
        /// </summary>
        private ICCProcessingInterface.ICreditCard _CreditCardInfo = null;
        /// <summary>
        /// Cache behind ReceiptInfo. It is refilled when null or when its receipt number differs
        /// from ReceiptNumber.
        /// </summary>
        private ARReceipt _ReceiptInfo = null;

        public ARVoucher() : base() { }
        public ARVoucher(BusinessObjectCollection Container) : base(Container) { }
        public ARVoucher(BusinessObjectCollection Container, DataRow Row) : base(Container, Row) { }
        public ARVoucher(Schema Schema) : base(Schema) { }
        public ARVoucher(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }

        public override IRequestSet GetCommands()
        {
            // The base builds the voucher's own save commands. The distribution inserts are
            // appended to that same request set, and only new vouchers add any.
            DataAccess.RequestSet returnValue = (DataAccess.RequestSet)base.GetCommands();
            this.AddRefundTransactionDistributionRequests(returnValue);
            return returnValue;
        }
        
        public override void Validate()
        {
            // Clears a failure left by an earlier authorization call, so it does not survive
            // revalidation.
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_AUTHORIZATION_FAILED_ISSUE", this, null));
            // Each of these checks asserts its issue when broken and removes it otherwise, so
            // repeated Validate calls leave only the issues that still apply.
            if (this.ActualRefundAmount > this.BalanceAvailableToRefund)
            {
                ValidationIssues.Assert(true, new IssueBase("PAYMENT_AMOUNT_HIGHER_ISSUE", this, null, new string[] { "Refund amount", "available amount" }));
            }
            else
            {
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_AMOUNT_HIGHER_ISSUE", this, null));
            }

            // Zero is rejected as well as negative amounts.
            if (this.ActualRefundAmount <= 0)
            {
                ValidationIssues.Assert(true, new IssueBase("PAYMENT_AMOUNT_LOWER_ISSUE", this, null, new string[] { "Refund amount", "zero" }));
            }
            else
            {
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_AMOUNT_LOWER_ISSUE", this, null));
            }

            // When no receipt is found, the date check is skipped and its issue removed.
            if (this.ReceiptInfo != null && this.ReceiptInfo.ReceiptDate > this.TransactionDate)
            {
                ValidationIssues.Assert(true, new IssueBase("PAYMENT_INVALID_BATCH_ISSUE", this, null, new string[] { "Refund date earlier than receipt date. Please close current open batch."}));
            }
            else
            {
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_INVALID_BATCH_ISSUE", this, null));
            }

            base.Validate();

            // Runs after base validation. It may call the database and the card interface through
            // HasValidOriginalCCAuthReference and IsCreditCardNumberValid.
            this.ValidateRefund();
        }

        /// <summary>Appends the commands to insert ARTransactionDistribution records to replicate the original ARTransaction distribution.</summary>

        public void AddRefundTransactionDistributionRequests(DataAccess.RequestSet oRequestSet)
        {
            // Each linked transaction gets one call to usp_CreateReceiptTransactionDetail. The
            // call text is built from the transaction number, 0 and REVERSE_RECEIPT.
            if (this.IsNewObjectFlag == true)
            {
                foreach (Milerel.API.Generated.AccountingInfo.ARTransaction oARTransaction in this.Transactions)
                {
                    oRequestSet.Add(new SimpleRequest("Create Refund Transaction Detail", "usp_CreateReceiptTransactionDetail " + oARTransaction.ARTransactionNumber + ",0,REVERSE_RECEIPT"));
                }
            }
        }

        /// <summary>
        /// True only when the receipt exists, was paid by card, and the interface allows forced
        /// refunds for its payment handler and merchant. Because of the &amp;&amp; order, the
        /// interface is never asked when there is no card receipt.
        /// </summary>
        public bool AllowForcedRefund
        {
            get
            {
                return (this.ReceiptInfo != null && this.ReceiptInfo.CreditCardFlag == true && this.CreditCardInterface.get_IsForcedRefundAllowed(this.ReceiptInfo.PaymentHandler, this.ReceiptInfo.MerchantId));
            }
        }

        /// <summary>
        /// Returns true when the card branch is never entered: by check, not a card voucher, no
        /// receipt or no CreditCardInfo. Inside the branch it returns false with
        /// PAYMENT_AUTHORIZATION_FAILED_ISSUE whenever the processor returns 0 or no call is made.
        /// No call is made for a new voucher that is not ACTIVE, or for a saved one not moving to
        /// REVERSED.
        /// </summary>
        public bool AuthorizePayment()
        {
            long oCreditCardNumber = 0;
            string sAuthorizationCode = string.Empty;
            string sCardType = string.Empty;
            string sSettlementDate = string.Empty;
            bool bPass = false;
            string sBatch = null;
            bPass = true;

            this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_AUTHORIZATION_FAILED_ISSUE", this, null));

            if (this.PayByCheck == false)
            {
                if (this.ReceiptInfo != null && this.CreditCardFlag == true && this.CreditCardInfo != null)
                {
                    if (this.IsNewObjectFlag == true)
                    {
                        if (TIMSS.Common.Utilities.StringsEqual(this.VoucherStatusCode, "ACTIVE") == true)
                        {
                            // A first transaction whose order number starts with 0 selects
                            // ORD001B_UAR; every other case, including no transactions, selects
                            // FAR003A.
                            if (this.Transactions.Count > 0 && this.Transactions[0].OrderNumber.StartsWith("0"))
                            {
                                sBatch = "ORD001B_UAR";
                            }
                            else
                            {
                                sBatch = "FAR003A";
                            }

                            // The card type is looked up only for the VANTIV handler when the
                            // receipt has a receipt type. Otherwise it starts empty and may be
                            // filled by the processor through the ref argument.
                            if (this.ReceiptInfo.PaymentHandler == "VANTIV" && this.ReceiptInfo.ReceiptTypeInfo != null)
                            {
                                sCardType = AccountingCommon.HelperObject.GetCreditCardType(this.BusinessContext, this.CreditCardInfo.CardNumber, this.ReceiptInfo.PaymentHandler, this.ReceiptInfo.ReceiptTypeInfo.CreditCardTypeCode);
                            }

                            oCreditCardNumber = this.CreditCardInterface.Credit(this, this.CreditCardInfo, this.ReceiptInfo.CurrencyCode, this.ReceiptInfo.ReceiptNumber, this.ReceiptInfo.OriginalReceiptNumber, this.ReceiptInfo.Batch, this.ReceiptInfo.PaymentHandler, this.ReceiptInfo.MerchantId, sBatch, ref sAuthorizationCode, ref sSettlementDate, ref sCardType);
                        }
                    }
                    else
                    {
                        // A void is sent only on the change into REVERSED. The current status must
                        // be REVERSED while the originally loaded value is not, so re-saving an
                        // already reversed voucher sends nothing.
                        if (TIMSS.Common.Utilities.StringsEqual(this.VoucherStatusCode, "REVERSED") == true && TIMSS.Common.Utilities.StringsEqual(this.get_GetOriginalPropertyValue("VoucherStatusCode").ToString(), "REVERSED") == false)
                        {
                            oCreditCardNumber = this.CreditCardInterface.VoidCredit(TIMSS.Enumerations.CreditCardInfo.RequestType.VOID, this, this.CreditCardInfo, this.ReceiptInfo.CurrencyCode, this.ReceiptInfo.ReceiptNumber, this.ReceiptInfo.OriginalReceiptNumber, this.ReceiptInfo.Batch, this.ReceiptInfo.PaymentHandler, this.ReceiptInfo.MerchantId, ref sCardType);
                        }
                    }

                    if (oCreditCardNumber == 0)
                    {
                        bPass = false;
                        this.ValidationIssues.Assert(true, new IssueBase("PAYMENT_AUTHORIZATION_FAILED_ISSUE", this, null, new string[] { sCardType }));
                    }
                    else
                    {
                        // A successful call posts the voucher when it is flagged pre-settled or
                        // the processor returned a settlement date. Otherwise the status is left
                        // unchanged.
                        if (this.PreSettled == true || string.IsNullOrEmpty(sSettlementDate) == false)
                        {
                            this.VoucherStatusCode = "POSTED";
                        }
                    }
                }
            }
            return bPass;
        }

        public bool AuthorizeCreditCard(CCProcessingInterface.CreditCard CreditCardInfo, bool IsPreSettled, string Application)
        {
            // Unlike AuthorizePayment, this takes the card details as an argument and only issues
            // credits, never voids.
            long oCreditCardNumber = 0;
            string sAuthorizationCode = string.Empty;
            string sSettlementDate = string.Empty;
            bool bPass = false;
            string sBatch = null;
            bPass = true;

            this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_AUTHORIZATION_FAILED_ISSUE", this, null));

            if (this.CreditCardFlag == true && this.PayByCheck == false)
            {
                // validate voucher before authorize credit card
                if (TIMSS.Common.Utilities.StringsEqual(this.VoucherStatusCode, "ACTIVE") == true)
                {
                    // Only base validation runs here, so the refund amount and card-refund checks
                    // are not applied. A missing-property issue on this voucher itself returns
                    // false before anything is sent, and CreditCardInfo is then not stored.
                    base.Validate();
                    foreach (IssueBase oIssue in this.ValidationIssues)
                    {
                        if (oIssue is BusinessObjectPropertyMissingIssue && oIssue.ParentGuid == this.Guid)
                        {
                            return false;
                        }
                    }
                }

                if (this.ReceiptInfo != null)
                {
                    // An ACTIVE voucher against a receipt not paid by card returns false with no
                    // issue and stores no card details. Other statuses continue to the credit
                    // call.
                    if (this.ReceiptInfo.CreditCardFlag == false)
                    {
                        if (TIMSS.Common.Utilities.StringsEqual(this.VoucherStatusCode, "ACTIVE") == true)
                        {
                            return false;
                        }
                    }
                    // Recorded before the call so the POSTED decision below and later
                    // ValidateRefund calls see it; ValidateRefund skips the card rules when it is
                    // set.
                    this.PreSettled = IsPreSettled;

                    // An open REFUND batch takes precedence over the receipt's own batch.
                    if (this.CurrentOpenBatchInfo != null && TIMSS.Common.Utilities.StringsEqual(this.CurrentOpenBatchInfo.BatchTypeCode, "REFUND") == true)
                    {
                        sBatch = this.CurrentOpenBatchInfo.BatchId;
                    }
                    else
                    {
                        sBatch = this.ReceiptInfo.Batch;
                    }

                    string sCardType = string.Empty;
                    if (this.ReceiptInfo.PaymentHandler == "VANTIV" && this.ReceiptInfo.ReceiptTypeInfo != null)
                    {
                        sCardType = AccountingCommon.HelperObject.GetCreditCardType(this.BusinessContext, CreditCardInfo.CardNumber, this.ReceiptInfo.PaymentHandler, this.ReceiptInfo.ReceiptTypeInfo.CreditCardTypeCode);
                    }

                    // Application goes in the position where AuthorizePayment passes its
                    // ORD001B_UAR or FAR003A name.
                    oCreditCardNumber = this.CreditCardInterface.Credit(this, CreditCardInfo, this.ReceiptInfo.CurrencyCode, this.ReceiptNumber, this.ReceiptInfo.OriginalReceiptNumber, sBatch, this.ReceiptInfo.PaymentHandler, this.ReceiptInfo.MerchantId, Application, ref sAuthorizationCode, ref sSettlementDate, ref sCardType);

                    if (oCreditCardNumber == 0)
                    {
                        bPass = false;
                        this.ValidationIssues.Assert(true, new IssueBase("PAYMENT_AUTHORIZATION_FAILED_ISSUE", this, null, new string[] { sCardType }));
                    }
                    else
                    {
                        if (this.PreSettled == true || string.IsNullOrEmpty(sSettlementDate) == false)
                        {
                            this.VoucherStatusCode = "POSTED";
                        }
                    }
                }
            }

            // Stored even when the credit fails or no card branch ran. Later AuthorizePayment,
            // HasValidOriginalCCAuthReference and IsCreditCardNumberValid then use these details.
            this._CreditCardInfo = CreditCardInfo;
            return bPass;
        }

        /// <summary>
        /// Subtracts each receipt transaction's ActualAmount from zero. For example, amounts -60
        /// and -40 give 100, while 25 gives -25; with no receipt or no transactions the result is
        /// 0.
        /// </summary>
        public decimal BalanceAvailableToRefund
        {
            get
            {
                decimal decBalanceAvailableToRefund = new decimal();

                if (this.ReceiptInfo != null && this.ReceiptInfo.Transactions.Expand().Count > 0)
                {
                    foreach (ARTransaction oReceiptTransaction in this.ReceiptInfo.Transactions)
                    {
                        decBalanceAvailableToRefund = decBalanceAvailableToRefund - oReceiptTransaction.ActualAmount;
                    }
                }
                return decBalanceAvailableToRefund;
            }
        }

        /// <summary>
        /// Lazily creates one processing interface per voucher and returns it cast to the concrete
        /// type.
        /// </summary>
        public CCProcessingInterface CreditCardInterface
        {
            get
            {
                if (this._CreditCardInterface == null)
                {
                    this._CreditCardInterface = new CCProcessingInterface();
                }
                return (CCProcessingInterface)this._CreditCardInterface;
            }
        }

        /// <summary>
        /// Null until AuthorizeCreditCard stores card details.
        /// </summary>
        public CCProcessingInterface.CreditCard CreditCardInfo
        {
            get
            {
                return (CCProcessingInterface.CreditCard)this._CreditCardInfo;
            }
        }

        public void FillReceiptInfo()
        {
            // Cleared first, so a receipt number with no match leaves ReceiptInfo null rather than
            // stale. Only the first returned receipt is kept.
            _ReceiptInfo = null;
            ARReceipts oReceipts = (ARReceipts)this.GetCollection(NamespaceEnum.AccountingInfo, "ARReceipts");
            oReceipts.Fill(this.ReceiptNumber);
            if (oReceipts.Count > 0)
            {
                _ReceiptInfo = (ARReceipt)oReceipts[0];
            }
        }

        public string GetOriginalCCAuthReference(ref string RequestType, ref string AuthToken)
        {
            // Calls usp_GetOriginalCreditCardReferenceForRefund and reads its outputs from the
            // ParameterReturnValues table. Each row is matched by the name suffix in column 0, and
            // its value is taken from column 1. The reference is returned, while the request type
            // and token come back through the ref arguments. With no receipt number nothing is
            // called and the ref arguments keep their incoming values.
            string sCCAuthReference = string.Empty;
            if (this.ReceiptNumber > 0)
            {
                // Reset only when a call will be made. Rows with a null name or value leave these
                // empty.
                RequestType = string.Empty;
                AuthToken = string.Empty;

                IStoredProcedureRequest oRequest = new StoredProcedureRequest("usp_GetOriginalCreditCardReferenceForRefund");
                oRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_receipt_no", this.ReceiptNumber, ParameterDirection.Input));
                oRequest.InvocationParameters.Add(new StoredProcedureParameterItem("op_request_type_code", RequestType, ParameterDirection.Output));
                oRequest.InvocationParameters.Add(new StoredProcedureParameterItem("op_request_reference", sCCAuthReference, ParameterDirection.Output));
                oRequest.InvocationParameters.Add(new StoredProcedureParameterItem("op_request_token", AuthToken, ParameterDirection.Output));
                IQueryResult result = Global.App.Execute(this.BusinessContext, new QueryRequest(oRequest, null));

                if (result.Success && result.DataSet != null && result.DataSet.Tables["ParameterReturnValues"] != null)
                {
                    foreach (DataRow oRow in result.DataSet.Tables["ParameterReturnValues"].Rows)
                    {
                        if (oRow.ItemArray.Length > 1 && oRow[0] != DBNull.Value && oRow[1] != DBNull.Value)
                        {
                            if (oRow[0].ToString().EndsWith("request_type_code") == true)
                            {
                                RequestType = oRow[1].ToString();
                            }
                            else if (oRow[0].ToString().EndsWith("request_reference") == true)
                            {
                                sCCAuthReference = oRow[1].ToString();
                            }
                            else if (oRow[0].ToString().EndsWith("request_token") == true)
                            {
                                AuthToken = oRow[1].ToString();
                            }
                        }
                    }
                }
            }
            return sCCAuthReference;
        }

        /// <summary>Checks for customer credit card profile for the Original receipt and Payment handler.</summary>

        public bool HasValidCustomerCreditCardProfile()
        {
            // Looks for a profile of the receipt's paying customer matching the receipt's card
            // reference and payment handler, with the receipt vendor as merchant id. A match is
            // accepted when the handler's CREDIT_CARD_PROFILE_VALID_PERIOD is ALWAYS, or for a
            // SALE profile younger than that many days by server time. A missing or non-numeric
            // setting counts as 1 day. For example, with period 3 a profile dated day 10 passes
            // until the same time on day 13.
            bool bContinue = false;
            int iProfileValidPeriod = 0;
            string sProfileValidPeriod = null;

            foreach (BusinessObject oProfile in this.ReceiptInfo.PayorCustomer.CustomerCreditCardProfiles)
            {
                Milerel.API.Generated.CustomerInfo.CustomerCreditCardProfile oCustomerCreditCardProfile = (Milerel.API.Generated.CustomerInfo.CustomerCreditCardProfile)oProfile;

                if (this.ReceiptInfo != null && oCustomerCreditCardProfile.CCReference == this.ReceiptInfo.CCReference && oCustomerCreditCardProfile.PaymentHandler == this.ReceiptInfo.PaymentHandler && oCustomerCreditCardProfile.MerchantId == this.ReceiptInfo.Vendor)
                {
                    sProfileValidPeriod = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationInterfaceParameter.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId, this.BusinessContext.OrgUnitId, oCustomerCreditCardProfile.PaymentHandler, "CREDIT_CARD_PROFILE_VALID_PERIOD")?.ParameterValue;
                    if (sProfileValidPeriod != "ALWAYS")
                    {
                        if (int.TryParse(sProfileValidPeriod, out iProfileValidPeriod) == false)
                            iProfileValidPeriod = 1; // if period can't parse to int, then use default, we only allow 1 day
                    }

                    if (sProfileValidPeriod == "ALWAYS" || (oCustomerCreditCardProfile.ProfileReferenceType == "SALE" && oCustomerCreditCardProfile.ProfileDate.AddDays(iProfileValidPeriod) > Global.App.ServerDateTime))
                    {
                        // A match only counts when card details exist to receive the profile
                        // reference. Otherwise the loop moves on and the method can still return
                        // false.
                        if (this.CreditCardInfo != null)
                        {
                            this.CreditCardInfo.OriginalCCAuthReference = oCustomerCreditCardProfile.ProfileReference;
                            this.CreditCardInfo.OriginalCCAuthRequestType = "CUSTOMER-PROFILE";
                            bContinue = true;
                            break;
                        }
                    }

                }
            }
            return bContinue;
        }

        public bool HasValidOriginalCCAuthReference()
        {
            // Returns true for any non-blank reference from the stored procedure, even when
            // CreditCardInfo is null and nothing is copied.
            string sRequestType = string.Empty;
            string sReference = string.Empty;
            string sAuthToken = string.Empty;

            sReference = this.GetOriginalCCAuthReference(ref sRequestType, ref sAuthToken);
            
            if (string.IsNullOrWhiteSpace(sReference) == false)
            {
                if (this.CreditCardInfo != null)
                {
                    this.CreditCardInfo.OriginalCCAuthReference = sReference;
                    this.CreditCardInfo.OriginalCCAuthRequestType = sRequestType;
                    this.CreditCardInfo.OriginalCCAuthToken = sAuthToken;
                }
                return true;
            }
            return false;
        }

        public ARReceipt ReceiptInfo
        {
            get
            {
                // With no matching receipt the cache stays null, so every read tries the fill
                // again.
                if (this._ReceiptInfo == null || this._ReceiptInfo.ReceiptNumber != this.ReceiptNumber)
                {
                    this.FillReceiptInfo();
                }
                return _ReceiptInfo;
            }
        }

        public long ReceiptNumber
        {
            get
            {
                // Taken from the first linked transaction. It is 0 when there are none, which
                // makes GetOriginalCCAuthReference skip its call.
                if (this.Transactions.Count > 0)
                {
                    return this.Transactions[0].ReceiptNumber;
                }
                return 0;
            }
        }

        public void ValidateRefund()
        {
            // The card-refund checks apply only to card refunds that are not by check, not
            // pre-settled, and have no original authorization reference on file; otherwise both
            // issues stay cleared. A receipt with an authorization recycling end date gives
            // RECEIPT_INVALID_ISSUE. Otherwise the refund needs forced refunds allowed plus card
            // details and either a valid customer profile or a valid entered number. Anything else
            // gives PAYMENT_CANNOT_REFUND_TO_ORIGINAL_PAYMENT_TYPE_ISSUE.
            string message = string.Empty;

            this.ValidationIssues.Remove(IssueBase.GetIssueKey("PAYMENT_CANNOT_REFUND_TO_ORIGINAL_PAYMENT_TYPE_ISSUE", this, null));
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("RECEIPT_INVALID_ISSUE", this, null));

            // The && order means the stored procedure runs only when the earlier tests pass. A
            // reference it finds is also copied onto CreditCardInfo as a side effect.
            if (this.CreditCardFlag == true && PayByCheck == false && PreSettled == false && HasValidOriginalCCAuthReference() == false)
            {

                // DateTime.MinValue means no recycling end date is set.
                if (this.ReceiptInfo != null && this.ReceiptInfo.AuthorizationRecyclingEndDate != DateTime.MinValue)
                {
                    this.ValidationIssues.Assert(true, new IssueBase("RECEIPT_INVALID_ISSUE", this, null, new string[] { "refund", "refunded", this.ReceiptInfo.AuthorizationRecyclingEndDate.ToString() }));
                    return;
                }
                else if (this.CreditCardInfo != null && AllowForcedRefund == true)
                {
                    if (HasValidCustomerCreditCardProfile() == false)
                    {
                        // The pattern accepts digits only, so a blank number, or one with any
                        // non-digit, gets the message asking for a card number or another refund
                        // option.
                        if (string.IsNullOrEmpty(this.CreditCardInfo.CardNumber)
                            || !System.Text.RegularExpressions.Regex.Match(this.CreditCardInfo.CardNumber, @"^[0-9]*$").Success)
                        {
                            message = "Cannot refund to original credit card. Please enter credit card number or choose Refund by Check or Pre-Settled Option.";
                        }
                        else if ((System.Text.RegularExpressions.Regex.Match(this.CreditCardInfo.CardNumber, @"^[0-9]*$").Success) && IsCreditCardNumberValid() == false)
                        {
                            message = "Invalid credit card number. Please enter valid credit card number or choose Refund by Check or Pre-Settled Option.";
                        }
                    }
                }
                else
                {
                    message = "Cannot refund to original credit card. Please choose either Refund by Check or Pre-Settled Option.";
                }
            }

            if (string.IsNullOrEmpty(message) == false)
            {
                this.ValidationIssues.Assert(true, new IssueBase("PAYMENT_CANNOT_REFUND_TO_ORIGINAL_PAYMENT_TYPE_ISSUE", this, null, new string[] { message }));
            }

        }

        /// <summary>Check valid credit card.</summary>

        private bool IsCreditCardNumberValid()
        {
            // Loads receipt types for this organization, unit and receipt type code. Validation
            // runs only when exactly one is found, passing its card length, start digits and
            // check-digit flag to the processing interface. No receipt, or zero or several
            // matches, gives false.
            bool bValid = false;

            if (this.ReceiptInfo != null)
            {
                Milerel.API.Generated.AccountingInfo.ARReceiptTypes oReceiptTypes = (Milerel.API.Generated.AccountingInfo.ARReceiptTypes)this.GetCollection(NamespaceEnum.AccountingInfo, "ARReceiptTypes");

                oReceiptTypes.Fill(this.OrganizationId, this.OrganizationUnitId, this.ReceiptInfo.ReceiptTypeCode);
                if (oReceiptTypes.Count == 1)
                {
                    bValid = this.CreditCardInterface.IsCreditCardNumberValid(this.CreditCardInfo.CardNumber, oReceiptTypes[0].CCLength, oReceiptTypes[0].CCStartDigits, oReceiptTypes[0].ValidateCheckDigitFlag);
                }
            }

            return bValid;
        }
    }
}
