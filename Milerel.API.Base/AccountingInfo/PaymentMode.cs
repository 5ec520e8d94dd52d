using TIMSS.SqlObjects;
using Milerel.API.Core;

namespace Milerel.API.Base.AccountingInfo
{
    public enum PaymentMode
    {
        OrderPayment=0,
        BalancePayment,
        // The names the payment screens give these: a receipt for one order, a new receipt for the balance.
        CreateReceipt = OrderPayment, CreateNewReceipt = BalancePayment
    }
}
