/*
 * A minimal order reference: an order number and a bill-to name, both strings.
 */
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public class ProgressOrder : BaseViewModel
    {
        public String OrderNumber { get; set; }
        public String BillToLastFirstName { get; set; }
    }
}
