/*
 * Pricing and shipping edits for an order are staged in session-held view models and then pushed
 * onto a cached order object, which is revalidated and repriced before being stored back in
 * session. Session entries are keyed by SessionKey, a dot and a view model GUID; the caller's
 * order object sits under the caller GUID plus "_APIObj", and refund state adds an "_APIDTO"
 * entry. The two Apply methods mark changed lines with IsDiscountChanged, IsCouponChanged and
 * IsMarketCodeChanged, which SavePricingLineItems reads to set discounts, coupons and market codes
 * on matching order details. GetRefundOrderVM builds or reloads a refund view model, and
 * UpdateSelectedRefundLineBalances copies line selections into the refund DTO before balances are
 * updated.
 */
using Milerel.Web.Controllers.Core;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.API.Base.OrderInfo;
using Milerel.API.Core;
using Milerel.API.Generated;
using Milerel.API.Generated.OrderInfo;
using Milerel.Web.Common.Exceptions;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.Order;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using TIMSS.Common;
using System.Web;
using Milerel.Logging;
using System.Web.Security;
using Milerel.Web.Repositories.Shared;
using GlobalDataCacheInfo = Milerel.API.Generated.GlobalDataCacheInfo;
namespace Milerel.Web.Repositories.Generated.Base
{
public partial class OrderRepository : BaseControllerRepository, IOrderRepository
{
public void ApplyPricingLineItems(PricingLineItems contextData)
{
// The key has the same shape as the concatenated keys in the save methods, so both address the
// same session entry; for SessionKey "Order" and GUID "abc" it is "Order.abc".
string viewModelKey = new StringBuilder().Append(SessionKey).Append(".").Append(contextData.ViewModelGuid).ToString();
Milerel.Web.Models.Generated.Order.PricingLineItems storedViewModel = State.Session.Get<Milerel.Web.Models.Generated.Order.PricingLineItems>(viewModelKey);
// With no stored view model under this key, nothing is copied or saved.
if (storedViewModel == null)
{
return;
}
// The header-level values compared below are read from the stored model after this call, not from
// contextData directly.
Utility.CopyValues(contextData, storedViewModel);
// Only lines ticked in the posted data are processed, matched to stored lines by LineNumber; a
// posted line with no stored counterpart is skipped.
foreach (var contexItem in contextData.LineItems.Where(x => x.Selected).ToList())
{
PricingLineItem storedItem = storedViewModel.LineItems.FirstOrDefault(x => x.LineNumber == contexItem.LineNumber);
if(storedItem == null)
continue;
// Prior values are captured so a field is overwritten and flagged only when the header value is
// non-empty and differs; header CouponCode "C1" on a line already holding "C1" leaves
// IsCouponChanged as it was.
string priorDiscountId = storedItem.DiscountId;
string priorCouponCode = storedItem.CouponCode;
string priorMarketCode = storedItem.MarketCode;
string priorReasonCode = storedItem.DRATATIXDiscountReasonCode;
if (!string.IsNullOrEmpty(storedViewModel.DRATATIXDiscountReasonCode) && priorReasonCode != storedViewModel.DRATATIXDiscountReasonCode)
{
storedItem.DRATATIXDiscountReasonCode = storedViewModel.DRATATIXDiscountReasonCode;
// The reason description is looked up in the cached ORD / DISCOUNT_REASON application codes under
// the caller's user and organisation context.
var reasonMiscData = GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(
new Milerel.API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
"ORD", "DISCOUNT_REASON", storedItem.DRATATIXDiscountReasonCode);
storedItem.DRATATIXDiscountReasonDesc = reasonMiscData.Description;
}
if (!string.IsNullOrEmpty(storedViewModel.DiscountId) && priorDiscountId != storedViewModel.DiscountId)
{
storedItem.DiscountId = storedViewModel.DiscountId;
// The manual override string travels with a new discount, and IsDiscountChanged is what
// SavePricingLineItems checks before calling SetProductDiscountId.
storedItem.ManualOverrideString = storedViewModel.ManualOverrideString;
storedItem.IsDiscountChanged = true;
}
if (!string.IsNullOrEmpty(storedViewModel.CouponCode) && priorCouponCode != storedViewModel.CouponCode)
{
storedItem.CouponCode = storedViewModel.CouponCode;
storedItem.IsCouponChanged = true;
}
if (!string.IsNullOrEmpty(storedViewModel.MarketCode) && priorMarketCode != storedViewModel.MarketCode)
{
storedItem.MarketCode = storedViewModel.MarketCode;
storedItem.IsMarketCodeChanged = true;
}
}
// The updated model must be written back for the change flags to reach a later save.
State.Session.Set<Milerel.Web.Models.Generated.Order.PricingLineItems>(viewModelKey, storedViewModel);
}
/// <summary>
/// Works on the one line whose LineNumber equals EditedLineNumber, and tests header values for null
/// rather than empty, so an empty DiscountId with a prior "D1" replaces the line's discount with an
/// empty string.
/// </summary>
public void ApplyPricingOnSingleLineItem(PricingLineItems contextData)
{
string viewModelKey = new StringBuilder().Append(SessionKey).Append(".").Append(contextData.ViewModelGuid).ToString();
Milerel.Web.Models.Generated.Order.PricingLineItems viewModel = State.Session.Get<Milerel.Web.Models.Generated.Order.PricingLineItems>(viewModelKey);
if (viewModel == null)
{
return;
}
Utility.CopyValues(contextData, viewModel);
PricingLineItem item = viewModel.LineItems.FirstOrDefault(x => x.LineNumber == viewModel.EditedLineNumber);
if(item == null)
return;
string priorDiscountId = item.DiscountId;
string priorCouponCode = item.CouponCode;
string priorMarketCode = item.MarketCode;
string priorManualOverrideString = item.ManualOverrideString;
bool? priorOverrideDiscountFlag = item.OverrideDiscountFlag;
decimal? priorOverrideDiscountAmount = item.OverrideDiscountAmount;
bool isMarketCodeChanged = false;
string priorReasonCode = item.DRATATIXDiscountReasonCode;
if (viewModel.DRATATIXDiscountReasonCode != null && priorReasonCode != viewModel.DRATATIXDiscountReasonCode)
{
item.DRATATIXDiscountReasonCode = viewModel.DRATATIXDiscountReasonCode;
var reasonMiscData = GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(
new Milerel.API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
"ORD", "DISCOUNT_REASON", item.DRATATIXDiscountReasonCode);
item.DRATATIXDiscountReasonDesc = reasonMiscData.Description;
}
// With a new discount, the override string and flag follow it when they differ, and the override
// amount is copied only when the header flag is true.
if (viewModel.DiscountId != null && priorDiscountId != viewModel.DiscountId)
{
item.DiscountId = viewModel.DiscountId;
if(priorManualOverrideString != viewModel.ManualOverrideString)
{
item.ManualOverrideString = viewModel.ManualOverrideString;
}
if(priorOverrideDiscountFlag != viewModel.OverrideDiscountFlag)
{
item.OverrideDiscountFlag = viewModel.OverrideDiscountFlag;
}
if(viewModel.OverrideDiscountFlag == true && (priorOverrideDiscountAmount != viewModel.OverrideDiscountAmount))
{
item.OverrideDiscountAmount = viewModel.OverrideDiscountAmount;
}
item.IsDiscountChanged = true;
}
// Re-selecting the same discount still refreshes the override flag and amount and sets
// IsDiscountChanged, so an amount edit on an unchanged discount reaches the order; this block does
// not run when the block above did, since the prior and header IDs differ there.
if (!string.IsNullOrEmpty(viewModel.DiscountId) && priorDiscountId == viewModel.DiscountId)
{
if(priorOverrideDiscountFlag != viewModel.OverrideDiscountFlag)
{
item.OverrideDiscountFlag = viewModel.OverrideDiscountFlag;
}
if(viewModel.OverrideDiscountFlag == true && (priorOverrideDiscountAmount != viewModel.OverrideDiscountAmount))
{
item.OverrideDiscountAmount = viewModel.OverrideDiscountAmount;
}
item.IsDiscountChanged = true;
}
if (viewModel.CouponCode != null && priorCouponCode != viewModel.CouponCode)
{
item.CouponCode = viewModel.CouponCode;
item.IsCouponChanged = true;
}
if (viewModel.MarketCode != null && priorMarketCode != viewModel.MarketCode)
{
item.MarketCode = viewModel.MarketCode;
item.IsMarketCodeChanged = true;
// This local records a market code change made in this call only, unlike the item flag, which may
// survive from earlier calls.
isMarketCodeChanged = true;
}
// A direct edit applies the change at once to the caller's cached order instead of leaving it for
// SavePricingLineItems.
if(contextData.IsDirectEdit == true)
{
string callerViewModelKey = new StringBuilder().Append(SessionKey).Append(".").Append(contextData.CallerViewModelGuid).ToString();
Milerel.API.Base.OrderInfo.OrderMasters cachedOrderObj = State.Session.Get<Milerel.API.Base.OrderInfo.OrderMasters>(callerViewModelKey + "_APIObj");
if (cachedOrderObj != null && cachedOrderObj.Count > 0)
{
Milerel.API.Generated.OrderInfo.OrderMaster orderMaster = cachedOrderObj[0] as Milerel.API.Generated.OrderInfo.OrderMaster;
// Details are cast to a list of business objects and then to OrderDetail, and the line is found by
// OrderLineNumber.
Milerel.API.Generated.OrderInfo.OrderDetail orderLineItem = ((List<Milerel.API.Core.BusinessObject>)orderMaster.Details).Cast<Milerel.API.Generated.OrderInfo.OrderDetail>().Where(od => od.OrderLineNumber == item.LineNumber).FirstOrDefault();
if (orderLineItem != null)
{
if (!TIMSS.Common.Utilities.StringsEqual(orderLineItem.DRATATIXDiscountReasonCode, item.DRATATIXDiscountReasonCode)) orderLineItem.DRATATIXDiscountReasonCode = item.DRATATIXDiscountReasonCode;
// The discount is reapplied only if the market code did not change in this call.
if (!isMarketCodeChanged && item.IsDiscountChanged == true)
{
orderLineItem.SetProductDiscountId(item.DiscountId);
if (item.OverrideDiscountFlag == true)
{
orderLineItem.IsDiscountManuallyChanged = true;
// GetValueOrDefault turns a null override amount into 0 for both actual and base unit discount.
orderLineItem.ActualUnitDiscount = item.OverrideDiscountAmount.GetValueOrDefault();
orderLineItem.BaseUnitDiscount = item.OverrideDiscountAmount.GetValueOrDefault();
}
}
if (item.IsCouponChanged == true) orderLineItem.SetCouponCode(item.CouponCode);
if (item.IsMarketCodeChanged == true) orderLineItem.SetMarketCode(item.MarketCode);
// Calculation is requested before validating and pricing, and the manual-change flag is cleared
// afterwards so the line does not keep it once priced.
orderMaster.OrderCalculationsRequired = true;
orderMaster.ValidateOrderAndCalculatePrice();
orderLineItem.IsDiscountManuallyChanged = false;
State.Session.Set<Milerel.API.Base.OrderInfo.OrderMasters>(callerViewModelKey + "_APIObj", cachedOrderObj);
}
}
}
// The header inputs are cleared before the model is stored, so they are not carried into the next
// call unless posted again.
viewModel.DiscountId = string.Empty;
viewModel.CouponCode = string.Empty;
viewModel.MarketCode = string.Empty;
State.Session.Set<Milerel.Web.Models.Generated.Order.PricingLineItems>(viewModelKey, viewModel);
}
/// <summary>
/// Filters the Customers collection by master and sub customer ID and returns the first match, or
/// null when the collection is null or the fill finds nothing.
/// </summary>
private Milerel.API.Generated.CustomerInfo.Customer GetCustomer(Milerel.Web.Models.Generated.Order.ShippingLineItems context, string masterCustomerId, int subCustomerId)
{
Milerel.API.Generated.CustomerInfo.Customers customers = (Milerel.API.Generated.CustomerInfo.Customers)Global.GetCollection(new Milerel.API.Core.BusinessContext(context.UserID, context.ORGID, context.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "Customers");
if (customers != null)
{
customers.Filter.Add("MasterCustomerId", masterCustomerId);
customers.Filter.Add("SubCustomerId", subCustomerId.ToString());
customers.Fill();
if (customers.Count > 0)
{
return customers[0];
}
}
return null;
}
public void SaveShippingLineItems(ShippingLineItems contextData)
{
string vmKey = SessionKey + "." + contextData.ViewModelGuid;
string cachedOrderObjectKey = SessionKey + "." + contextData.CallerViewModelGuid;
// The stored view model is used below without a null check.
var storedViewModel = State.Session.Get<Milerel.Web.Models.Generated.Order.ShippingLineItems>(vmKey);
var cachedOrderObj = State.Session.Get<Milerel.API.Base.OrderInfo.OrderMasters>(cachedOrderObjectKey + "_APIObj");
if (cachedOrderObj == null || cachedOrderObj.Count == 0) return;
var orderMaster = cachedOrderObj[0];
foreach (Milerel.API.Generated.OrderInfo.OrderDetail orderLineItem in orderMaster.Details)
{
// Each order detail is matched to a shipping line by line number; details with no matching line
// are left unchanged.
ShippingLineItem item = storedViewModel.LineItems.FirstOrDefault(x => x.LineNumber == orderLineItem.OrderLineNumber);
if(item == null)
continue;
// Ship customer and address are set only when they differ from the order detail, while the
// ship-via code follows the IsShippingMethodChanged flag.
if (orderLineItem.ShipMasterCustomerId != item.ShipToMCID || orderLineItem.ShipSubCustomerId != item.ShipToSCID)
{
orderLineItem.SetShipCustomer(item.ShipToMCID, item.ShipToSCID);
}
if (orderLineItem.ShipAddressId != item.SelectedAddressId || orderLineItem.ShipAddressTypeCode != item.AddressTypeCode)
{
orderLineItem.SetShipAddress(item.SelectedAddressId, item.AddressTypeCode);
}
if (item.IsShippingMethodChanged == true)
{
orderLineItem.SetShipViaCode(item.ShippingMethod);
}
}
// Pricing runs once after all lines are updated rather than per line.
orderMaster.OrderCalculationsRequired = true;
orderMaster.ValidateOrderAndCalculatePrice();
State.Session.Set<Milerel.API.Base.OrderInfo.OrderMasters>(cachedOrderObjectKey + "_APIObj", cachedOrderObj);
}
public void SavePricingLineItems(PricingLineItems contextData)
{
string vmKey = SessionKey + "." + contextData.ViewModelGuid;
string cachedOrderObjectKey = SessionKey + "." + contextData.CallerViewModelGuid;
var storedViewModel = State.Session.Get<Milerel.Web.Models.Generated.Order.PricingLineItems>(vmKey);
var cachedOrderObj = State.Session.Get<Milerel.API.Base.OrderInfo.OrderMasters>(cachedOrderObjectKey + "_APIObj");
if (cachedOrderObj == null || cachedOrderObj.Count == 0) return;
var orderMaster = cachedOrderObj[0];
foreach (Milerel.API.Generated.OrderInfo.OrderDetail orderLineItem in orderMaster.Details)
{
PricingLineItem item = storedViewModel.LineItems.FirstOrDefault(x => x.LineNumber == orderLineItem.OrderLineNumber);
if(item == null)
continue;
// The flags set by the two Apply methods decide which setters run; with an override flag but a
// null amount, both unit discounts become 0.
if (item.IsDiscountChanged == true)
{
orderLineItem.SetProductDiscountId(item.DiscountId);
if (item.OverrideDiscountFlag == true)
{
orderLineItem.IsDiscountManuallyChanged = true;
orderLineItem.ActualUnitDiscount = item.OverrideDiscountAmount.GetValueOrDefault();
orderLineItem.BaseUnitDiscount = item.OverrideDiscountAmount.GetValueOrDefault();
}
}
if (item.IsCouponChanged == true) orderLineItem.SetCouponCode(item.CouponCode);
if (item.IsMarketCodeChanged == true) orderLineItem.SetMarketCode(item.MarketCode);
}
orderMaster.OrderCalculationsRequired = true;
orderMaster.ValidateOrderAndCalculatePrice();
// The manual-change flag is cleared on every detail only after pricing, in a separate loop, so the
// calculation sees the flags set above.
foreach (Milerel.API.Generated.OrderInfo.OrderDetail orderLineItem in orderMaster.Details)
{
orderLineItem.IsDiscountManuallyChanged = false;
}
State.Session.Set<Milerel.API.Base.OrderInfo.OrderMasters>(cachedOrderObjectKey + "_APIObj", cachedOrderObj);
}
/// <summary>
/// With persistState, the view model, order and refund DTO are reloaded from session under
/// viewModelKey, its "_APIObj" entry and its "_APIDTO" entry; a new view model is built only when
/// neither the view model nor the order was found there.
/// </summary>
public RefundOrderVM GetRefundOrderVM(string vmPath, bool persistState, RefundOrderVM contextData)
{
string viewModelKey = SessionKey + "." + contextData.ViewModelGuid;
RefundOrderVM storeObj = null;
API.Base.OrderInfo.OrderMasters cachedOrderObj = null;
API.Base.OrderInfo.OrderMaster orderMaster = null;
Milerel.API.Base.OrderInfo.RefundHelper helper = Global.GetHelperObject<Milerel.API.Base.OrderInfo.RefundHelper>(TIMSS.Enumerations.NamespaceEnum.OrderInfo, "RefundHelper");
Milerel.API.Base.OrderInfo.RefundDTO refundDTO = null;
if (persistState)
{
storeObj = State.Session.Get<RefundOrderVM>(viewModelKey);
cachedOrderObj = State.Session.Get<API.Base.OrderInfo.OrderMasters>(viewModelKey +"_APIObj");
if (cachedOrderObj != null && cachedOrderObj.Count > 0)
{
orderMaster = cachedOrderObj[0] as API.Base.OrderInfo.OrderMaster;
}
refundDTO = State.Session.Get<Milerel.API.Base.OrderInfo.RefundDTO>(viewModelKey +"_APIDTO");
}
if(storeObj == null)
{
if (cachedOrderObj == null)
{
// Without a cached order, the order is loaded by OrderNumber through a filtered OrderMasters fill.
cachedOrderObj = (API.Base.OrderInfo.OrderMasters)Global.GetCollection(new Milerel.API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderMasters");
cachedOrderObj.Filter.Add("OrderNumber", contextData.OrderNumber);
cachedOrderObj.Fill();
if (cachedOrderObj != null && cachedOrderObj.Count > 0)
{
orderMaster = cachedOrderObj[0] as API.Base.OrderInfo.OrderMaster;
}
if(orderMaster != null)
{
storeObj = new RefundOrderVM();
storeObj.ViewModelGuid = contextData.ViewModelGuid;
storeObj.CallerViewModelGuid = contextData.CallerViewModelGuid;
// CreateRefund returns both the refund DTO and a resulting order master, and orderMaster is
// replaced by that result.
Milerel.API.Base.OrderInfo.RefundProcessResult refundResult = helper.CreateRefund(orderMaster);
storeObj.OrderNumber = orderMaster.OrderNumber;
storeObj.OrderDate = orderMaster.OrderDate;
storeObj.BillToLabelName = orderMaster.BillToCustomer.LabelName;
refundDTO = refundResult.Refund;
orderMaster = refundResult.ResultOrderMaster as Milerel.API.Base.OrderInfo.OrderMaster;
if(contextData.IsCommingFromCancellationScreen.HasValue)
{
storeObj.IsCommingFromCancellationScreen = contextData.IsCommingFromCancellationScreen;
}
FillRefundOrderLines(storeObj, refundDTO, refundDTO.InvoiceCurrency);
//Additional logic to only show the selected lines
if(contextData.IsCommingFromCancellationScreen == true)
{
// A built line is marked selected when the posted line with the same OrderLineNumber was selected.
foreach(var selectedLine in contextData.RefundOrderLineDetailList.Where(l => l.IsSelected == true))
{
if(storeObj.RefundOrderLineDetailList.Any(l => l.OrderLineNumber == selectedLine.OrderLineNumber))
{
storeObj.RefundOrderLineDetailList.FirstOrDefault(l => l.OrderLineNumber == selectedLine.OrderLineNumber).IsSelected = true;
}
}
int index = storeObj.DoNotRefundOrderLineDetailList.Count > 0 ? storeObj.DoNotRefundOrderLineDetailList.Count : 0;
int selectedIndex = 0;
// Iterating a copy lets unselected lines be removed from the list during the loop.
foreach(var itemOrderLineDetail in storeObj.RefundOrderLineDetailList.ToList())
{
if(itemOrderLineDetail.IsSelected != true)
{
storeObj.RefundOrderLineDetailList.Remove(itemOrderLineDetail);
if(!storeObj.DoNotRefundOrderLineDetailList.Contains(itemOrderLineDetail))
{
itemOrderLineDetail.Index = index++;
storeObj.DoNotRefundOrderLineDetailList.Add(itemOrderLineDetail);
}
}
else
{
itemOrderLineDetail.Index = selectedIndex++;
}
}
}
}
}
}
Utility.CopyValues(contextData, storeObj);
// Dashes in the path become dots, so "a-b" becomes "a.b".
storeObj.VmPath = vmPath.Replace("-",".");
// callAPI is true here, so a pending receipt refresh calls the refund helper.
UpdateSelectedRefundLineBalances(storeObj, refundDTO, helper, orderMaster, true);
// All three session entries are written only when state is persisted; otherwise the view model is
// just returned.
if (persistState)
{
State.Session.Set<RefundOrderVM>(viewModelKey, storeObj);
State.Session.Set<API.Base.OrderInfo.OrderMasters>(viewModelKey + "_APIObj", cachedOrderObj);
State.Session.Set<Milerel.API.Base.OrderInfo.RefundDTO>(viewModelKey +"_APIDTO", refundDTO);
}
return storeObj;
}
/// <summary>
/// Selections are copied into the refund DTO only when RefreshReceipts is set, and the flag is then
/// cleared; refund balances are updated on every call.
/// </summary>
private void UpdateSelectedRefundLineBalances(RefundOrderVM storeObj, Milerel.API.Base.OrderInfo.RefundDTO refundDTO, Milerel.API.Base.OrderInfo.RefundHelper helper, Milerel.API.Base.OrderInfo.OrderMaster orderMaster, bool callAPI = false)
{
if (storeObj.RefreshReceipts == true)
{
//update the selection of lines to the Refund DTO
if (storeObj.RefundOrderLineDetailList.Any(s => s.IsSelected != true))
{
// Lines not selected are cleared on the DTO by OrderLineNumber, and lines missing from the DTO are
// skipped.
foreach (var notSelectedLine in storeObj.RefundOrderLineDetailList.Where(s => s.IsSelected != true))
{
Milerel.API.Base.OrderInfo.RefundDetailDTO refundLine = refundDTO.RefundDetails.FirstOrDefault(c => c.OrderLineNumber == notSelectedLine.OrderLineNumber);
if (refundLine != null)
{
refundLine.IsSelectedForRefund = false;
}
}
}
// With no selected line, the receipt list is emptied instead of rebuilt.
if (storeObj.RefundOrderLineDetailList.Any(s => s.IsSelected == true))
{
foreach (var selectedLine in storeObj.RefundOrderLineDetailList.Where(s => s.IsSelected == true))
{
Milerel.API.Base.OrderInfo.RefundDetailDTO refundLine = refundDTO.RefundDetails.FirstOrDefault(c => c.OrderLineNumber == selectedLine.OrderLineNumber);
if (refundLine != null)
{
refundLine.IsSelectedForRefund = true;
}
}
//Get the receipt selections
if (callAPI)
{
// CreateReceiptDetail replaces the DTO and order master used for filling receipts; without
// callAPI, receipts are filled from the DTO as passed in.
Milerel.API.Base.OrderInfo.RefundProcessResult refundResult = helper.CreateReceiptDetail(orderMaster, refundDTO);
refundDTO = refundResult.Refund;
orderMaster = refundResult.ResultOrderMaster as Milerel.API.Base.OrderInfo.OrderMaster;
}
FillReceiptsOrderLines(storeObj, refundDTO, refundDTO.InvoiceCurrency);
}
else
{
storeObj.ReceiptOrderLineDetailList.Clear();
}
storeObj.RefreshReceipts = false;
}
// Balances are computed from whichever DTO this method holds at this point, including one returned
// by CreateReceiptDetail.
UpdateRefundBalancesAfterSelection(storeObj, refundDTO);
}
}
}
