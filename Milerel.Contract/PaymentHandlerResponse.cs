/*
 * Serializable result of a payment handler call: approval flag, codes and messages, timing,
 * reconciliation data and a token. Two dictionaries hang off it. The first holds additional
 * response values, read by name through GetAdditionalResponse after SetAdditionalResponses
 * installs them. The second is an error map filled through AddToErrorsList. Both start null;
 * Errors is created on first read, and the additional map only by SetAdditionalResponses.
 */
using System;
using System.Collections.Generic;

namespace Milerel.Contract
{
    [Serializable]
    public class PaymentHandlerResponse
    {   
        /// <summary>
        /// Defaults to false, so a response nobody fills in reads as not approved.
        /// </summary>
        private bool _Approved ;
        public bool Approved
        {
            get { return _Approved; }
            set { _Approved = value;}
        }
        private string _AuthorizationCode;
        public string AuthorizationCode
        {
            get { return _AuthorizationCode; }
            set { _AuthorizationCode = value;}
        }
        private string _TransactionReference;
        public string TransactionReference
        {
            get { return _TransactionReference; }
            set { _TransactionReference = value;}
        }       
        private string _ResponseCode;       
        public string ResponseCode
        {
            get { return _ResponseCode; }
            set { _ResponseCode = value;}
        }
        private string _ResponseMessage;
        public string ResponseMessage
        {
            get { return _ResponseMessage; }
            set { _ResponseMessage = value;}
        }
        private string _AVSResponseCode;
        public string AVSResponseCode
        {
            get { return _AVSResponseCode; }
            set { _AVSResponseCode = value;}
        }
        private string _CVVResponseCode;
        public string CVVResponseCode
        {
            get { return _CVVResponseCode; }
            set { _CVVResponseCode = value;}
        }
        private string _ZIPResponseCode;
        public string ZIPResponseCode
        {
            get { return _ZIPResponseCode; }
            set { _ZIPResponseCode = value;}
        }
        /// <summary>
        /// Unset AuthorizationTime is DateTime.MinValue, and AuthorizationTimeTaken beside it is
        /// free text, not a TimeSpan.
        /// </summary>
        private DateTime _AuthorizationTime;
        public DateTime AuthorizationTime
        {
            get { return _AuthorizationTime; }
            set { _AuthorizationTime = value;}
        }
        private string _AuthorizationTimeTaken;
        public string AuthorizationTimeTaken
        {
            get { return _AuthorizationTimeTaken; }
            set { _AuthorizationTimeTaken = value;}
        }
        private string _AuthorizationLog;
        public string AuthorizationLog
        {
            get { return _AuthorizationLog; }
            set { _AuthorizationLog = value;}
        }

        private string _processorReconciliationID;
        public string ProcessorReconciliationID
        {
            get { return _processorReconciliationID; }
            set { _processorReconciliationID = value; }
        }

        /// <summary>
        /// Reachable only through the two methods below, not through a property. Serializers that
        /// work from public properties skip it, while [Serializable] field serialization keeps it.
        /// </summary>
        private IDictionary<string, string> _AdditionalResponse = null;
        private IDictionary<string, string> _Errors = null;

        private string _requestToken;
        public string RequestToken
        {
            get { return _requestToken; }
            set { _requestToken = value; }
        }

        /// <summary>
        /// Returns string.Empty when the name is null or empty, when no map was set, or when the
        /// key is absent; only a stored null value comes back as null.
        /// </summary>
        public string GetAdditionalResponse(string ParamName)
        {
            if (!string.IsNullOrEmpty(ParamName) && _AdditionalResponse != null && _AdditionalResponse.ContainsKey(ParamName))
            {
                return _AdditionalResponse[ParamName];
            }
            else return string.Empty;
        }
        /// <summary>
        /// Keeps the caller's dictionary reference, so later changes to it show through
        /// GetAdditionalResponse; passing null makes every lookup return empty again.
        /// </summary>
        public void SetAdditionalResponses(IDictionary<string, string> value)
        {
            _AdditionalResponse = value;
        }

        private string _ProcessorResponseCode;
        public string ProcessorResponseCode
        {
            get { return _ProcessorResponseCode; }
            set { _ProcessorResponseCode = value; }
        }

        private string _ProcessorResponseMessage;
        public string ProcessorResponseMessage
        {
            get { return _ProcessorResponseMessage; }
            set { _ProcessorResponseMessage = value; }
        }

        /// <summary>
        /// The getter creates an empty Dictionary on first read, so Errors is never null when read;
        /// assigning null just means the next read makes a new empty one.
        /// </summary>
        public IDictionary<string, string> Errors
        {
            get
            {
                if (_Errors == null)
                {
                    _Errors = new Dictionary<string, string>();
                }
                return _Errors;
            }
            set
            {
                _Errors = value;
            }
        }
        /// <summary>
        /// Null or empty codes are dropped silently. A repeated code overwrites, so adding (E1,
        /// first) and then (E1, second) leaves one entry reading second.
        /// </summary>
        public void AddToErrorsList(string ErrorCode, string ErrorMessage)
        {
            if (!string.IsNullOrEmpty(ErrorCode))
            {
                if (Errors.ContainsKey(ErrorCode))
                {
                    Errors[ErrorCode] = ErrorMessage;
                }
                else
                {
                    Errors.Add(ErrorCode, ErrorMessage);
                }
            }
        }
    }
}
