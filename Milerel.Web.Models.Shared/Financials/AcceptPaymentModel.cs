/*
 * Gathers what one payment entry needs: the order and its totals, the payment type with card,
 * electronic check and PayPal fields, the payor, the batch, the receipt review figures and the
 * order lines being paid. Many ApiMap names differ from the property names, such as Amount mapped
 * to ActualAmount and CardNo to CCReference, so both names must be checked when searching for a
 * field. Only the two publish event names are marked SkipContextCopy.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Common.Attributes;
using System.Web;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Models;
namespace Milerel.Web.Models.Shared.Financials
{
    [Serializable]
    public class AcceptPaymentModel : BaseSharedViewModel
    {
        /// <summary>
        /// Creates the lookup holder and the selected line list so neither is null; PaymentTypes
        /// and CheckTypes are left null until something fills them.
        /// </summary>
        public AcceptPaymentModel()
        {
            GenericLookUpViewModel = new GenericLookUpViewModel();
            SelectedOrderLines = new List<PayOpenBalanceDetailViewModel>();
        }

        public string OrderNumber { get; set; }

        public DateTime OrderDate { get; set; }

        public string BillToAddress { get; set; }

        public string BillToLastFirstName { get; set; }

        /// <summary>
        /// The order totals are nullable, so an amount that was never filled in stays null rather
        /// than reading as zero.
        /// </summary>
        public decimal? ItemsSubtotal { get; set; }

        public decimal? Discounts { get; set; }

        public decimal? Shipping { get; set; }

        public decimal? Tax { get; set; }

        public decimal? Total { get; set; }
        public decimal? UnappliedReceiptAmount { get; set; }
        public decimal? Balance { get; set; }
        public string CurrencyDescription { get; set; }
        [ApiMap("ActualAmount")]
        public decimal? Amount { get; set; }
        /// <summary>
        /// Not nullable, so it reads 0 when unset; each PaymentTypeModel also carries its own
        /// ExchangeRate.
        /// </summary>
        public decimal ExchangeRate { get; set; }
        public List<PaymentTypeModel> PaymentTypes { get; set; }
        [ApiMap("ReceiptTypeCode")]
        public String PaymentType { get; set; }
        public List<LookUpTypeViewModel> CheckTypes { get; set; }
        [ApiMap("CheckTypeCode")]
        public String CheckType { get; set; }

        public String Comments { get; set; }
        #region Credit card
        [ApiMap("CCReference")]
        public String CardNo { get; set; }
        [ApiMap("CCName")]
        public String Name { get; set; }
        [ApiMap("Cvv2Number")]
        public String SecurityNo { get; set; }
        [ApiMap("CCCountryCode")]
        public String Country { get; set; }
        [ApiMap("CCExpirationDate")]
        public DateTime? ExpirationDate { get; set; }
        [ApiMap("CCAddress1")]
        public String BillingAddress1 { get; set; }
        [ApiMap("CCAuthorization")]
        public String CardAuthorization { get; set; }
        /// <summary>
        /// Unlike the first billing address line, this one has no ApiMap attribute.
        /// </summary>
        public String BillingAddress2 { get; set; }
        [ApiMap("CCIssuerNumber")]
        public Int32 CardIssuer { get; set; }
        [ApiMap("CCPostalCode")]
        public String Zip { get; set; }
        [ApiMap("CCStartDate")]
        public DateTime CardStartDate { get; set; }       
        [ApiMap("CCCity")]
        public String City { get; set; }
        [ApiMap("CCTransactionId")]
        public String CardRequestID { get; set; }
        [ApiMap("CCState")]
        public String State { get; set; }
        [ApiMap("Autorenew")]
        public bool CardAutorenew { get; set; }
        [ApiMap("SaveCreditCard")]
        public bool CardSaveCreditCard { get; set; }        
        #endregion
        #region Echeck
        // EFT
        [ApiMap("CheckReference")]
        public String CheckNo { get; set; }
        [ApiMap("BankRoutingNumber")]
        public String RountingNo { get; set; }
        [ApiMap("BankAccountNumber")]
        public String AccountNo { get; set; }
        #endregion
        #region PayPal
        [ApiMap("EmailAddress")]
        public String PaymentEmail { get; set; }
        [ApiMap("PhoneNumber")]
        public String PhoneNo { get; set; }
        /// <summary>
        /// The driver license, SSN, birth date and ID type fields in this region have no ApiMap
        /// attribute, unlike the email and phone above them.
        /// </summary>
        public String DriversLicenseNo { get; set; }
        public String SSN { get; set; }
        public String DriversLicenseState { get; set; }
        public DateTime? DateOfBirth { get; set; }
        public String PersonalIdType { get; set; }
        #endregion

        /// <summary>
        /// The payor name is mapped through the nested path PayorCustomer.LabelName, while
        /// PayorMCID and PayorSCID map to MasterCustomerId and SubCustomerId.
        /// </summary>
        [ApiMap("PayorCustomer.LabelName")]
        public String PayorLabelName { get; set; }
        [ApiMap("MasterCustomerId")]
        public string PayorMCID { get; set; }
        [ApiMap("SubCustomerId")]
        public int PayorSCID { get; set; }
        public string Batch { get; set; }
        public bool? IsDirectBatch { get; set; }
        public long? CustomerCreditCardProfileId { get; set; }
        public string CallingPage { get; set; }
        /// <summary>
        /// Placeholder for direct cross-module payor selection data 
        /// i.e. parent customer, related customers, related corporates in receipting
        /// </summary>
        public GenericLookUpViewModel GenericLookUpViewModel { get; set; }
        [SkipContextCopy]
        public string CompletePublishEvent { get; set; }
        [SkipContextCopy]
        public string CancelPublishEvent { get; set; }
        #region Review Receipt
        /// <summary>
        /// The review figures come as decimal and string pairs that are independent properties;
        /// setting TotalReceiptAmount does not change TotalReceiptAmountStr, so both must be set.
        /// </summary>
        public string BalanceStr { get; set; }
        public string BatchStatusCode { get; set; }
        public string BatchStatusDesc { get; set; }
        public string BatchTypeCode { get; set; }
        public string BatchTypeDesc { get; set; }
        public bool CCSettledFlag { get; set; }
        public string ReceiptNo { get; set; }
        public decimal TotalReceiptAmount { get; set; }
        public string TotalReceiptAmountStr { get; set; }
        public decimal TotalNewBalance { get; set; }
        public string TotalNewBalanceStr { get; set; }
        #endregion

        /// <summary>
        /// Created empty by the constructor; its items are the same line type that the pay open
        /// balance and transfer credit models hold.
        /// </summary>
        public List<PayOpenBalanceDetailViewModel> SelectedOrderLines { get; set; }

        public int PageSize { get; set; }
        public string Mode { get; set; }

        public bool? IsOrderPrepFlow { get; set; }

        public bool? HasChildCareProduct { get; set; }
    }
}
