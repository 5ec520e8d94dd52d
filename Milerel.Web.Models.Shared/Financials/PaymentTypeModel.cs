/*
 * Extends a lookup entry with flags for its payment channel, card or a kind of check, plus its
 * currency description and exchange rate.
 */
using Milerel.Web.Models.Core;
using System;

namespace Milerel.Web.Models.Shared.Financials
{
    [Serializable]
    public class PaymentTypeModel : LookUpTypeViewModel
    {
        public bool IsCC { get; set; }
        public bool IsECheck { get; set; }
        public bool IsPaypalECheck { get; set; }
        public bool IsVantivECheck { get; set; }
        public string CurrencyCodeDesc { get; set; }
        public decimal ExchangeRate { get; set; }
    }
}
