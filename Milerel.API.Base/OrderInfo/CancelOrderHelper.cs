using System.Data.SqlClient;
using Milerel.API.Core;
using Milerel.API.Generated.OrderInfo;
using TIMSS.SqlObjects;

namespace Milerel.API.Base.OrderInfo
{
    public enum CancelMode
    {
        OTHER,      // Cancel the order lines
        MBR_SUB,    // Cancel the membership or subscription
        RETURN,     // Cancel the Order for Return
        INV = RETURN
    }
    public enum OrderCustomerTypeEnum
    {
        BillCustomer,
        ShipCustomer,
        Both
    }



}
