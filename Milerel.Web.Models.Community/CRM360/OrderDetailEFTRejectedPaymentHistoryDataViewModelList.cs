/*
 * Wraps the list of rejected EFT payment history rows. The list is not created here, so it is null
 * until assigned.
 */
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Community.CRM360
{
    [Serializable]
    public class OrderDetailEFTRejectedPaymentHistoryDataViewModelList : BaseViewModel
    {
        public List<OrderDetailEFTRejectedPaymentHistoryDataViewModel> OrderDetailEFTRejectedPaymentList { get; set; }
    }
}
