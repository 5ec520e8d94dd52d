using TIMSS.SqlObjects;
using Milerel.API.Core;

namespace Milerel.API.Base.AccountingInfo
{
    public enum PaymentMode
    {
        OrderPayment=0,
        BalancePayment
    }
}
