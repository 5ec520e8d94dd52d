/*
 * Runs card and electronic-check payments through the PayPal Payflow SDK. Process validates the
 * input, loads handler and merchant settings from the request dictionaries into instance fields,
 * then picks a path: a token gives a reference transaction, a Credit type gives a refund, a card
 * gives an authorization with AVS/CVV checks, and a check gives an authorization followed by a
 * delayed capture. Every path builds its SDK objects through FillPayflowRequest, which reads the
 * fields loaded earlier, and sends them through SubmitRequest. ProcessResponse then copies the
 * host's result codes into the PaymentHandlerResponse and appends lines to its authorization log.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Milerel.Contract;
using PayPal.Payments.DataObjects;
using BillTo = PayPal.Payments.DataObjects.BillTo;
using CreditCard = PayPal.Payments.DataObjects.CreditCard;
using PayPal.Payments.Transactions;
using PayPal.Payments.Common.Utility;
using PayPal.Payments.Common;
using System.Text.RegularExpressions;

namespace Milerel.PaymentHandler.Plugin
{
    /// <summary>
    /// Overrides Process from PluginBase; the fields below are rewritten from the request at the
    /// start of every Process call, so they always hold the settings of the latest request.
    /// </summary>
    public class VERISIGN : PluginBase
    {
        /// <summary>
        /// Host URL and port come from either the test keys or the live keys, depending on the
        /// handler server setting.
        /// </summary>
        String HostURL;
        int HostPort;
        /// <summary>
        /// Proxy settings are used only when ProxyURL is non-empty.
        /// </summary>
        String ProxyURL;
        String ProxyUser;
        String ProxyPassword;
        Int32 ProxyPort;
        /// <summary>
        /// A value of 60 or less, including the 0 left by a failed parse, is raised to 120 in
        /// FillMerchantAndConnection.
        /// </summary>
        int TransactionTimeOut;
        String PaymentHandlerServer;
        /// <summary>
        /// AVS and ZIP codes are matched with a substring Contains test; CVV codes are split on
        /// commas and matched exactly after trimming.
        /// </summary>
        String RejectedAVSCodes;
        String RejectedCVVCodes;
        String RejectedZipErrorCodes;
        /// <summary>
        /// When Vendor is empty it falls back to MerchantLogon, and an empty Partner falls back to
        /// a fixed default in FillMerchantAndConnection.
        /// </summary>
        String MerchantLogon;
        String Vendor;
        String Partner;
        String MerchantPassword;
        /// <summary>
        /// An empty currency sends the amount with no currency code.
        /// </summary>
        String MerchantCurrency;
        /// <summary>
        /// The AVS, CVV and ZIP checks run only when these flags are exactly "N"; any other value,
        /// including null, skips the check.
        /// </summary>
        String IgnoreAVS;
        String IgnoreCVV;
        String IgnoreZIP;
        /// <summary>
        /// Read by ProcessResponse to decide whether AVS and CVV checks apply; only the
        /// card-authorization path sets it to true.
        /// </summary>
        bool ProcessAVSCVVResult;

        /// <summary>
        /// Returns the PaymentHandlerResponse. If validation fails it is returned with whatever
        /// ValidateInput wrote into it and no host call is made.
        /// </summary>
        public override Object Process(ProcessContext context)
        {
            PaymentInput input = (PaymentInput)context.Parameter;
            PaymentHandlerResponse response = new PaymentHandlerResponse();
            if (!PaymentHandlerHelper.ValidateInput(input, response))
            {
                return response;
            }
            // Both settings loads must happen before any Fill call, because
            // FillMerchantAndConnection builds the credentials and connection from these fields.
            SetPaymentHandlerProperties(input.Request.PaymentHandlerParameters);
            SetMerchantProperties(input.Request.MerchantParameters);
            // Reset on every call because the field outlives the call; without this, a previous
            // card authorization would turn on the checks for a refund or a check payment.
            ProcessAVSCVVResult = false;
            // The zero is written onto the caller's input object, so FillPayflowRequest later
            // reads 0.00 as the invoice amount.
            if (input.Request.PaymentType == PaymentTypeEnum.Authorization)
            {
                //set the amount to zero for authorize
                input.Transaction.Amount = 0.00M;
            }
            // With no token, a new transaction is built from raw card or check data; with a token,
            // the token is used as the original transaction id.
            if (String.IsNullOrEmpty(input.Transaction.Token))
            {
                // Refunds leave ProcessAVSCVVResult false, so an approved credit is never rejected
                // by the AVS or CVV rules.
                if (input.Request.PaymentType == PaymentTypeEnum.Credit)
                {
                    RefundCreditCard(input, response);
                }
                else
                {
                    // A card takes precedence when both a card and a check are present.
                    if (input.CreditCard != null)
                    {
                        ProcessAVSCVVResult = true; //credit card payment - do avs and cvv checks
                        AuthorizeCreditCard(input, response);
                    }
                    else if (input.ECheck != null)
                    {
                        AuthorizeEcheck(input, response);
                    }
                    else
                    {
                        // Neither a card nor a check: the response is returned without contacting
                        // the host.
                        return response;
                    }
                }

            }
            else
            {
                // The token path sends type "C" for Credit and "A" for every other payment type.
                ReferenceTransaction(input, response);
            }
            return response;
        }
        /// <summary>
        /// If FillPayflowRequest fails, its error is already in Output's error list, so the method
        /// just returns.
        /// </summary>
        public virtual void AuthorizeCreditCard(PaymentInput Input, PaymentHandlerResponse Output)
        {
            UserInfo User = null;
            PayflowConnectionData Connection = null;
            Invoice Inv = new Invoice();
            BillTo Bill = new BillTo();
            CreditCard CC = null;
            CardTender Card = null;
            CheckTender Check = null;
            CustomerInfo CustInfo = new CustomerInfo();
            if (!FillPayflowRequest(ref  User, ref Connection, ref Inv, ref Bill, ref CC, ref Card, ref CustInfo, ref Check, Input, Output))
            {
                return;
            }
            // PayflowUtility.RequestId supplies the request id passed to each transaction.
            AuthorizationTransaction Trans = new AuthorizationTransaction(User, Connection, Inv, Card, PayflowUtility.RequestId);
            SubmitRequest(Trans, Input, Output);
        }

        /// <summary>
        /// Sends a card credit; a failed fill returns early, leaving the errors recorded in Output.
        /// </summary>
        public void RefundCreditCard(PaymentInput Input, PaymentHandlerResponse Output)
        {
            UserInfo User = null;
            PayflowConnectionData Connection = null;
            Invoice Inv = new Invoice();
            BillTo Bill = new BillTo();
            CreditCard CC = null;
            CardTender Card = null;
            CheckTender Check = null;
            CustomerInfo CustInfo = new CustomerInfo();
            CreditTransaction Trans = null;
            if (!FillPayflowRequest(ref  User, ref Connection, ref Inv, ref Bill, ref CC, ref Card, ref CustInfo, ref Check, Input, Output))
            {
                return;
            }
            // With no original transaction id this is a standalone credit carrying the card data;
            // otherwise the credit references the earlier transaction.
            if (String.IsNullOrEmpty(Input.Transaction.OriginalTxnId))
            {
                Trans = new CreditTransaction(User, Connection, Inv, Card, PayflowUtility.RequestId);
            }
            else
            {
                Trans = new CreditTransaction(Input.Transaction.OriginalTxnId, User, Connection, Inv, Card, PayflowUtility.RequestId);
            }

            SubmitRequest(Trans, Input, Output);
        }
        /// <summary>
        /// Check payments are two steps: an authorization, then a delayed capture of the same
        /// amount against the returned reference. If the capture fails, a void of the authorization
        /// is attempted.
        /// </summary>
        public void AuthorizeEcheck(PaymentInput Input, PaymentHandlerResponse Output)
        {
            UserInfo User = null;
            PayflowConnectionData Connection = null;
            Invoice Inv = new Invoice();
            BillTo Bill = new BillTo();
            CreditCard CC = null;
            CardTender Card = null;
            CheckTender Check = null;
            CustomerInfo CustInfo = new CustomerInfo();
            if (!FillPayflowRequest(ref  User, ref Connection, ref Inv, ref Bill, ref CC, ref Card, ref CustInfo, ref Check, Input, Output))
            {
                return;
            }
            AuthorizationTransaction Trans = null;
            Trans = new AuthorizationTransaction(User, Connection, Inv, Check, PayflowUtility.RequestId);
            // Adds an extra AUTHTYPE name/value pair with value "I" to the authorization request.
            Trans.AddToExtendData(new ExtendData("AUTHTYPE", "I"));
            SubmitRequest(Trans, Input, Output);
            // The capture runs only when the authorization was approved, and uses the PNREF that
            // ProcessResponse stored in TransactionReference.
            if (Output.Approved)
            {
                if (!CaptureEcheck(User, Connection, Input.Transaction.Amount, Output.TransactionReference, Output))
                {
                    // Set again here because CaptureEcheck returns false without touching Output
                    // when the SDK gives no response.
                    Output.Approved = false;
                    // The "Delayed Capture Failed" message is written only if the void succeeds;
                    // if the void fails, ResponseMessage keeps the capture's host message (or the
                    // authorization's, if there was no capture response).
                    if (VoidEcheck(User, Connection, Output.TransactionReference, Output))
                    {
                        Output.ResponseMessage = "Delayed Capture Failed";
                    }
                }
            }
        }
        /// <summary>
        /// Returns true only when the host returns Result 0. A null response or a null
        /// TransactionResponse returns false with nothing logged and Output unchanged.
        /// </summary>
        public virtual bool CaptureEcheck(UserInfo User, PayflowConnectionData Connection, decimal Amount, String TransactionId, PaymentHandlerResponse Output)
        {
            bool Captured = false;
            Invoice Inv = new Invoice();
            Inv.Amt = new Currency(Amount);
            // An empty check tender; the capture identifies the payment through TransactionId
            // instead of account data.
            CheckPayment Pmt = new CheckPayment("");
            CheckTender Check = new CheckTender(Pmt);
            CaptureTransaction Trans = new CaptureTransaction(TransactionId, User, Connection, Inv, Check, PayflowUtility.RequestId);

            Response Resp;

            Resp = Trans.SubmitTransaction();

            if (Resp != null)
            {

                TransactionResponse TrxnResponse = Resp.TransactionResponse;
                if (TrxnResponse != null)
                {
                    Captured = TrxnResponse.Result == 0;
                    if (Captured)
                    {
                        Output.AuthorizationLog = AddToAuthorizationLog(Output.AuthorizationLog, " Delayed Capture Successful. Delayed Capture Transaction Reference: " + TrxnResponse.Pnref);
                    }
                    else
                    {
                        Output.AuthorizationLog = AddToAuthorizationLog(Output.AuthorizationLog, " Delayed Capture Failed. Delayed Capture Transaction Reference: " + TrxnResponse.Pnref + " Error Code: " + TrxnResponse.Result + " Message: " + TrxnResponse.RespMsg);
                        Output.ResponseCode = TrxnResponse.Result.ToString();
                        Output.ResponseMessage = TrxnResponse.RespMsg;
                        Output.Approved = false;
                    }
                }
            }
            return Captured;
        }
        /// <summary>
        /// Submits a "V" reference transaction against TransactionId and only logs the outcome. It
        /// never changes Approved, ResponseCode or ResponseMessage, and returns false on a null or
        /// non-zero result.
        /// </summary>
        public virtual bool VoidEcheck(UserInfo User, PayflowConnectionData Connection, String TransactionId, PaymentHandlerResponse Output)
        {
            bool Voided = false;
            Invoice Inv = new Invoice();
            CheckPayment Pmt = new CheckPayment("");
            CheckTender Check = new CheckTender(Pmt);
            ReferenceTransaction Trans = new ReferenceTransaction("V", TransactionId, User, Connection, Inv, Check, PayflowUtility.RequestId);
            Response Resp;

            Resp = Trans.SubmitTransaction();
            if (Resp != null)
            {
                TransactionResponse TrxnResponse = Resp.TransactionResponse;
                if (TrxnResponse != null)
                {
                    Voided = TrxnResponse.Result == 0;
                    if (Voided)
                    {
                        Output.AuthorizationLog = AddToAuthorizationLog(Output.AuthorizationLog, " Void Successful. Void Transaction Reference: " + TrxnResponse.Pnref);
                    }
                    else
                    {
                        Output.AuthorizationLog = AddToAuthorizationLog(Output.AuthorizationLog, " Void Failed. Void Transaction Reference: " + TrxnResponse.Pnref + " Error Code: " + TrxnResponse.Result + " Message: " + TrxnResponse.RespMsg);
                    }
                }
            }
            return Voided;
        }

        /// <summary>
        /// Uses Input.Transaction.Token as the reference id. A card, if supplied, goes along with
        /// it; otherwise a generic tender is used.
        /// </summary>
        public void ReferenceTransaction(PaymentInput Input, PaymentHandlerResponse Output)
        {
            UserInfo User = null;
            PayflowConnectionData Connection = null;
            Invoice Inv = new Invoice();
            BillTo Bill = new BillTo();
            CreditCard CC = null;
            CardTender Card = null;
            CheckTender Check = null;
            CustomerInfo CustInfo = new CustomerInfo();
            ReferenceTransaction Trans = null;
            if (!FillPayflowRequest(ref  User, ref Connection, ref Inv, ref Bill, ref CC, ref Card, ref CustInfo, ref Check, Input, Output))
            {
                return;
            }
            String RefType;
            if (Input.Request.PaymentType == PaymentTypeEnum.Credit)
            {
                RefType = "C";
            }
            else
            {
                RefType = "A";
            }
            // Card is null whenever the input carried no credit card, for example a token-only or
            // check request. In that case a BaseTender with code "C" and no payment data is sent.
            if(Card == null){
                Trans = new ReferenceTransaction(RefType, Input.Transaction.Token, User, Connection, Inv, new BaseTender("C", null), PayflowUtility.RequestId);
            }
            else
            {
                Trans = new ReferenceTransaction(RefType, Input.Transaction.Token, User, Connection, Inv, Card, PayflowUtility.RequestId);
            }
            SubmitRequest(Trans, Input, Output);
        }

        /// <summary>
        /// Any failure is rethrown as ApplicationException carrying the original message. Ports and
        /// timeout that fail to parse are left at 0.
        /// </summary>
        public virtual void SetPaymentHandlerProperties(IDictionary<String, String> PaymentHandler)
        {
            try
            {
                PaymentHandlerServer = PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "PAYMENT HANDLER SERVER");
                ProxyURL = PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "PROXY URL");
                ProxyUser = PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "PROXY LOGON");
                ProxyPassword = PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "PROXY PASSWORD");
                Int32.TryParse((PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "PROXY PORT")), out ProxyPort);
                Int32.TryParse((PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "TRANSACTION TIMEOUT")), out TransactionTimeOut);

                RejectedAVSCodes = PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "REJECTED_AVS_RESULT_CODES");
                RejectedCVVCodes = PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "REJECTED_CVV_RESULT_CODES");
                RejectedZipErrorCodes = PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "REJECTED_ZIP_RESULT_CODES");
                // The ToUpper comparison makes "test", "Test" and "TEST" select the test host
                // keys; any other value selects the live keys. A null value makes ToUpper throw,
                // which the catch rethrows.
                if (PaymentHandlerServer.ToUpper() == "TEST")
                {
                    HostURL = PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "HOST URL TEST");
                    Int32.TryParse((PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "HOST PORT TEST")), out HostPort);
                }
                else
                {
                    HostURL = PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "HOST URL");
                    Int32.TryParse((PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "HOST PORT")), out HostPort);
                }
            }
            catch (Exception ex)
            {
                throw new ApplicationException("Error in SetPaymentHandlerProperties :" + ex.Message);
            }
        }
        /// <summary>
        /// Copies credentials, currency and the ignore flags; any exception is rethrown as
        /// ApplicationException.
        /// </summary>
        public virtual void SetMerchantProperties(IDictionary<String, String> Merchant)
        {
            try
            {
                MerchantLogon = PaymentHandlerHelper.GetParameterValueFromDictionary(Merchant, "MERCHANT LOGON");
                Vendor = PaymentHandlerHelper.GetParameterValueFromDictionary(Merchant, "VENDOR");
                Partner = PaymentHandlerHelper.GetParameterValueFromDictionary(Merchant, "PARTNER");
                MerchantPassword = PaymentHandlerHelper.GetParameterValueFromDictionary(Merchant, "MERCHANT PASSWORD");
                MerchantCurrency = PaymentHandlerHelper.GetParameterValueFromDictionary(Merchant, "CURRENCY");
                IgnoreAVS = PaymentHandlerHelper.GetParameterValueFromDictionary(Merchant, "IGNORE_AVS");
                IgnoreCVV = PaymentHandlerHelper.GetParameterValueFromDictionary(Merchant, "IGNORE_CVV");
                IgnoreZIP = PaymentHandlerHelper.GetParameterValueFromDictionary(Merchant, "IGNORE_ZIP");
            }
            catch (Exception ex)
            {
                throw new ApplicationException("Error in SetMerchantProperties :" + ex.Message);
            }
        }
        /// <summary>
        /// Fills the SDK request objects through ref parameters. It returns false after adding an
        /// ERROR_DATE or ERROR_FILL entry to Output, with every exception inside turned into
        /// ERROR_FILL. Card is set only for card input and eCheck only for check input; the other
        /// stays null.
        /// </summary>
        public virtual bool FillPayflowRequest(ref UserInfo User, ref PayflowConnectionData Connection, ref Invoice Inv, ref BillTo Bill, ref CreditCard CC, ref CardTender Card, ref CustomerInfo CustInfo, ref CheckTender eCheck, PaymentInput Input, PaymentHandlerResponse Output)
        {
            try
            {
                FillMerchantAndConnection(ref User, ref Connection);
                //set the amount in the Pay Flow object
                if (String.IsNullOrEmpty(MerchantCurrency))
                {
                    Inv.Amt = new Currency(Input.Transaction.Amount); //without currency
                }
                else
                {
                    Inv.Amt = new Currency(Input.Transaction.Amount, MerchantCurrency); //with currency
                }
                //set the order and customer related fields
                if (Input.Order != null)
                {
                    Inv.PoNum = Input.Order.OrderNumber;
                    Inv.InvNum = Input.Order.Reference;
                    Inv.CustRef = Input.Order.CustomerId;
                    Inv.Comment1 = Input.Order.Reference;
                    CustInfo.CustId = Input.Order.CustomerId;
                }
                //set the bill-to fields
                if (Input.BillTo!= null)
                {
                    // For checks the names are skipped here, because they go into the check
                    // payment's Name instead.
                    if (Input.ECheck == null)
                    {
                        Bill.BillToFirstName = Input.BillTo.FirstName;
                        Bill.BillToLastName = Input.BillTo.LastName;
                    }
                    Bill.BillToStreet = Input.BillTo.StreetLine1;
                    Bill.BillToStreet2 = Input.BillTo.StreetLine2;
                    Bill.BillToCity = Input.BillTo.City;
                    Bill.BillToState = Input.BillTo.State;
                    Bill.BillToZip = Input.BillTo.PostalCode;
                    Bill.BillToEmail = Input.BillTo.EMail;
                    Bill.BillToHomePhone = Input.BillTo.Phone;
                    Bill.BillToCountry = Input.BillTo.Country;
                    if (!String.IsNullOrEmpty(Input.BillTo.Phone))
                    {
                        // Keeps digits only, so "(555) 123-4567" becomes "5551234567";
                        // BillToHomePhone keeps the raw text.
                        Bill.BillToPhone = Regex.Replace(Input.BillTo.Phone, "[^\\d]", String.Empty);
                    }
                    Inv.BillTo = Bill;
                }
                // Set even when Order and BillTo are null, so the invoice always carries customer
                // info.
                CustInfo.CustIP = Input.Request.ServerIPAddress;
                Inv.CustomerInfo = CustInfo;
                if (Input.ECheck != null)
                {

                    // Routing and account numbers are joined with no separator, so routing "111"
                    // and account "222" become "111222".
                    CheckPayment Pmt = new CheckPayment(String.Concat(Input.ECheck.RoutingNumber, Input.ECheck.AccountNumber));
                    // First and last names are joined with no space. BillTo must be present here;
                    // otherwise the exception is caught and reported as ERROR_FILL.
                    Pmt.Name = Input.BillTo.FirstName + Input.BillTo.LastName;
                    eCheck = new CheckTender(Pmt);
                    eCheck.ChkNum = Input.ECheck.CheckNumber;
                    eCheck.ChkType = Input.ECheck.AccountType;
                    eCheck.DL = Input.ECheck.DriverLicenseStateCode + Input.ECheck.DriverLicenseNumber;
                    eCheck.SS = Input.ECheck.SSN;
                }
                else if (Input.CreditCard != null)
                {

                    String ExpYear=  String.Empty;
                    String ExpMonth= String.Empty;

                    // The formatted month and year are concatenated into the single expiry string
                    // passed to CreditCard.
                    if (!PaymentHandlerHelper.FormatExpirationDate(Input.CreditCard.ExpMonth, Input.CreditCard.ExpYear,
                        ref ExpMonth, ref ExpYear))
                    {
                        Output.AddToErrorsList("ERROR_DATE", "Invalid expiration year :" + Input.CreditCard.ExpYear);
                        return false;
                    }
                    try
                    {
                        CC = new CreditCard(Input.CreditCard.CardNumber, ExpMonth + ExpYear);
                    }
                    finally
                    {
                        // The finally clears the card number from the input even when the
                        // constructor throws, so the number does not stay on the caller's object
                        // after this call.
                        Input.CreditCard.CardNumber = null;
                    }

                    try
                    {
                        CC.Cvv2 = Input.CreditCard.CVV;
                    }
                    finally
                    {
                        // The CVV is cleared the same way, whether or not the assignment
                        // succeeded.
                        Input.CreditCard.CVV = null;
                    }
                    Card = new CardTender(CC);
                }
            }
            catch (Exception ex)
            {
                Output.AddToErrorsList("ERROR_FILL", ex.Message);
                return false;
            }
            return true;
        }


        /// <summary>
        /// Mutates the Vendor, Partner and TransactionTimeOut fields as defaults. Process reloads
        /// them from the request each call, so the defaults are reapplied each time.
        /// </summary>
        public virtual void FillMerchantAndConnection(ref UserInfo User, ref PayflowConnectionData Connection)
        {
            if (String.IsNullOrEmpty(Vendor))
            {
                Vendor = MerchantLogon;
            }
            if (String.IsNullOrEmpty(Partner))
            {
                Partner = "VeriSign";
            }
            User = new UserInfo(MerchantLogon, Vendor, Partner, MerchantPassword);
            // For example, a configured 30 becomes 120, while 61 is kept.
            if (TransactionTimeOut <= 60)
            {
                TransactionTimeOut = 120;
            }
            // The proxy form passes HostPort even when it is 0. Without a proxy, the port and
            // timeout are passed only when a positive port was parsed; otherwise only the URL is
            // given and the SDK's defaults apply.
            if (!String.IsNullOrEmpty(ProxyURL))
            {
                Connection = new PayflowConnectionData(HostURL, HostPort, TransactionTimeOut, ProxyURL, ProxyPort, ProxyUser, ProxyPassword);
            }
            else if (HostPort > 0)
            {
                Connection = new PayflowConnectionData(HostURL, HostPort, TransactionTimeOut);
            }
            else
            {
                Connection = new PayflowConnectionData(HostURL);

            }
        }

        /// <summary>
        /// The start time is taken before submission, so the reported duration includes the host
        /// round trip. An exception is only appended to the authorization log; Approved is not set
        /// here.
        /// </summary>
        public virtual void SubmitRequest(BaseTransaction Transaction, PaymentInput Input, PaymentHandlerResponse Output)
        {
            try
            {
                DateTime dtStartTime = System.DateTime.Now;
                Transaction.Verbosity = "HIGH";
                Response Resp = Transaction.SubmitTransaction();

                ProcessResponse(Input.Request.PaymentType, dtStartTime, Resp, Output);
            }
            catch (Exception ex)
            {
                Output.AuthorizationLog = AddToAuthorizationLog(Output.AuthorizationLog, ex.Message);
            }
        }
        public virtual void ProcessResponse(PaymentTypeEnum PaymentType, DateTime dtStartTime, Response Resp, PaymentHandlerResponse response)
        {
            TransactionResponse TrxnResponse = null;
            DateTime dtEndTime = System.DateTime.Now;
            TimeSpan tsTimeSpan = dtEndTime.Subtract(dtStartTime);
            // For example, 1.5 seconds is recorded as "1.500000 sec".
            response.AuthorizationTimeTaken = tsTimeSpan.TotalSeconds.ToString("0.000000") + (" sec");
            response.AuthorizationTime = dtEndTime;
            if (Resp != null)
            {
                TrxnResponse = Resp.TransactionResponse;
                if (TrxnResponse != null)
                {
                    response.AuthorizationLog = AddToAuthorizationLog(response.AuthorizationLog, "Result : " + TrxnResponse.Result);
                    response.AuthorizationLog = AddToAuthorizationLog(response.AuthorizationLog, "PN Reference : " + TrxnResponse.Pnref);
                    response.AuthorizationLog = AddToAuthorizationLog(response.AuthorizationLog, "Response Message : " + TrxnResponse.RespMsg);
                    response.AuthorizationLog = AddToAuthorizationLog(response.AuthorizationLog, "Authorization Code : " + TrxnResponse.AuthCode);
                    response.AuthorizationCode = TrxnResponse.AuthCode;
                    response.TransactionReference = TrxnResponse.Pnref;
                    // An IAVS of "Y" takes precedence over the address result in AVSResponseCode.
                    if (!String.IsNullOrEmpty(TrxnResponse.IAVS) && TrxnResponse.IAVS == "Y")
                        response.AVSResponseCode = TrxnResponse.IAVS;
                    else
                        response.AVSResponseCode = TrxnResponse.AVSAddr;
                    response.ZIPResponseCode = TrxnResponse.AVSZip;
                    response.CVVResponseCode = TrxnResponse.CVV2Match;
                    response.ResponseCode = Convert.ToString(TrxnResponse.Result);
                    response.ResponseMessage = TrxnResponse.RespMsg;
                    response.ProcessorResponseCode = TrxnResponse.HostCode;
                    if (Resp.ExtendDataList != null)
                    {
                        foreach (ExtendData Ext in Resp.ExtendDataList)
                        {
                            // The match ignores case, and only the first "hostresp" entry is used.
                            if (Ext.ParamName.ToLower() == "hostresp")
                            {
                                response.ProcessorResponseMessage = Ext.ParamValue;
                                break;
                            }
                        }
                    }
                    // Approved is true only for Result 0. The AVS and CVV checks below can turn it
                    // back to false.
                    response.Approved = (TrxnResponse.Result == 0);
                }
                FraudResponse FR = Resp.FraudResponse;
                // Both fraud lines are logged if either message is non-empty.
                if (FR != null && (!String.IsNullOrEmpty(FR.PreFpsMsg) || !String.IsNullOrEmpty(FR.PostFpsMsg)))
                {
                    response.AuthorizationLog = AddToAuthorizationLog(response.AuthorizationLog, "Fraud response (Pre-Message) : " + FR.PreFpsMsg);
                    response.AuthorizationLog = AddToAuthorizationLog(response.AuthorizationLog, "Fraud response (Post-Message) : " + FR.PostFpsMsg);
                }
                response.AuthorizationLog = AddToAuthorizationLog(response.AuthorizationLog, "Transaction Status Message :" + PayflowUtility.GetStatus(Resp));
                Context txnContext = Resp.TransactionContext;
                if ((txnContext != null) && (txnContext.getErrorCount() > 0))
                {
                    response.AuthorizationLog = AddToAuthorizationLog(response.AuthorizationLog, "Transaction Errors (SDK) : " + txnContext.ToString());
                    // SDK error text becomes the response message only when the host supplied
                    // none.
                    if (String.IsNullOrEmpty(response.ResponseMessage))
                    {
                        response.ResponseMessage = txnContext.ToString();
                    }
                }
                // AVS runs before CVV, and both run even if AVS rejects. A CVV rejection then
                // overwrites the AVS message.
                if (response.Approved && ProcessAVSCVVResult)
                {
                    AuthorizeAVS(TrxnResponse, response);
                    AuthorizeCVV(TrxnResponse, response);
                }
            }
            else
            {
                // A null SDK response leaves Approved and the codes untouched and only logs a
                // failure line.
                response.AuthorizationLog = AddToAuthorizationLog(response.AuthorizationLog, "Credit Card Transaction failed due to unknown error.");
            }
        }
        /// <summary>
        /// Appends with Environment.NewLine: (null, "A") gives "A", and ("A", "B") gives "A" +
        /// newline + "B".
        /// </summary>
        public virtual String AddToAuthorizationLog(String AuthorizationLog, String Response)
        {
            if (String.IsNullOrEmpty(AuthorizationLog))
            {
                return Response;
            }
            return AuthorizationLog + Environment.NewLine + Response;
        }
        /// <summary>
        /// Always logs the address, ZIP and IAVS values. It rejects when an enabled ZIP or address
        /// check finds the host's code inside the rejected-code string. The message is then looked
        /// up under one of three keys, depending on which checks failed.
        /// </summary>
        public virtual void AuthorizeAVS(TransactionResponse TrxnResponse, PaymentHandlerResponse response)
        {

            String ResponseMsg = String.Empty;
            String EmailMessage = String.Empty;
            response.AuthorizationLog = AddToAuthorizationLog(response.AuthorizationLog, "AVS Address : " + TrxnResponse.AVSAddr);
            response.AuthorizationLog = AddToAuthorizationLog(response.AuthorizationLog, "AVS Zip : " + TrxnResponse.AVSZip);
            response.AuthorizationLog = AddToAuthorizationLog(response.AuthorizationLog, TrxnResponse.IAVS);
            String ValidateErrRaised = String.Empty;

            // Substring matching: with RejectedZipErrorCodes "N,X", a ZIP result of "N" is
            // rejected. An empty result never rejects.
            if (IgnoreZIP == "N" && !String.IsNullOrEmpty(TrxnResponse.AVSZip) && RejectedZipErrorCodes.Contains(TrxnResponse.AVSZip))
            {
                ValidateErrRaised += "ZIP";
            }

            if (IgnoreAVS == "N" && !String.IsNullOrEmpty(TrxnResponse.AVSAddr) && RejectedAVSCodes.Contains(TrxnResponse.AVSAddr))
            {
                ValidateErrRaised += "ADDR";
            }

            // ValidateErrRaised holds "ZIP", "ADDR" or "ZIPADDR". The looked-up response and email
            // texts are concatenated into ResponseMessage.
            if (ValidateErrRaised != String.Empty)
            {
                response.Approved = false;
                if (ValidateErrRaised.Contains("ZIP") && ValidateErrRaised.Contains("ADDR"))
                {
                    PaymentHandlerHelper.GetMessage("VerisignResponse.xml", "ZIP_ADR_ERR", ref ResponseMsg, ref EmailMessage);
                }
                else if (ValidateErrRaised.Contains("ZIP"))
                {
                    PaymentHandlerHelper.GetMessage("VerisignResponse.xml", "ZIP_ERR", ref ResponseMsg, ref EmailMessage);
                }
                else if (ValidateErrRaised.Contains("ADDR"))
                {
                    PaymentHandlerHelper.GetMessage("VerisignResponse.xml", "ADR_ERR", ref ResponseMsg, ref EmailMessage);
                }

                response.ResponseMessage = ResponseMsg + EmailMessage;
            }
        }

        /// <summary>
        /// Rejects when the CVV match code is in the comma-separated rejected list. Both sides are
        /// upper-cased and list entries are trimmed, so the match ignores case and surrounding
        /// spaces.
        /// </summary>
        public virtual void AuthorizeCVV(TransactionResponse TrxnResponse, PaymentHandlerResponse response)
        {

            String ResponseMsg = String.Empty;
            String EmailMessage = String.Empty;
            response.AuthorizationLog = AddToAuthorizationLog(response.AuthorizationLog, "CVV2 Match = " + TrxnResponse.CVV2Match);
            // An empty or null host value is compared as "NULL". For example, a rejected list of
            // "n, null" rejects both an "N" result and a missing result.
            String ValueToMatch = "NULL";
            if (IgnoreCVV == "N")
            {
                if (!String.IsNullOrEmpty(TrxnResponse.CVV2Match))
                {
                    ValueToMatch = TrxnResponse.CVV2Match.ToUpper();
                }
                List<String> lstCVVCodes = new List<String>(RejectedCVVCodes.ToUpper().Split(','));
                if (lstCVVCodes.Exists(x => x.Trim() == ValueToMatch))
                {
                    response.Approved = false;
                    PaymentHandlerHelper.GetMessage("VerisignResponse.xml", "CVV_ERR", ref ResponseMsg, ref EmailMessage);
                    response.ResponseMessage = ResponseMsg + EmailMessage;
                }
            }

        }
    }
}
