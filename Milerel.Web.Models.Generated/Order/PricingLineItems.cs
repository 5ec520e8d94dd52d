/*
 * Order-level pricing edit model holding the order number and date, order-wide discount, market
 * and coupon codes, the edited line number, a cancel flag and the PricingLineItem list. It also
 * carries override and reason-code values that match the ones on each PricingLineItem.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;

namespace Milerel.Web.Models.Generated.Order
{   
	/// <summary>
	/// Represents the PricingLineItems.
	/// </summary>
	[Serializable]
	public class PricingLineItems : BaseSharedViewModel
	{
        public string OrderNumber { get; set; }
        public DateTime OrderDate { get; set; }
        public string DiscountId { get; set; }
        public string MarketCode { get; set; }
        public string CouponCode { get; set; }
        public int EditedLineNumber { get; set; }
        public bool IsCancelClicked { get; set; }


        public List<PricingLineItem> LineItems { get; set; }
        public GenericLookUpViewModel GenericLookUpViewModel { get; set; }
        public string MasterCustomerId { get; set; }

        public string ManualOverrideString { get; set; }
        public bool? OverrideDiscountFlag { get; set; }
        public decimal? OverrideDiscountAmount { get; set; }
        /// <summary>
        /// Only the reason-code list is created here; LineItems and GenericLookUpViewModel stay
        /// null until they are assigned.
        /// </summary>
        public PricingLineItems()
        {
            DRATATIXDiscountReasonCodeList = new List<LookUpTypeViewModel>();
        }
        public string DRATATIXDiscountReasonCode { get; set; }
        public string DRATATIXDiscountReasonDesc { get; set; }
        public List<LookUpTypeViewModel> DRATATIXDiscountReasonCodeList { get; set; }

        /// <summary>
        /// Three nullable flags record where the edit came from, and null is kept distinct from
        /// false.
        /// </summary>
        public bool? IsFromOrderPrep { get; set; }
        public bool? IsDirectEdit { get; set; }
        public bool? IsDirectEditFromOrderPrep { get; set; }
	}
}
