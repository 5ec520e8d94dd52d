/*
 * Serializable view model for one customer payment card: owner IDs, card and profile IDs, receipt
 * type, cardholder name and address, bank details, and flags that steer the edit screen. Most card
 * properties carry an ApiMap attribute naming an API member. The constructor creates the
 * receipt-type, state and country lookup lists empty, so they are non-null from the start.
 */
#region Using directives

using Milerel.Web.Common.Attributes;
using System;
using System.Collections.Generic;

#endregion

namespace Milerel.Web.Models.Shared.CustomerCreditCard
{
    [Serializable]
    public class CustomerCreditCardVM : BaseSharedViewModel
    {
        /// <summary>
        /// Costructor for initialzing the lists.
        /// </summary>
        public CustomerCreditCardVM()
        {
            //Initialize clists
            ReceiptTypeList = new List<Core.LookUpTypeViewModel>();
            StateList = new List<Core.LookUpTypeViewModel>();
            CountryList = new List<Core.LookUpTypeViewModel>();
        }

        [ApiMap("MasterCustomerId")]
        public string MasterCustomerId { get; set; }

        [ApiMap("SubCustomerId")]
        public int SubCustomerId { get; set; }

        [ApiMap("CustomerCreditCardId")]
        public long CCId { get; set; }

        [ApiMap("CustomerCreditCardProfileId")]
        public long CCProfileId { get; set; }

        [ApiMap("ReceiptTypeCode")]
        public string ReceiptType { get; set; }

        /// <summary>
        /// Maps to the same ReceiptTypeCode name as ReceiptType and differs only by the true second
        /// argument; StateDesc and CountryDesc follow the same pattern.
        /// </summary>
        [ApiMap("ReceiptTypeCode", true)]
        public string ReceiptTypeDesc { get; set; }

        public List<Core.LookUpTypeViewModel> ReceiptTypeList { get; set; }

        /// <summary>
        /// Unlike most of the card fields around it, CardNum and ExpirationDate carry no ApiMap
        /// attribute.
        /// </summary>
        public string CardNum { get; set; }

        public DateTime? ExpirationDate { get; set; }

        [ApiMap("Cvv2Number")]
        public string SecNum { get; set; }

        [ApiMap("CCName")]
        public string Name { get; set; }

        [ApiMap("CCAddress1")]
        public string AddressLine { get; set; }

        [ApiMap("CCCity")]
        public string City { get; set; }

        [ApiMap("CCState")]
        public string State { get; set; }

        [ApiMap("CCState", true)]
        public string StateDesc { get; set; }

        public List<Core.LookUpTypeViewModel> StateList { get; set; }

        [ApiMap("CCCountryCode")]
        public string Country { get; set; }

        [ApiMap("CCCountryCode", true)]
        public string CountryDesc { get; set; }

        public List<Core.LookUpTypeViewModel> CountryList { get; set; }

        [ApiMap("CCPostalCode")]
        public string PostalCode { get; set; }

        public bool UsedInOrder { get; set; }

        public string TargetEventName { get; set; }

        public string BackLinkText { get; set; }

        public string TargetContainerID { get; set; }

        public bool? IsEditCreditCard { get; set; }

        /// <summary>
        /// Non-nullable int mapped to CCIssuerNumber, so it reads 0 when unset, while StartDate
        /// below is nullable.
        /// </summary>
        [ApiMap("CCIssuerNumber")]
        public int Issuer { get; set; }

        [ApiMap("CCStartDate")]
        public DateTime? StartDate { get; set; }

        /// <summary>
        /// Nullable, so an unset permission stays apart from an explicit false.
        /// </summary>
        public bool? CanUpdateExpirationDate { get; set; }

        public bool? CanUpdateAddress { get; set; }

        public string SharedViewModelGuid { get; set; }

        public bool IsReplaceCard { get; set; }

        public bool ShowReplaceCard { get; set; }

        public string OldReceiptType { get; set; }

        public string ObjectId { get; set; }

        /// <summary>
        /// The bank fields are plain strings with no ApiMap attribute.
        /// </summary>
        public string Routingnumber { get; set; }

        public string Bankname { get; set; }

        public string Bankaccountnumber { get; set; }

        public bool? FilterReceipt { get; set; }

        public bool IsMBRworkflow { get; set; }
    }
}
