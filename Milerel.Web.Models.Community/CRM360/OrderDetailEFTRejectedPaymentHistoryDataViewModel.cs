/*
 * One row of rejected EFT payment history for an order: due date, amount as text, collection
 * attempt count and collected status as text.
 */
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Community.CRM360
{
    [Serializable]
    public class OrderDetailEFTRejectedPaymentHistoryDataViewModel : BaseViewModel
    {
        public string OrderNumber { get; set; }
        public DateTime DueDate { get; set; }
        public string DueAmount { get; set; }
        public int RejectedPymtCollectionAttempts { get; set; }
        public string Collected { get; set; }
    }
}
