/*
 * Gathers the extra order-preparation settings that apply to a set of selected order lines. These
 * cover the customer, demographic overrides, the rate, grade, discount and autopay choices,
 * payment details, and a co-payor split-billing block with its own card and EFT. Lookup lists for
 * selection are kept beside the chosen codes. The constructor creates four lookup lists; every
 * other reference member starts null and each value member starts at its default.
 */
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.CustomerCreditCard;
using Milerel.Web.Models.Shared.CustomerEft;
using Milerel.Web.Common.Models;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class OrderPrepAdditionalInfo : BaseSharedViewModel
    {
        /// <summary>
        /// The constructor does not create this list, so it is null until assigned; callers that
        /// iterate it must check for null first.
        /// </summary>
        public List<OrderPrepLineItemVM> SelectedLines { get; set; }

        public string MasterCustomerId { get; set; }
        public int SubCustomerId { get; set; }

        /// <summary>
        /// Gender Override
        /// </summary>
        public bool? GenderOverride { get; set; }

        /// <summary>
        /// Age Grade Override
        /// </summary>
        public bool? AgeGradeOverride { get; set; }
        /// <summary>
        /// Chosen codes are plain strings; nothing here checks them against the matching lookup
        /// lists below.
        /// </summary>
        public string DRATATIXAutoPayMethod { get; set; }
        public string DRATATIXRateStructure { get; set; }
        public string DRATATIXRateCode { get; set; }
        public string CouponCode { get; set; }
        public string MarketCode { get; set; }
        public string DiscountId { get; set; }
        /// <summary>
        /// DRATATIXOrderPrepGrade
        /// </summary>
        public string DRATATIXGrade { get; set; }

        /// <summary>
        /// Overall Order Comments
        /// </summary>
        public string DRATATIXComments { get; set; }

        /// <summary>
        /// CardHolderAssignTransactionsVM
        /// </summary>
        public CustomerCreditCardVM CustomerCreditCardVM { get; set; }

        /// <summary>
        /// CustomerEftVM
        /// </summary>
        public CustomerEftVM CustomerEftVM { get; set; }

        /// <summary>
        /// Print On Invoice
        /// </summary>
        public bool? PrintOnInvoice { get; set; }

        /// <summary>
        /// Last Installment Amount (Saved only in PA_Order.OrderFee)
        /// </summary>
        public decimal LastInstallmentAmount { get; set; }

        /// <summary>
        /// Last Installment Date (Saved only in PA_Order.OrderFee)
        /// </summary>
        public DateTime? LastInstallmentDate { get; set; }

        /// <summary>
        /// Is Prenote Required
        /// </summary>
        public bool? IsPrenoteRequired { get; set; }

        /// <summary>
        /// ProductIds is a single string, not a list, so the separator that joins several ids is
        /// set by the code that fills it.
        /// </summary>
        public string OrderNumber { get; set; }
        public DateTime OrderDate { get; set; }
        public string ProductIds { get; set; }

        /// DRATATIX Questions
        public string CoPayorLabelName { get; set; }
        public string DRATATIXDiscountReasonCode { get; set; }

        public string CoPayorMCID { get; set; }

        public int CoPayorSCID { get; set; }

        public DateTime? BeginDate { get; set; }

        public DateTime? EndDate { get; set; }
         
        /// <summary>
        /// These are non-nullable decimals, so an unset split-bill value reads as 0 and cannot be
        /// told apart from an explicit zero.
        /// </summary>
        public decimal SplitBillPercentage { get; set; }

        public decimal SplitBillAmountDue { get; set; }

        public decimal SplitBillMaxAmount { get; set; }

        public string BillToCoPayPaymentType { get; set; }
        /// <summary>
        /// These are public fields, not properties, and they are not marked NonSerialized, so they
        /// are serialized with the object. The constructor fills four of them and leaves
        /// DRATATIXAutoPayMethodList null until it is assigned.
        /// </summary>
        public List<LookUpTypeViewModel> DRATATIXRateStructureList;
        public List<LookUpTypeViewModel> DRATATIXRateCodeList;
        public List<LookUpTypeViewModel> DRATATIXGradeList;
        public List<LookUpTypeViewModel> DRATATIXAutoPayMethodList;
        public List<LookUpTypeViewModel> DRATATIXDiscountReasonCodeList;
 
        /// <summary>
        /// Like PaymentMethods and GenericLookUpViewModel, this property has no initializer and
        /// starts null.
        /// </summary>
        public List<LookUpTypeViewModel> BillToCoPayPaymentTypes { get; set; }

        /// <summary>
        /// Selected Payment Method Code
        /// </summary>
        public string PaymentMethod { get; set; }

        /// <summary>
        /// Authorized CoPayor's Amount Amount
        /// </summary>
        public decimal BillToCoPayAmount { get; set; }

        /// <summary>
        /// SplitBilling Calculation Method code
        /// </summary>
        public string CalculationMethod { get; set; }
        
        public List<LookUpTypeViewModel> PaymentMethods { get; set; }

        /// <summary>
        /// CoPayor's Credit Card details
        /// </summary>
        public CustomerCreditCardVM SplitCustomerCreditCardVM { get; set; }

        /// <summary>
        /// CoPayor's Eft
        /// </summary>
        public CustomerEftVM SplitCustomerEftVM { get; set; }

        /// <summary>
        /// IsChildCareLineExists
        /// </summary>
        public bool? IsChildCareLineExists { get; set; }

        public GenericLookUpViewModel GenericLookUpViewModel { get; set; }
        /// <summary>
        /// These bool? members, like the others in this class, carry a third state, null, besides
        /// true and false. Code that reads them must handle null, for example with
        /// GetValueOrDefault().
        /// </summary>
        public bool? IsSplitBillingExpand { get; set; }
        public bool? IsDiscountSectionExpand { get; set; }
        public bool? IsAutoPaySectionExpend { get; set; }
        public string DisplayMessage { get; set; }
        public bool? IsSavedOrder { get; set; }

        /// <summary>
        /// The flag and the amount are both nullable and are set separately; nothing here ties a
        /// non-null amount to the flag being true.
        /// </summary>
        public bool? OverrideDiscountFlag { get; set; }
        public decimal? OverrideDiscountAmount { get; set; }
        public string ManualOverrideString { get; set; }

        /// <summary>
        /// Only list instances are created here and no entries are loaded, so each list starts with
        /// Count 0.
        /// </summary>
        public OrderPrepAdditionalInfo()
        {
            DRATATIXRateStructureList = new List<LookUpTypeViewModel>();
            DRATATIXRateCodeList = new List<LookUpTypeViewModel>();
            DRATATIXGradeList = new List<LookUpTypeViewModel>();
            DRATATIXDiscountReasonCodeList = new List<LookUpTypeViewModel>();
        }
    }
}
