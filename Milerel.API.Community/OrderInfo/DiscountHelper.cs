/*
 * Caps the discount percentage of an order line when the discount is marked for financial
 * assistance, limiting it to the assistance percent on the line's rate code. The possibly capped
 * percentage is then passed to the base class, which applies the discount.
 */
using System;
using Milerel.API.Base.OrderInfo;
using Milerel.API.Core;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.Logging;
using Milerel.API.Generated.GlobalDataCacheInfo;

namespace Milerel.API.Community.OrderInfo
{
    [Serializable]
    public class DiscountHelper : Milerel.API.Base.OrderInfo.DiscountHelper
    {

        #region Constructors
        public DiscountHelper() { }
        public DiscountHelper(string userId, string OrgId, string OrgUnitId)
            : base(userId, OrgId, OrgUnitId)
        {
        }
        #endregion

        /// <summary>
        /// Display Financial Assistance based on Discount and Product Setting
        /// </summary>
        /// <param name="oDetail"></param>
        /// <param name="DiscountId"></param>
        /// <param name="DiscountPct"></param>
        /// <param name="ManualOverride"></param>
        /// <param name="IsFlatAmount"></param>
        /// <param name="FlatAmount"></param>
        public override void SetDetailValues(API.Base.OrderInfo.OrderDetail oDetail, string DiscountId,
                                               decimal DiscountPct, bool ManualOverride, bool IsFlatAmount = false, decimal FlatAmount = 0)
        {
            decimal _FinancialAssistance = 0;
            CachedProductDiscount oCachedProductDiscount = null;
            // Looks up the discount by id among the cached product discounts for the current org
            // and org unit.
            oCachedProductDiscount = CachedProductDiscount.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId, this.BusinessContext.OrgUnitId, DiscountId);           
            // The cap applies only when the discount is found, its financial-assistance flag is
            // set, and the line has a rate code item; otherwise the percentage passes through
            // unchanged.
            if (oCachedProductDiscount != null && oCachedProductDiscount.DRATATIXFinancialAssistanceFlag && oDetail != null && oDetail.RateCodeItem != null)
            {
                _FinancialAssistance = oDetail.RateCodeItem.DRATATIXFinancialAssistancePercent;
                // For example, a 60 percent discount against a rate code assistance percent of 40
                // becomes 40, while a 30 percent discount stays 30.
                if (DiscountPct > _FinancialAssistance)
                    DiscountPct = _FinancialAssistance;
            }

            // The flat amount arguments pass through untouched; only DiscountPct can differ from
            // what the caller sent.
            base.SetDetailValues(oDetail, DiscountId, DiscountPct, ManualOverride, IsFlatAmount, FlatAmount);
        }
    }
}
