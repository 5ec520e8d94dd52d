/*
 * Sends card authorizations, refunds and on-demand subscription create or update requests to
 * CyberSource through the SDK's SoapClient, and maps each reply onto a PaymentHandlerResponse.
 * Process is the entry point: it validates the input, resolves the keys folder, loads handler and
 * merchant settings into instance fields, then picks one of three builders by payment type. Each
 * builder creates the request parts it needs, lets FillRequest copy config, billing, card and
 * totals into whichever parts exist, and sets its own service flags. SubmitRequest sends the
 * request with a bounded retry, and ProcessResponse interprets the reason code, optionally
 * applying the merchant's AVS and CVV rejection lists. The settings fields are shared state, so
 * they must be loaded by Process before any builder runs.
 */
namespace Milerel.PaymentHandler.Plugin
{
    #region
    using System;
    using System.Collections.Generic;
    using CyberSource.Clients;
    using CyberSource.Clients.SoapServiceReference;
    using BillTo = CyberSource.Clients.SoapServiceReference.BillTo;
    using Milerel.Contract;
    #endregion

    /*This CYBERSOURCE plugin will process
	1)	Authorization
    2)	Refund
    3)  On-Demand Subscription Profile
	using CYBERSOURCE SDK*/

    public class CYBERSOURCE : PluginBase
    {
        #region  Private variable declaration

        /// <summary>
        /// Test or live endpoint chosen from the handler settings; FillRequest reads it only to
        /// decide whether to send to production.
        /// </summary>
        private string HostURL;
        /// <summary>
        /// Resolved keys directory written by IsKeyFolderValid and handed to the SDK configuration
        /// in FillRequest.
        /// </summary>
        private string KeysFolder;
        /// <summary>
        /// Seconds from the handler settings; FillRequest raises values of 30 or less to 120 and
        /// stores the raised value back here.
        /// </summary>
        private int TransactionTimeOut;
        private string PaymentHandlerServer;
        /// <summary>
        /// Comma-separated list tested by AuthorizeAVS with a substring check against the returned
        /// AVS code.
        /// </summary>
        private string RejectedAVSCodes;
        /// <summary>
        /// Comma-separated list split, trimmed and upper-cased by AuthorizeCVV; an entry of NULL
        /// matches a reply with no CVV code.
        /// </summary>
        private string RejectedCVVCodes;
        private string MerchantLogon;
        private string MerchantCurrency;
        /// <summary>
        /// "Y" in any case turns off AFS and AVS scoring in requests and skips AuthorizeAVS; an
        /// absent setting reads as empty and keeps AVS checks on.
        /// </summary>
        private string IgnoreAVS;
        private string IgnoreCVV;

        /// <summary>
        /// Gate for the post-approval AVS and CVV checks in ProcessResponse; both checks run only
        /// when this is true.
        /// </summary>
        private bool ProcessAVSCVVResult;
        #endregion

        #region Primary Entry Point
        /// <summary>
        /// Validation and key-folder checks run before the settings load so a bad input returns its
        /// errors without touching the dictionaries; payment types other than the three handled
        /// return Output with nothing sent.
        /// </summary>
        public override object Process(ProcessContext context)
        {

            PaymentInput Input = (PaymentInput)context.Parameter;
            PaymentHandlerResponse Output = new PaymentHandlerResponse();

            if (!PaymentHandlerHelper.ValidateInput(Input, Output))
            {
                return Output;
            }

            // Also fills KeysFolder, which FillRequest needs, so this must stay before any request
            // is built.
            if (!IsKeyFolderValid(Input, Output))
            {
                return Output;
            }

            SetPaymentHandlerProperties(Input.Request.PaymentHandlerParameters);
            SetMerchantProperties(Input.Request.MerchantParameters);
            
            // Profile requests return at once; they never fall through to the authorization or
            // credit branches.
            if (Input.Request.PaymentType == PaymentTypeEnum.CustomerProfile)
            {
                OnDemandSubscriptionProfile(Input, Output);
                return Output;
            }
            
            if (Input.Request.PaymentType == PaymentTypeEnum.Authorization)
            {
                AuthorizeCreditCard(Input, Output);
            }
            else if (Input.Request.PaymentType == PaymentTypeEnum.Credit)
            {
                RefundCreditCard(Input, Output);
            }
            return Output;
        }

        /// <summary>
        /// Builds a full card authorization: billing, card and totals are created first so
        /// FillRequest fills all three, then the auth and AFS services and AVS/CVV business rules
        /// are added before submitting.
        /// </summary>
        public virtual void AuthorizeCreditCard(PaymentInput Input, PaymentHandlerResponse Output)
        {
            //Create request object
            RequestMessage request = new RequestMessage();
            ReplyMessage reply = null;
            Configuration config = new Configuration();

            request.billTo = new BillTo();
            request.card = new Card();
            request.purchaseTotals = new PurchaseTotals();
            request.businessRules = new BusinessRules();

            // On an invalid expiry FillRequest has already added the error to Output, so returning
            // here leaves that error as the result.
            if (!FillRequest(ref config, ref request, Input, Output))
            {
                return;
            }

            // Create the auth service object and set its run property = "true".
            request.ccAuthService = new CCAuthService();
            request.ccAuthService.run = "true";
            request.afsService = new AFSService();
            request.businessRules = new BusinessRules();

            // With AVS ignored, AFS is not run and both AVS and DAV results are ignored; otherwise
            // all four flags are set the other way so the gateway scores and enforces them.
            if (IgnoreAVS.ToUpper() == "Y")
            {
                request.afsService.run = "false";
                request.afsService.disableAVSScoring = "true";
                request.businessRules.ignoreAVSResult = "true";
                request.businessRules.ignoreDAVResult = "true";
            }
            else
            {
                request.afsService.run = "true";
                request.afsService.disableAVSScoring = "false";
                request.businessRules.ignoreAVSResult = "false";
                request.businessRules.ignoreDAVResult = "false";
            }

            if (IgnoreCVV.ToUpper() == "Y")
            {
                request.businessRules.ignoreCVResult = "true";
            }
            else
            {
                request.businessRules.ignoreCVResult = "false";
            }

            DateTime dtStartTime = SubmitRequest(ref config, ref request, ref reply);
            ProcessResponse(Input.Request.PaymentType, dtStartTime, reply, Output);
        }

        /// <summary>
        /// Creates or updates an on-demand subscription; which request parts exist controls what
        /// FillRequest copies, because FillRequest skips any part that is null.
        /// </summary>
        public void OnDemandSubscriptionProfile(PaymentInput Input, PaymentHandlerResponse Output)
        {
            //Create request object
            RequestMessage request = new RequestMessage();
            Configuration config = new Configuration();
            ReplyMessage reply = null;

            //on-demand delayed tokenization (when order id isn't available at the time of on-demand subscription creation
            if (string.IsNullOrEmpty(Input.Transaction.OriginalTxnId))
            {
                request.billTo = new BillTo();
                request.card = new Card();

                // Totals are needed only for a new profile; an update (token present) sends none.
                if (string.IsNullOrEmpty(Input.Transaction.Token))
                {
                    request.purchaseTotals = new PurchaseTotals();
                }
            }
            
            request.businessRules = new BusinessRules();
            request.afsService = new AFSService();

            if (IgnoreAVS.ToUpper() == "Y") 
            {
                request.afsService.run = "false";
                request.afsService.disableAVSScoring = "true";
                request.businessRules.ignoreAVSResult = "true";
                request.businessRules.ignoreDAVResult = "true";
            }
            else
            {
                request.afsService.run = "true";
                request.afsService.disableAVSScoring = "false";
                request.businessRules.ignoreAVSResult = "false";
                request.businessRules.ignoreDAVResult = "false";
            }

            if (IgnoreCVV.ToUpper() == "Y")
            {
                request.businessRules.ignoreCVResult = "true";
            }
            else
            {
                request.businessRules.ignoreCVResult = "false";
            }
            //FillRequest works for only billTo, card and purchase total objects
            if (!FillRequest(ref config, ref request, Input, Output))
            {
                return;
            }

            request.recurringSubscriptionInfo = new RecurringSubscriptionInfo();

            // No token means a new profile with a fixed amount of "1"; a token means update the
            // profile it names.
            if (string.IsNullOrEmpty(Input.Transaction.Token))
            {
                request.paySubscriptionCreateService = new PaySubscriptionCreateService();
                request.paySubscriptionCreateService.run = "true";
                request.recurringSubscriptionInfo.frequency = "on-demand";
                request.recurringSubscriptionInfo.amount = "1";

                //delayed tokenization (card/cvn verification from another payment)
                if (!string.IsNullOrEmpty(Input.Transaction.OriginalTxnId))
                {
                    request.paySubscriptionCreateService.paymentRequestID = Input.Transaction.OriginalTxnId;
                    request.paySubscriptionCreateService.paymentRequestToken = Input.Transaction.OriginalToken;
                }
            }
            else
            {
                request.paySubscriptionUpdateService = new PaySubscriptionUpdateService();
                request.paySubscriptionUpdateService.run = "true";
                request.recurringSubscriptionInfo.subscriptionID = Input.Transaction.Token;
            }
            
            // Only reached when a card object was created, that is when no original transaction ID
            // was given.
            if (request.card != null && Input.CreditCard != null)
            {
                request.card.cardType = Input.CreditCard.CardType;
            }

            DateTime dtStartTime = SubmitRequest(ref config, ref request, ref reply);
            ProcessResponse(Input.Request.PaymentType, dtStartTime, reply, Output);
        }

        /// <summary>
        /// Issues a credit against an earlier capture named by OriginalTxnId and OriginalToken; AVS
        /// and CVV results are always ignored here, whatever the merchant settings say.
        /// </summary>
        public void RefundCreditCard(PaymentInput Input, PaymentHandlerResponse Output)
        {
            //Create request object
            RequestMessage request = new RequestMessage();
            ReplyMessage reply = null;
            Configuration config = new Configuration();
            request.billTo = new BillTo();
            request.card = new Card();
            request.purchaseTotals = new PurchaseTotals();
            request.businessRules = new BusinessRules();
            request.businessRules.ignoreAVSResult = "true";
            request.businessRules.ignoreCVResult = "true";

            if (!FillRequest(ref config, ref request, Input, Output))
            {
                return;
            }

            request.ccCreditService = new CCCreditService();
            request.ccCreditService.run = "true";
            request.ccCreditService.captureRequestID = Input.Transaction.OriginalTxnId;
            request.ccCreditService.captureRequestToken = Input.Transaction.OriginalToken;

            DateTime dtStartTime = SubmitRequest(ref config, ref request, ref reply);
            ProcessResponse(Input.Request.PaymentType, dtStartTime, reply, Output);
        }
        #endregion

        /// <summary>
        /// Reads keys with spaces or underscores interchangeably through
        /// GetParameterValueFromDictionary; any failure, such as a null dictionary, is rethrown as
        /// ApplicationException carrying the original message.
        /// </summary>
        public virtual void SetPaymentHandlerProperties(IDictionary<string, string> PaymentHandler)
        {
            try
            {
                PaymentHandlerServer = PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "PAYMENT HANDLER SERVER");

                // A missing or non-numeric value leaves TransactionTimeOut at 0, which FillRequest
                // later raises to 120.
                int.TryParse(PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "TRANSACTION TIMEOUT"), out TransactionTimeOut);
                RejectedAVSCodes = PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "REJECTED_AVS_RESULT_CODES");
                RejectedCVVCodes = PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "REJECTED_CVV_RESULT_CODES");

                // Server "TEST" in any case selects the test host URL; any other value, including
                // empty, selects the live one.
                if (PaymentHandlerServer.ToUpper() == "TEST")
                {
                    HostURL = PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "HOST URL TEST");
                }
                else
                {
                    HostURL = PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "HOST URL");
                }
            }
            catch (Exception ex)
            {
                throw new ApplicationException("Error in SetPaymentHandlerProperties :" + ex.Message);
            }
        }

        /// <summary>
        /// Missing keys yield empty strings, so IgnoreAVS and IgnoreCVV never hold null after this
        /// runs without error.
        /// </summary>
        public virtual void SetMerchantProperties(IDictionary<string, string> Merchant)
        {
            try
            {
                MerchantLogon = PaymentHandlerHelper.GetParameterValueFromDictionary(Merchant, "MERCHANT LOGON");
                MerchantCurrency = PaymentHandlerHelper.GetParameterValueFromDictionary(Merchant, "CURRENCY");
                IgnoreAVS = PaymentHandlerHelper.GetParameterValueFromDictionary(Merchant, "IGNORE_AVS");
                IgnoreCVV = PaymentHandlerHelper.GetParameterValueFromDictionary(Merchant, "IGNORE_CVV");
            }
            catch (Exception ex)
            {
                throw new ApplicationException("Error in SetMerchantProperties :" + ex.Message);
            }
        }

        /// <summary>
        /// Sets SDK configuration, merchant ID and reference code, then fills billTo, card and
        /// purchaseTotals only where the caller created them; returns false only when the expiry
        /// date cannot be formatted, after adding ERROR_DATE to Output.
        /// </summary>
        public virtual bool FillRequest(ref Configuration Config, ref RequestMessage request, PaymentInput Input, PaymentHandlerResponse Output)
        {
            Config.ConnectionLimit = 25;
            Config.KeysDirectory = KeysFolder;
            Config.MerchantID = MerchantLogon;

            // The host URL decides the environment: any URL containing "TEST" in any case sends to
            // the test system.
            if (HostURL.ToUpper().Contains("TEST"))
            {
                Config.SendToProduction = false;
            }
            else
            {
                Config.SendToProduction = true;
            }


            // Example: a configured 15 or an unparsed 0 becomes 120; 45 is kept. The raised value
            // persists in the field for later calls.
            if (TransactionTimeOut <= 30)
            {
                TransactionTimeOut = 120;
            }

            Config.Timeout = TransactionTimeOut;


            request.merchantID = MerchantLogon;

            // Without an order reference the fixed code "TEST123" is sent.
            if (Input.Order == null || string.IsNullOrEmpty(Input.Order.Reference))
            {
                request.merchantReferenceCode = "TEST123";
            }
            else
            {
                request.merchantReferenceCode = Input.Order.Reference;
            }

            if (request.billTo != null && Input.BillTo != null)
            {
                request.billTo.firstName = Input.BillTo.FirstName;
                request.billTo.lastName = Input.BillTo.LastName;
                request.billTo.street1 = Input.BillTo.StreetLine1;
                request.billTo.street2 = Input.BillTo.StreetLine2;
                request.billTo.city = Input.BillTo.City;
                request.billTo.state = Input.BillTo.State;
                request.billTo.postalCode = Input.BillTo.PostalCode;
                request.billTo.country = Input.BillTo.Country;
                // An empty email is replaced by a fixed email string so the field is never sent
                // blank.
                if (string.IsNullOrEmpty(Input.BillTo.EMail))
                {
                    request.billTo.email = "null@cybersource.com";
                }
                else
                {
                    request.billTo.email = Input.BillTo.EMail;
                }
                request.billTo.phoneNumber = Input.BillTo.Phone;
                request.billTo.ipAddress = Input.Request.ClientIPAddress;

                // Card data is filled only inside the billing branch, so a request with a card but
                // no billTo object sends no card details.
                if (request.card != null && Input.CreditCard != null)
                {

                    if (!string.IsNullOrEmpty(Input.CreditCard.CardNumber))
                    {
                        // The finally clears the number from the input even if the assignment
                        // throws, so the caller's object no longer holds it afterwards.
                        try
                        {
                            request.card.accountNumber = Input.CreditCard.CardNumber;
                        }
                        finally
                        {
                            Input.CreditCard.CardNumber = null;
                        }
                    }
 

                    string ExpYear = string.Empty;
                    string ExpMonth = string.Empty;

                    // Example: month 3 and year 2027 give "03" and "27". A year of 3 or 5 digits
                    // fails; ExpYear in the message then holds the unshortened year text.
                    if (!PaymentHandlerHelper.FormatExpirationDate(Input.CreditCard.ExpMonth, Input.CreditCard.ExpYear, ref ExpMonth, ref ExpYear))
                    {
                        Output.AddToErrorsList("ERROR_DATE", "Invalid expiration year :" + ExpYear);
                        return false;
                    }

                    // A month outside 1 to 12 leaves both strings empty, so no expiry is sent
                    // rather than an error being raised.
                    if (!string.IsNullOrEmpty(ExpMonth) && !string.IsNullOrEmpty(ExpYear))
                    {
                        request.card.expirationMonth = ExpMonth;
                        request.card.expirationYear = ExpYear;
                    }

                    if (!string.IsNullOrEmpty(Input.CreditCard.CVV))
                    {
                        // Same clearing pattern as the card number; cvIndicator is set only when a
                        // CVV was actually supplied.
                        try
                        {
                            request.card.cvNumber = Input.CreditCard.CVV;
                        }
                        finally
                        {
                            Input.CreditCard.CVV = null;
                        }
                        request.card.cvIndicator = "1";
                    }
                }
            }
            // Amount is converted with decimal.ToString, so its text follows the current culture.
            if (request.purchaseTotals != null)
            {
                request.purchaseTotals.currency = Input.Transaction.Currency;
                request.purchaseTotals.grandTotalAmount = Input.Transaction.Amount.ToString();
            }

            return true;
        }

        /// <summary>
        /// Returns the time taken before the first attempt, so callers see when the whole exchange
        /// began, retries included; the final reply comes back through the ref parameter.
        /// </summary>
        public virtual DateTime SubmitRequest(ref Configuration Config, ref RequestMessage request, ref ReplyMessage reply)
        {
            //processing
            bool bRetry = true;

            int ReTry = 0;

            int ErrNumber = 0;

            DateTime dtStartTime = DateTime.Now;

            while (bRetry)
            {
                //Make the call
                reply = SoapClient.RunTransaction(Config, request);
                // Counted after each call. Trace with reason 151 every time: call 1 (count 1)
                // sleeps, call 2 (count 2) sleeps, call 3 (count 3) stops, so at most three calls
                // and two pauses.
                ReTry++;

                //Check for system errors for which retry is applicable
                int.TryParse(reply.reasonCode, out ErrNumber);

                // Any other reason code, or a non-numeric one parsed as 0, ends the loop after the
                // first call.
                if (ErrNumber.Equals(151) || ErrNumber.Equals(152))
                {
                    //For low level exception, make up to 3 attempts in intervals of 100 ms
                    if (ReTry < 3)
                    {
                        //Delay for 100 ms before re-try
                        System.Threading.Thread.Sleep(100);
                    }
                    else
                    {
                        bRetry = false;
                        break;
                    }
                }
                else
                {
                    bRetry = false;
                    break;
                }
            }

            return dtStartTime;
        }

        /// <summary>
        /// Maps the reply onto the response: approval comes only from the decision text, while the
        /// reason code chooses which details or errors are added.
        /// </summary>
        public virtual void ProcessResponse(PaymentTypeEnum PaymentType, DateTime dtStartTime, ReplyMessage reply, PaymentHandlerResponse response)
        {
            int ErrNumber = 0;
            DateTime AuthDate;
            decimal AuthAmount = 0;

            // Approval is "ACCEPT" in any case, independent of the reason-code branches below,
            // which only add detail or errors.
            response.Approved = reply.decision.ToUpper() == "ACCEPT";
            response.TransactionReference = reply.requestID;
            response.ResponseMessage = reply.decision;
            response.RequestToken = reply.requestToken;

            int.TryParse(reply.reasonCode, out ErrNumber);
            // On code 100 the authorization or credit details are copied; AuthAmount stays 0
            // unless an authorization reply was present.
            if (ErrNumber == 100)
            {
                if (PaymentType == PaymentTypeEnum.Authorization && reply.ccAuthReply != null)
                {
                    response.AuthorizationCode = reply.ccAuthReply.authorizationCode;
                    response.AVSResponseCode = reply.ccAuthReply.avsCode;
                    response.CVVResponseCode = reply.ccAuthReply.cvCode;

                    DateTime.TryParse(reply.ccAuthReply.authorizedDateTime, out AuthDate);
                    response.AuthorizationTime = AuthDate;
                    response.ProcessorReconciliationID = reply.ccAuthReply.reconciliationID;
                    response.ProcessorResponseCode = reply.ccAuthReply.processorResponse;

                    decimal.TryParse(reply.ccAuthReply.amount, out AuthAmount);
                }
                else if (PaymentType == PaymentTypeEnum.Credit && reply.ccCreditReply != null)
                {
                    DateTime.TryParse(reply.ccCreditReply.requestDateTime, out AuthDate);
                    response.AuthorizationTime = AuthDate;
                    response.ProcessorReconciliationID = reply.ccCreditReply.reconciliationID;
                }

                response.ResponseMessage = reply.decision;
                response.RequestToken = reply.requestToken;
              
                // For subscription requests the subscription ID replaces the request ID as the
                // transaction reference, giving the caller the profile token.
                if (reply.paySubscriptionCreateReply != null)
                {
                    response.TransactionReference = reply.paySubscriptionCreateReply.subscriptionID;
                }
                else if (reply.paySubscriptionUpdateReply != null)
                {
                    response.TransactionReference = reply.paySubscriptionUpdateReply.subscriptionID;
                }

                // These checks can turn an approved response into a declined one after the gateway
                // accepted it.
                if (response.Approved && ProcessAVSCVVResult)
                {
                    AuthorizeAVS(AuthAmount, response);
                    AuthorizeCVV(AuthAmount, response);
                }
            }
            else if (ErrNumber.Equals(101))
            {
                // Each missing field becomes its own error, keyed ERROR_ plus the field name.
                foreach (string MissingField in reply.missingField)
                {
                    response.AddToErrorsList(string.Format("ERROR_{0}", MissingField), string.Format("{0} is required", MissingField));
                }
            }
            else if (ErrNumber.Equals(102))
            {
                foreach (string InvalidFields in reply.invalidField)
                {
                    response.AddToErrorsList(string.Format("ERROR_{0}", InvalidFields), string.Format("{0} is invalid", InvalidFields));
                }
            }
            else
            {
                // Other codes, including 0 from an unparsable code, are looked up in
                // CyberSourceResponse.xml; an unknown code leaves errMsg empty and adds no error.
                string errMsg = string.Empty;
                string errAction = string.Empty;
                PaymentHandlerHelper.GetMessage("CyberSourceResponse.xml", Convert.ToString(ErrNumber), ref errMsg, ref errAction);

                if (!string.IsNullOrEmpty(errMsg))
                {
                    response.AuthorizationLog = response.AuthorizationLog + Environment.NewLine + errMsg;
                    response.ResponseMessage = errMsg;
                    response.AddToErrorsList(string.Format("ERROR_{0}", Convert.ToString(ErrNumber)), errMsg);
                }

                if (!string.IsNullOrEmpty(errAction))
                {
                    response.AuthorizationLog = response.AuthorizationLog + Environment.NewLine + errAction;
                    // When both text and action exist the message becomes the text, a newline,
                    // then the action; with only an action it starts with the newline.
                    response.ResponseMessage = errMsg + Environment.NewLine + errAction;
                }
            }
        }

        /// <summary>
        /// Declines the response when the returned AVS code appears in the rejected list. The test
        /// is a case-sensitive substring match: with "N,X" configured, code "N" is rejected. A zero
        /// amount selects the AVS_ZERO_ERR message, otherwise AVS_ERR.
        /// </summary>
        private void AuthorizeAVS(decimal Amount, PaymentHandlerResponse response)
        {
            if (IgnoreAVS.ToUpper() == "Y")
            {
                return;
            }

            if (!string.IsNullOrEmpty(response.AVSResponseCode) && RejectedAVSCodes.Contains(response.AVSResponseCode))
            {
                response.Approved = false;

                string ErrMessage = string.Empty;
                string ErrAction = string.Empty;

                if (Amount == decimal.Zero)
                {
                    PaymentHandlerHelper.GetMessage("CyberSourceResponse.xml", "AVS_ZERO_ERR", ref ErrMessage, ref ErrAction);
                }
                else
                {
                    PaymentHandlerHelper.GetMessage("CyberSourceResponse.xml", "AVS_ERR", ref ErrMessage, ref ErrAction);
                }
                response.ResponseMessage = ErrMessage + ErrAction;
            }
        }

        /// <summary>
        /// Declines when the CVV code, or "NULL" if none came back, equals a trimmed entry of the
        /// rejected list in any case. Example: list "n, u" and reply "U" reject; an empty reply is
        /// rejected only if the list contains NULL.
        /// </summary>
        private void AuthorizeCVV(decimal Amount, PaymentHandlerResponse response)
        {
            string valueToMatch = "NULL";

            if (IgnoreCVV.ToUpper() == "Y")
            {
                return;
            }

            if (!string.IsNullOrEmpty(response.CVVResponseCode))
            {
                valueToMatch = response.CVVResponseCode.ToUpper();
            }

            List<string> CVVRejects = new List<string>(RejectedCVVCodes.ToUpper().Split(','));

            if (CVVRejects.Exists(x => x.Trim() == valueToMatch))
            {
                response.Approved = false;

                string ErrMessage = string.Empty;
                string ErrAction = string.Empty;

                //if CV,N (zero amount AND cvv not empty) -> transaction will be rejected 
                if (Amount == decimal.Zero || string.IsNullOrEmpty(response.CVVResponseCode))
                {
                    PaymentHandlerHelper.GetMessage("CyberSourceResponse.xml", "CVV_ZERO_ERR", ref ErrMessage, ref ErrAction);
                }
                else
                {
                    PaymentHandlerHelper.GetMessage("CyberSourceResponse.xml", "CVV_ERR", ref ErrMessage, ref ErrAction);
                }
                response.ResponseMessage = ErrMessage + ErrAction;
            }
        }

        /// <summary>
        /// Reads "KEYS FOLDER" (or "KEYS_FOLDER") from the handler settings and stores the resolved
        /// path in KeysFolder even when it fails, so the error can name the path that was tried.
        /// </summary>
        private bool IsKeyFolderValid(PaymentInput Input, PaymentHandlerResponse Output)
        {
            if (PaymentHandlerHelper.IsValidFolder(PaymentHandlerHelper.GetParameterValueFromDictionary(Input.Request.PaymentHandlerParameters, "KEYS FOLDER"), out KeysFolder))
            {
                return true;
            }
            else
            {
                if (string.IsNullOrEmpty(KeysFolder))
                {
                    Output.AddToErrorsList("ERROR_KEYS_FOLDER", "Keys Folder is Empty");
                }
                else
                {
                    Output.AddToErrorsList("ERROR_KEYS_FOLDER", string.Format("Invalid Keys Folder {0}", KeysFolder));
                }
                return false;
            }
        }
    }
}
