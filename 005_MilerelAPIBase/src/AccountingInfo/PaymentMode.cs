using TIMSS.SqlObjects;
using TIMSS.Shared;
using Milerel.API.Core;
using Milerel.API.Core.RestApiLibrary.Helper;
using TIMSS.CommunicationLayer;

namespace Milerel.API.Base.AccountingInfo
{
    public enum PaymentMode
    {
        OrderPayment=0,
        BalancePayment
    }
}
