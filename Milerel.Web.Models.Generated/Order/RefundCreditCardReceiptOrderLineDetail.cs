/*
 * Adds card refund details to the base receipt line: card number, expiry, street, city, state,
 * postal and country fields with state and country lookup lists, and an authorisation number. It
 * also holds a nullable option to refund by check, with that check's number, and a nullable
 * pre-settled flag.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Core;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public partial class RefundCreditCardReceiptOrderLineDetail : RefundBaseReceiptOrderLineDetail
    {
        /// <summary>
        /// Starts the country and state lists empty, so they can be filled or enumerated without a
        /// null check.
        /// </summary>
        public RefundCreditCardReceiptOrderLineDetail()
        {
            CountryList = new List<LookUpTypeViewModel>();
            StateList = new List<LookUpTypeViewModel>();
        }
        public string CardNum { get; set; }
        public DateTime ExpirationDate{ get; set; }
        public string AddressLine1{ get; set; }
        public string AuthNum{ get; set; }
        public string City{ get; set; }
        public string State { get; set; }
        public string PostalCode{ get; set; }
        public string CountryCode{ get; set; }
        public List<LookUpTypeViewModel> StateList { get; set; }
        public List<LookUpTypeViewModel> CountryList { get; set; }
        public string RefundCheckNum { get; set; }
        public bool? RefundByCheck { get; set; }
        public bool? PreSettled { get; set; }
    }
}
