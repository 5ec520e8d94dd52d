/*
 * Carries one payment as plain properties with no logic: who pays and who is billed, balances and
 * deposits, the receipt amounts asked for, currency and exchange data, the check, card and
 * identity fields of the payment instrument, and the order lines in PaymentDetails.
 * PaymentProcessResult holds one as its Payment.
 */
using System;
using System.Collections.Generic;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using TIMSS.Enumerations;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Base.OrderInfo;

using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Generated.MembershipInfo;

using Milerel.Logging;

namespace Milerel.API.Base.AccountingInfo
{
    [Serializable]
    public class PaymentDTO
    {
        public PaymentMode Mode { get; set; }
        public decimal OrderAmount { get; set; }
        public DateTime OrderDate { get; set; }

        public string PayorMasterCustomerId { get; set; }
        public int PayorSubCustomerId { get; set; }
        public string PayorLastFirtsName { get; set; }
        public string PayorLabelName { get; set; }

        public string BillToMasterCustomerId { get; set; }
        public int BillToSubCustomerId { get; set; }
        public string BillToLastFirtsName { get; set; }
        public string BillToLabelName { get; set; }
        public string BillToFormattedAddress { get; set; }

        /// <summary>
        /// Base and Actual pairs hold the same kind of amount twice; nothing here converts one into
        /// the other or keeps them in step.
        /// </summary>
        public decimal BaseBalanceAmount { get; set; }
        public decimal TotalCreditBalanceAmount { get; set; }
        public decimal ActualBalanceAmount { get; set; }

        public PaymentFilterDTO Filter { get; set; }
        public ARBatch Batch { get; set; }

        public decimal ActualDepositAmount { get; set; }

        public decimal BaseDepositAmount { get; set; }

        public decimal ActualDeferredAmount { get; set; }

        public decimal BaseDeferredAmount { get; set; }

        /// <summary>
        /// Default and Requested receipt amounts are kept apart; this type does not choose between
        /// them.
        /// </summary>
        public decimal DefaultActualReceiptAmount { get; set; }
        public decimal RequestedActualReceiptAmount { get; set; }

        public decimal RequestedActualUnappliedAmount { get; set; }
        /// <summary>
        /// Kept beside the current requested unapplied amount; nothing here updates either one.
        /// </summary>
        public decimal PreviousRequestedActualUnappliedAmount { get; set; }
        public bool IsApplyPaymentPending { get; set; }

        public string CurrencyCode { get; set; }

        public decimal ExchageRate { get; set; }

        public DateTime ExchageRateDate { get; set; }

        public string Comments { get; set; }

        public string ReceiptTypeCode { get; set; }
        public string CheckReference { get; set; }
        public string BankRoutingNumber { get; set; }
        public string BankAccountNumber { get; set; }
        public string AccountHolderName { get; set; }
        public string CheckTypeCode { get; set; }
        public string PersonalIdType { get; set; }
        public string CreditCardNumber { get; set; }
        public string SecurityNumber { get; set; }
        /// <summary>
        /// Only the expiration date is nullable; the start date reads DateTime.MinValue until set.
        /// </summary>
        public DateTime? CCExpirationDate { get; set; }
        public DateTime CCStartDate { get; set; }
        public string CCAuthorization { get; set; }
        public Int32 CCIssuerNumber { get; set; }
        public string CCTransactionId { get; set; }
        public bool Autorenew { get; set; }
        public bool Autorenewvisible { get; set; }
        public bool SaveCreditCard { get; set; }
        public string EmailAddress { get; set; }
        public string PhoneNumber { get; set; }
        public string CCName { get; set; }
        public string CCCountryCode { get; set; }
        public string CCAddress1 { get; set; }
        public string CCAddress2 { get; set; }
        public string CCPostalCode { get; set; }
        public string CCCity { get; set; }
        public string CCState { get; set; }
        public string DriversLicenseNo { get; set; }
        public String DriversLicenseState { get; set; }
        public string SSN { get; set; }
        public DateTime DateOfBirth { get; set; }
        /// <summary>
        /// The Requested identity fields form a second set beside the four above; this type copies
        /// nothing between them.
        /// </summary>
        public string RequestedDriversLicenseNo { get; set; }
        public String RequestedDriversLicenseState { get; set; }
        public string RequestedSSN { get; set; }
        public DateTime RequestedDateOfBirth { get; set; }

        /// <summary>
        /// Nullable, so a payment can carry no profile id at all.
        /// </summary>
        public long? CustomerCreditCardProfileId { get; set; }

        /// <summary>
        /// Not created here, so it stays null until a caller assigns a list.
        /// </summary>
        public List<PaymentDetailDTO> PaymentDetails { get; set; }
    }
}
