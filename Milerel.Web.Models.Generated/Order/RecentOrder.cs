/*
 * Like ProgressOrder, but it adds OrderDate, stored as a string rather than a DateTime.
 */
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public class RecentOrder : BaseViewModel
    {
        public string OrderNumber { get; set; }

        public string BillToLastFirstName { get; set; }

        public string OrderDate { get; set; }
    }
}
