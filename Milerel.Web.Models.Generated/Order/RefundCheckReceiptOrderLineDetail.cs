/*
 * Adds check details to the base receipt line: the check number, whether the check is pre-cut, and
 * an address id with its type code and type text.
 */
using Milerel.Web.Common.Attributes;
using System;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public partial class RefundCheckReceiptOrderLineDetail : RefundBaseReceiptOrderLineDetail
    {
        public string CheckNum { get; set; }
        public bool? IsCheckPreCut { get; set; }
        public long AddressId { get; set; }
        public string AddressTypeCode { get; set; }
        public string AddressType { get; set; }
    }
}
