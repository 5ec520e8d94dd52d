/*
 * Carries the customer EFT info ID whose rejected payment history is requested.
 */
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Community.CRM360
{
    [Serializable]
    public class OrderDetailEFTRejectedPaymentHistoryRequestViewModel : BaseViewModel
    {
        public int CustomerEFTInfoId { get; set; }
    }
}
