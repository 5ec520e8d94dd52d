// Stand-in for the PayPal Payflow Pro SDK's data objects (PayPal.Payments.DataObjects): only the
// members the payment plug-in uses.
using System.Collections.Generic;
using PayPal.Payments.Common;

namespace PayPal.Payments.DataObjects
{
    public class UserInfo
    {
        /// <summary>
        /// The four credentials are dropped here, unlike the SDK's UserInfo, which keeps them and
        /// sends them with each transaction.
        /// </summary>
        public UserInfo(string user, string vendor, string partner, string password)
        {
        }
    }

    public class PayflowConnectionData
    {
        public PayflowConnectionData(string hostAddress)
        {
            HostAddress = hostAddress;
        }

        /// <summary>
        /// The port and timeout here, and the proxy settings in the next constructor, are ignored;
        /// the SDK's class keeps them for its connection.
        /// </summary>
        public PayflowConnectionData(string hostAddress, int hostPort, int timeout) : this(hostAddress)
        {
        }

        public PayflowConnectionData(string hostAddress, int hostPort, int timeout, string proxyAddress, int proxyPort, string proxyLogon, string proxyPassword) : this(hostAddress)
        {
        }

        public string HostAddress { get; }
    }

    public class Currency
    {
        /// <summary>
        /// The amount, and in the next constructor the currency code, are dropped, unlike the SDK's
        /// Currency, which carries them into the request.
        /// </summary>
        public Currency(decimal amount)
        {
        }

        public Currency(decimal amount, string currencyCode)
        {
        }
    }

    public class Invoice
    {
        public Currency Amt { get; set; }
        public string PoNum { get; set; }
        public string InvNum { get; set; }
        public string CustRef { get; set; }
        public string Comment1 { get; set; }
        public BillTo BillTo { get; set; }
        public CustomerInfo CustomerInfo { get; set; }
    }

    public class BillTo
    {
        public string BillToFirstName { get; set; }
        public string BillToLastName { get; set; }
        public string BillToStreet { get; set; }
        public string BillToStreet2 { get; set; }
        public string BillToCity { get; set; }
        public string BillToState { get; set; }
        public string BillToZip { get; set; }
        public string BillToEmail { get; set; }
        public string BillToHomePhone { get; set; }
        public string BillToPhone { get; set; }
        public string BillToCountry { get; set; }
    }

    public class CustomerInfo
    {
        public string CustId { get; set; }
        public string CustIP { get; set; }
    }

    public abstract class PaymentDevice
    {
    }

    public class CreditCard : PaymentDevice
    {
        /// <summary>
        /// The account number and expiry date are dropped, unlike the SDK's CreditCard.
        /// </summary>
        public CreditCard(string acct, string expDate)
        {
        }

        public string Cvv2 { get; set; }
    }

    public class CheckPayment : PaymentDevice
    {
        public CheckPayment(string micr)
        {
        }

        public string Name { get; set; }
    }

    public class BaseTender
    {
        public BaseTender(string tender, PaymentDevice device)
        {
        }
    }

    public class CardTender : BaseTender
    {
        public CardTender(CreditCard card) : base("C", card)
        {
        }
    }

    public class CheckTender : BaseTender
    {
        public CheckTender(CheckPayment check) : base("K", check)
        {
        }

        public string ChkNum { get; set; }
        public string ChkType { get; set; }
        public string DL { get; set; }
        public string SS { get; set; }
    }

    public class ExtendData
    {
        public ExtendData(string paramName, string paramValue)
        {
            ParamName = paramName;
            ParamValue = paramValue;
        }

        public string ParamName { get; }
        public string ParamValue { get; }
    }

    public class TransactionResponse
    {
        public int Result { get; set; }
        public string Pnref { get; set; }
        public string RespMsg { get; set; }
        public string AuthCode { get; set; }
        public string AVSAddr { get; set; }
        public string AVSZip { get; set; }
        public string IAVS { get; set; }
        public string CVV2Match { get; set; }
        public string HostCode { get; set; }
    }

    public class FraudResponse
    {
        public string PreFpsMsg { get; set; }
        public string PostFpsMsg { get; set; }
    }

    public class Response
    {
        public TransactionResponse TransactionResponse { get; set; }
        public FraudResponse FraudResponse { get; set; }
        public List<ExtendData> ExtendDataList { get; set; } = new List<ExtendData>();
        public Context TransactionContext { get; set; } = new Context();
    }
}
