namespace Milerel.PaymentHandler.Plugin
{
    using System;
    using System.Collections.Generic;
    #region using Litle.Sdk

    using Litle.Sdk;
    using System.Security;
    using System.Xml;

    #endregion


    /// <summary>
    /// Base class containing all of the logic necessary to Authorize Credit Card,
    /// PayPal, ECheck and Account transactions. There should be no CyberSource specific code in this method.
    /// There should be no CyberSource specific infromation in this class.
    /// </summary>
    internal class VANTIV : Milerel.Contract.PluginBase
    {
        #region Public methods

        /// <summary>
        /// Entry point for processing all payments.
        /// Based on the input context, calls appropriate methods
        /// </summary>
        /// <param name="context">Process Context</param>
        /// <returns>A PaymentHandlerResponse class</returns>
        public override object Process(Milerel.Contract.ProcessContext context)
        {
            Milerel.Contract.PaymentInput Input = (Milerel.Contract.PaymentInput)context.Parameter;
            Milerel.Contract.PaymentHandlerResponse Output = new Milerel.Contract.PaymentHandlerResponse();

            // Invalid input returns the output that ValidateInput filled; only authorizations are
            // sent to the gateway.
            if (PaymentHandlerHelper.ValidateInput(Input, Output))
            {
                // Initialize the Litle connection information here. Hereafter, this will result in a separate connection
                // per transaction.
                ConnectionInfo = new Dictionary<string, string>();

                // Handler settings go in before merchant settings; both write into the same
                // dictionary, so a key set by both would throw.
                SetPaymentHandlerProperties(Input.Request.PaymentHandlerParameters);

                SetMerchantProperties(Input.Request.MerchantParameters);

                if (Input.Request.PaymentType == Milerel.Contract.PaymentTypeEnum.Authorization)
                {
                    AuthorizeCreditCard(Input, Output);
                }
            }
            return Output;
        }


        /// <summary>
        /// Method called to submit a credit card request
        /// Information is coming from the "new" Payment Handler XML format
        /// </summary>
        /// <param name="Input">PaymentHandlerInput</param>
        /// <param name="Output">PaymentHandlerOutput</param>
        public virtual void AuthorizeCreditCard(Milerel.Contract.PaymentInput Input, Milerel.Contract.PaymentHandlerResponse Output)
        {
            authorization auth = new authorization();

            //  Fill the request object
            if (!FillCreditCardRequest(auth, Input, Output))
            {
                // The fill step has already written the error to Output, so no request is sent.
                return;
            }

            // Submit the request to Litle
            SubmitRequest(auth, Input, Output);
        }

        #endregion

        #region Public methods not directly related to Payment Requests


        /// <summary>
        /// Sets the member variables with PaymentHander information contained in the "new" XML format
        /// </summary>
        /// <param name="PaymentHandler">Dictionary of parameters</param>
        public virtual void SetPaymentHandlerProperties(IDictionary<string, string> PaymentHandler)
        {
            try
            {
                string ProxyURL;
                int ProxyPort;
                int Timeout;
                string paymentHandlerServer = PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "PAYMENT HANDLER SERVER");

                // Any value other than SANDBOX or TEST, compared without regard to case, selects
                // the production host. An empty value also lands there, although a null value
                // would throw and be wrapped.
                if (paymentHandlerServer.ToUpper() == "SANDBOX")
                {
                    AddToConnection(PaymentHandler, "HOST URL SANDBOX", "url");
                }
                else if (paymentHandlerServer.ToUpper() == "TEST")
                {
                    AddToConnection(PaymentHandler, "HOST URL TEST", "url");
                }
                else
                {
                    AddToConnection(PaymentHandler, "HOST URL", "url");
                }

                AddToConnection(PaymentHandler, "KNOWN HOSTS FILE", "knownHostsFile");
                AddToConnection(PaymentHandler, "REQUEST DIRECTORY", "requestDirectory");

                ProxyURL = PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "PROXY URL");
                // A missing or non-numeric port parses to 0, which turns the proxy off even when a
                // proxy URL is set.
                Int32.TryParse(PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "PROXY PORT"), out ProxyPort);

                if (!string.IsNullOrEmpty(ProxyURL) && ProxyPort > 0)
                {
                    ConnectionInfo.Add("proxyHost", ProxyURL);
                    ConnectionInfo.Add("proxyPort", ProxyPort.ToString());
                }

                // A missing, zero or negative timeout leaves out the key so the SDK uses its own
                // default.
                Int32.TryParse(PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "TRANSACTION TIMEOUT"), out Timeout);
                if (Timeout > 0)
                {
                    ConnectionInfo.Add("timeout", Timeout.ToString());
                }

                RejectedAVSCodes = PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "REJECTED_AVS_RESULT_CODES");
                RejectedCVVCodes = PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "REJECTED_CVV_RESULT_CODES");

                string printXml = PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "PRINT XML");
                string logFile = PaymentHandlerHelper.GetParameterValueFromDictionary(PaymentHandler, "LOG FILE");
                // XML logging is turned on only when PRINT XML is "true" in any case and a log
                // file is given that is not the literal text "null". Account-number neutering is
                // set only in that case.
                if (!string.IsNullOrEmpty(printXml) && printXml.ToLower() == "true" && !string.IsNullOrEmpty(logFile) && logFile.ToLower() != "null")
                {
                    ConnectionInfo.Add("printxml", printXml);
                    ConnectionInfo.Add("logFile", logFile);
                    AddToConnection(PaymentHandler, "NEUTER ACCOUNT NUMBERS", "neuterAccountNums");
                }
            }
            catch (Exception ex)
            {
                // The original exception type and stack are lost; only its message survives.
                throw new ApplicationException("Error in SetPaymentHandlerProperties :" + ex.Message);
            }
        }

        private void AddToConnection(IDictionary<string, string> ParameterList, string ParameterName, string ConnectionEntry)
        {
            string tempValue = PaymentHandlerHelper.GetParameterValueFromDictionary(ParameterList, ParameterName);

            // Empty settings are skipped so the SDK falls back to its defaults. A duplicate
            // ConnectionEntry would throw from Add.
            if (!string.IsNullOrEmpty(tempValue))
            {
                ConnectionInfo.Add(ConnectionEntry, tempValue);
            }
        }

        /// <summary>
        /// Sets the merchant level member variables
        /// </summary>
        /// <param name="Merchant">Merchant information</param>
        public virtual void SetMerchantProperties(IDictionary<string, string> Merchant)
        {
            try
            {
                AddToConnection(Merchant, "MERCHANT ID", "merchantId");
                AddToConnection(Merchant, "XML PASSWORD", "password");
                AddToConnection(Merchant, "REPORT GROUP", "reportGroup");
                AddToConnection(Merchant, "XML USER NAME", "username");

                MerchantCurrency = PaymentHandlerHelper.GetParameterValueFromDictionary(Merchant, "CURRENCY");
                IgnoreAVS = PaymentHandlerHelper.GetParameterValueFromDictionary(Merchant, "IGNORE_AVS");
                IgnoreCVV = PaymentHandlerHelper.GetParameterValueFromDictionary(Merchant, "IGNORE_CVV");
                IndustryType = PaymentHandlerHelper.GetParameterValueFromDictionary(Merchant, "ORDER SOURCE");
            }
            catch (Exception ex)
            {
                throw new ApplicationException("Error in SetMerchantProperties :" + ex.Message);
            }
        }

        #endregion

        #region Private methods

        /// <summary>
        /// Fills the request object with the common properties for an transaction (individual items below)
        /// sets up common values at the transaction level.  These are common properties for
        /// any request.
        /// 
        /// Adds Merchant Reference Code, Merchant ID, requestId, 
        /// </summary>
        /// <param name="auth">Request that we should fill</param>
        /// <param name="Input">PaymentHandlerInput</param>
        /// <param name="Output">PaymentHandlerOutput that we should fill the errors into in the case of an error</param>
        /// <returns>using the auth object, returns the filled in request object</returns>
        public virtual bool FillCreditCardRequest(authorization auth, Milerel.Contract.PaymentInput Input, Milerel.Contract.PaymentHandlerResponse Output)
        {
            try
            {
                auth.orderId = GetValue(Input.Order.OrderNumber, 25);
                // The request id repeats the trimmed order number, so two authorizations for the
                // same order share an id.
                auth.id = auth.orderId;
                // Convert.ToInt64 rounds half to even, so the amount must already be in minor
                // units; a decimal like 12.5 becomes 12 and 13.5 becomes 14. Non-numeric or
                // out-of-range amounts throw and come back wrapped as an ApplicationException.
                auth.amount = Convert.ToInt64(Input.Transaction.Amount);
                auth.orderSource = GetOrderSource();
                auth.allowPartialAuth = false;

                // Add Bill To information
                auth.billToAddress = GetContact(Input);

                string expirationDate = string.Empty;
                string detectedExpirationYear = string.Empty;

                // Verify Year and Month Values and create expirity date.
                if(!PaymentHandlerHelper.FormatExpirationDate(Input.CreditCard.ExpMonth,
                    Input.CreditCard.ExpYear, 
                    ref expirationDate, 
                    ref detectedExpirationYear))
                {
                    Output.AddToErrorsList("ERROR_DATE", "Invalid expiration year :" + detectedExpirationYear);
                    return false;
                }

                // A card number takes priority over a token. If both are empty, the request still
                // goes out with neither card nor token.
                if(!string.IsNullOrEmpty(Input.CreditCard.CardNumber))
                {

                    cardType card = new cardType();

                    // Zero is only a placeholder for TryParse. card.type is set only when the card
                    // type text matches an enum name, otherwise it keeps the SDK default.
                    methodOfPaymentTypeEnum paymentmethod = 0;
                    if (!string.IsNullOrEmpty(Input.CreditCard.CardType) 
                        && Enum.TryParse(Input.CreditCard.CardType, out paymentmethod))
                    {
                        card.type = paymentmethod;
                    }
                    card.number = GetValue(Input.CreditCard.CardNumber, 25);
                    // The expiry is the formatted month followed by the detected year exactly as
                    // the helper returned them; the gateway expects them in that order.
                    card.expDate = expirationDate + detectedExpirationYear;
                    card.cardValidationNum = GetValue(Input.CreditCard.CVV, 4);
                    auth.card = card;
                }
                else if (!string.IsNullOrEmpty(Input.Transaction.Token))
                {
                    cardTokenType token = new cardTokenType();
                    token.litleToken = GetValue(Input.Transaction.Token, 25);
                    token.expDate = expirationDate + detectedExpirationYear;
                    token.cardValidationNum = GetValue(Input.CreditCard.CVV, 4);
                    auth.token = token;
                }

                return true;
            }
            catch (Exception ex)
            {
                throw new ApplicationException("Error in FillValues() :" + ex.Message);
            }
        }

        /// <summary>
        /// if the value is more than the max length, a substring of that value is taken. 
        /// if isValidText() function fails indicating there are non-ascii characters
        /// the text is cleaned up
        /// </summary>
        /// <param name="value"></param>
        /// <param name="maxLength"></param>
        /// <returns></returns>
        private string GetValue(string value, int maxLength)
        {
            if (!string.IsNullOrEmpty(value))
            {
                // Only strings that fail IsValidText are cleaned; valid text, including non-ASCII
                // letters, passes through unchanged.
                if (!SecurityElement.IsValidText(value))
                {
                    value = RemoveInvalidXmlChars(value);
                }
                // Trimming happens after cleaning, so the limit counts the cleaned characters. A
                // value that becomes empty after cleaning returns null, and the field is then left
                // out instead of being sent empty.
                if (maxLength > 0 && value.Length > maxLength)
                    return value.Substring(0, maxLength);
                else if (value.Length > 0)
                    return value;
            }
            return null;
        }

        private string RemoveInvalidXmlChars(string text)
        {
            string result = string.Empty;

            // Characters that are not legal in XML, and the five XML-special characters, are
            // dropped rather than escaped, so "A&B" becomes "AB". The string grows one character
            // at a time, which is quadratic for long input.
            foreach (char c in text)
            {
                // check for REAL xml chars first...  
                if (XmlConvert.IsXmlChar(c))
                {
                    if ("'<>&\"".IndexOf(c) < 0)
                    {
                        result = result + c;
                    }
                }
            }
            return result;
        }

        private orderSourceType GetOrderSource()
        {
            // IndustryType starts as an empty string, so if merchant properties were never set
            // this still works and falls to ecommerce. Unrecognized values also map to ecommerce.
            switch (IndustryType.ToLower())
            {
                case "installment":
                    return orderSourceType.installment;
                case "mailorder":
                    return orderSourceType.mailorder;
                case "recurring":
                    return orderSourceType.recurring;
                case "retail":
                    return orderSourceType.retail;
                case "telephone":
                    return orderSourceType.telephone;
                case "item3dsauthenticated":
                    return orderSourceType.item3dsAuthenticated;
                case "item3dsattempted":
                    return orderSourceType.item3dsAttempted;
                case "recurringtel":
                    return orderSourceType.recurringtel;
                case "ecommerce":
                default:
                    return orderSourceType.ecommerce;
            }
        }

        private contact GetContact(Milerel.Contract.PaymentInput Input)
        {
            contact contact = new contact();
            // Without a first name, the full name is just the last name, so there is no leading
            // space.
            if (string.IsNullOrEmpty(Input.BillTo.FirstName))
                contact.name = GetValue(Input.BillTo.LastName, 100);
            else
                contact.name = GetValue(string.Format("{0} {1}", Input.BillTo.FirstName, Input.BillTo.LastName), 100);
            contact.firstName = GetValue(Input.BillTo.FirstName, 25);
            contact.lastName = GetValue(Input.BillTo.LastName, 25);
            contact.addressLine1 = GetValue(Input.BillTo.StreetLine1, 35);
            contact.addressLine2 = GetValue(Input.BillTo.StreetLine2, 35);
            contact.city = GetValue(Input.BillTo.City, 35);
            contact.state = GetValue(Input.BillTo.State, 30);
            contact.zip = GetValue(Input.BillTo.PostalCode, 20);
            contact.email = GetValue(Input.BillTo.EMail, 100);
            contact.phone = GetValue(Input.BillTo.Phone, 20);
            countryTypeEnum country;
            if (!string.IsNullOrEmpty(Input.BillTo.Country) && Enum.TryParse( Input.BillTo.Country, out country))
            {
                contact.country = country;
            }
            else
            {
                // Unknown or empty country text falls back to the enum's zero member rather than
                // leaving the field unset.
                contact.country = (countryTypeEnum)0;
            }

            return contact;
        }
        /// <summary>
        /// Sends the AuthRequest to Litle
        /// Populates the Output object with the response (both success and error)
        /// </summary>
        /// <param name="AuthRequest"></param>
        /// <param name="Input"></param>
        /// <param name="Output"></param>
        public virtual void SubmitRequest(authorization AuthRequest, Milerel.Contract.PaymentInput Input, Milerel.Contract.PaymentHandlerResponse Output)
        {
            try
            {

                authorizationResponse AuthResponse = GetConnection().Authorize(AuthRequest);
                // Response code "000" is the only approval.
                Output.Approved = AuthResponse.response == "000";
                Output.ResponseCode = AuthResponse.response;
                Output.ResponseMessage = AuthResponse.message;
                Output.TransactionReference = AuthResponse.litleTxnId.ToString();
                Output.AuthorizationCode = AuthResponse.authCode;
            }
            catch (Exception ex)
            {
                // Gateway and connection exceptions are logged and then swallowed, so the caller
                // sees no failure except through AuthorizationLog.
                Output.AuthorizationLog = AddToAuthorizationLog(Output.AuthorizationLog, ex.Message);

            }
        }

        private LitleOnline GetConnection()
        {
            try
            {
                // LitleOnline needs a concrete Dictionary, so this cast only works because Process
                // always creates ConnectionInfo as one; any other IDictionary assigned to it would
                // fail here.
                return new LitleOnline((Dictionary<string, string>)ConnectionInfo);
            }
            catch (Exception ex)
            {
                throw new ApplicationException("Error in GetConnection :" + ex.Message);
            }
        }

        public virtual string AddToAuthorizationLog(string AuthorizationLog, string Response)
        {
            // Entries are joined by newlines; the first entry is not preceded by a blank line.
            if (string.IsNullOrEmpty(AuthorizationLog))
            {
                return Response;
            }
            else
            {
                return AuthorizationLog + System.Environment.NewLine + Response;
            }
        }
        #endregion
        #region Member Variables

        private string RejectedAVSCodes;
        private string RejectedCVVCodes;
        private string MerchantCurrency;
        private string IndustryType = string.Empty;
        private string IgnoreAVS;
        private string IgnoreCVV;
        private bool ProcessAVSCVVResult;

        private System.Collections.IDictionary ConnectionInfo;

        #endregion
    }

}
