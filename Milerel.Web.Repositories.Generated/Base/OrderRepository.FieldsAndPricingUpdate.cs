/*
 * Connects an order line item screen to the shared customer EFT flow, and copies pricing edits
 * from a pricing line item onto an order detail. SaveSubOrderLineItemAndEft passes this
 * repository's State to the shared repository before requesting the add-EFT view model, so both
 * work on the same state. UpdatePricing copies only the fields the pricing item marks as changed,
 * then writes any requested discount override directly.
 */
namespace Milerel.Web.Repositories.Generated.Base
{
	using Milerel.Logging;
 
	using Milerel.API;
	using Milerel.API.Base;
	using Milerel.API.Generated;
  using Milerel.API.Core;
	using Milerel.API.Core.Validation;    
   
	using Milerel.Web.Models;
	using Milerel.Web.Common.Models;

	using Milerel.Web.Models.Generated;
      
	using Milerel.Web.Models.Generated.Order;
	using Milerel.Web.Common.Exceptions;

	using Milerel.Web.Models.Core;
	using Milerel.Web.Repositories.Shared;
	using Milerel.Web.Models.Shared;
	using Milerel.Web.Models.Shared.ValidationIssues;
	using Milerel.Web.Models.Shared.CustomerEft;
	using Milerel.Web.Repositories.Shared.Interfaces;
  using Milerel.Web.Common;
	using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
	using TIMSS.Common;
    
	/// <summary>
	/// Provides all Order operations.
	/// </summary> 
	public partial class OrderRepository : Milerel.Web.Controllers.Core.BaseControllerRepository, Milerel.Web.Repositories.Generated.Interfaces.IOrderRepository
	{
    #region Global Vars

    /// <summary>
    /// Each repository instance creates its own helper repositories. sharedRepository is later cast
    /// to SharedRepository, so it must stay that concrete type.
    /// </summary>
    private IOrderSearchRepository searchRepository = new OrderSearchRepository();
    private IChooserRepository chooserRepostiory = new ChooserRepository();
    Logger _logger = LogManager.GetCurrentClassLogger();
    private ISharedRepository sharedRepository = new SharedRepository();

    #endregion Global Vars


  

  
	#region Format Pricing Line Items

    #region Save SubOrderLine and Eft
    /// <summary>
    /// Save Sub Line Item and Update Eft
    /// </summary>
    /// <param name="vmPath"></param>
    /// <param name="persistState"></param>
    /// <param name="contextData"></param>
    /// <returns></returns>
    public CustomerEftVM SaveSubOrderLineItemAndEft(string vmPath, bool persistState, Milerel.Web.Models.Generated.Order.SUBOrderEntryLineItem contextData)
    {

      var orderLineItem = this.GetOrderLineItemModel(vmPath, persistState, contextData);

      ((SharedRepository)sharedRepository).State = this.State; // preserve state
      // Links the EFT view model back to the calling line item's view model and customer ids, so
      // the EFT view is built for that customer.
      contextData.CustomerEftVM.CallerViewModelGuid = contextData.ViewModelGuid;
      contextData.CustomerEftVM.MasterCustomerId = contextData.MasterCustomerId;
      contextData.CustomerEftVM.SubCustomerId = contextData.SubCustomerId;

      // The EFT view model's path is the caller's path plus "-AddCustomerEftView"; for example,
      // "Order-1" becomes "Order-1-AddCustomerEftView".
      return sharedRepository.GetAddCustomerEftVM(vmPath + "-AddCustomerEftView", persistState, contextData.CustomerEftVM);
    }
    #endregion


    #region Update Pricing
    /// <summary>
    /// Each change flag is compared with true, so a null flag counts as unchanged and that field is
    /// left alone.
    /// </summary>
    private void UpdatePricing(Milerel.API.Generated.OrderInfo.OrderDetail orderLineItem, PricingLineItem item)
    {
        // The reason code is assigned only when StringsEqual reports that the two values differ.
        if (!orderLineItem.DRATATIXDiscountReasonCode.StringsEqual(item.DRATATIXDiscountReasonCode))
          orderLineItem.DRATATIXDiscountReasonCode = item.DRATATIXDiscountReasonCode;
  
        if (item.IsDiscountChanged == true)
          orderLineItem.SetProductDiscountId(item.DiscountId);
      
        if (item.IsCouponChanged == true)
          orderLineItem.SetCouponCode(item.CouponCode);

        if (item.IsMarketCodeChanged == true)
          orderLineItem.SetMarketCode(item.MarketCode);

      
        // update price override so discounting engine does not calculate line item discounts
      if (item.OverrideDiscountFlag == true) {
        orderLineItem.IsDiscountManuallyChanged = true;
        // A null override amount becomes zero. For example, an override of 5.00 sets both the
        // actual and the base unit discount to 5.00.
        orderLineItem.ActualUnitDiscount = (item.OverrideDiscountAmount == null) ? 0.0m : (decimal)item.OverrideDiscountAmount;
        orderLineItem.BaseUnitDiscount = (item.OverrideDiscountAmount == null) ? 0.0m : (decimal)item.OverrideDiscountAmount;
      }
    }
	#endregion Update Pricing
	#endregion Format Pricing Line Items
  }
}
