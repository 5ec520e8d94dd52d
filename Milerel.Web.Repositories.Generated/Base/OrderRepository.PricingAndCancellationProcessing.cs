/*
 * Keeps session-backed view models for order pricing, order cancellation and shipping edits. Each
 * method reads the stored model under SessionKey plus a view-model GUID, merges the posted model
 * into it and writes it back. Pricing and cancellation details are seeded from order API objects
 * and DTOs stored under the caller model's key with "_APIObj" or "_APIDTO" suffixes, so the caller
 * screen must have stored those first. ProcessCancellation pushes line selections into the
 * cancellation DTO and runs the cancellation helper. It then either returns unanswered validation
 * issues or clears all of its session entries on success. The shipping methods copy header ship-to
 * fields onto selected or edited lines.
 */
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.Order;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Common.Models;
using System;
using System.Linq;
using System.Web.Mvc;
using System.Data;
using System.Collections.Generic;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.Models.Shared;
using Milerel.API.Base;
using Milerel.API.Base.OrderInfo;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Logging;
using Milerel.API.Community;
using Utility = Milerel.Web.Models.Core.Utility;

namespace Milerel.Web.Repositories.Generated.Base
{
  public partial class OrderRepository : BaseControllerRepository, IOrderRepository
    {
    /// <summary>
    /// Returns the pricing model for an order. The model is built once from the caller's order API
    /// object and cached in session. Each call then refreshes it with the posted expanded flags,
    /// the edited line's discount settings and cancel handling. Returns null when no order master
    /// is stored for the caller.
    /// </summary>
    public PricingLineItems GetPricingLineItems(string vmPath, PricingLineItems context)
    {
        // vmKey addresses this pricing model; pricingLineCallerVMKey addresses the caller, whose
        // "_APIObj" entry holds the order masters.
        string vmKey    = SessionKey + "." + context.ViewModelGuid;
        string pricingLineCallerVMKey = SessionKey + "." + context.CallerViewModelGuid;
        
        PricingLineItems vm = this.State.Session.Get<PricingLineItems>(vmKey);
    
        // A null session entry means first load, so the model is built from the order API object;
        // later calls reuse the cached model and go straight to merging.
        if (vm == null)
        { 
            // Stuff that needs to be done only once when the controller or view is called
            // Get the ordermaster and find the Order Market/Coupon Code from API object
                        
            // If Direct Edit, We need to get the Order Entry VM
            if (context.IsDirectEdit == true)
            {
                // In direct edit mode the order entry model is loaded for the caller GUID before
                // the order masters are read from the caller's key; its return value is discarded.
                OrderEntryModel orderEntryVM = new OrderEntryModel { ViewModelGuid = context.CallerViewModelGuid };
                GetOrderEntryModel(vmPath, orderEntryVM);
            }
            
            OrderMasters ordermasters;    
            ordermasters = this.State.Session.Get<OrderMasters>(pricingLineCallerVMKey + "_APIObj");  

            // Without an order master there are no lines to price, so null is returned and nothing
            // is stored in session.
            if (ordermasters == null || ordermasters.Count == 0)
            {
                return null;
            }

            // Pairs each detail line with its position. The range is sized from
            // Details.Expand().Count while lines are read by indexer, so the two counts must
            // agree. For example, three details yield i = 0, 1, 2, which become each line's Index.
            var interimResult = from a in (from a in Enumerable.Range(0, ordermasters[0].Details.Expand().Count) select new { i = a, lineItem = ordermasters[0].Details[a] })
                                select new {  a.i, a.lineItem };

            var order = ordermasters[0];
            vm = new PricingLineItems()
            {
                LineItems = new List<PricingLineItem>(from a in interimResult                                                       
                                                      select new PricingLineItem
                                                      {
                                                          // Only the first order master is used. Descriptions
                                                          // over 50 characters are cut to 50 plus "...", so a
                                                          // 60-character name shows as 53 characters.
                                                          // ManualOverrideString is "Y" only when a product
                                                          // discount exists and has its manual override flag
                                                          // set.
                                                          ProductCode = a.lineItem.ProductCode, 
                                                          ProductName = a.lineItem.Description, 
                                                          TruncatedProductName = !string.IsNullOrEmpty(a.lineItem.Description)  && a.lineItem.Description.Length > 50 ? a.lineItem.Description.Substring(0,50) + "..." : a.lineItem.Description,
                                                          UnitPrice = a.lineItem.ActualUnitPrice,
                                                          LineNumber = a.lineItem.OrderLineNumber,
                                                          DiscountId = a.lineItem.ProductDiscountId,
                                                          MarketCode = a.lineItem.MarketCode,
                                                          CouponCode = a.lineItem.CouponCode,
                                                          ProductLongName = a.lineItem.Product.LongName,
                                                          ManualOverrideString = a.lineItem.ProductDiscount != null && a.lineItem.ProductDiscount.ManualOverrideFlag ? "Y" : "N",
                                                          OverrideDiscountFlag = false,
                                                          OverrideDiscountAmount = a.lineItem.ActualUnitDiscount,                                                          
                                                          DRATATIXDiscountReasonCode = a.lineItem.DRATATIXDiscountReasonCode,
                                                          DRATATIXDiscountReasonDesc = a.lineItem.GetCodeDetail("DRATATIXDiscountReasonCode").Description,
                                                          Index = a.i
                                                      }),
                DiscountId = "",
                MarketCode = order.MarketCode,
                CouponCode = order.CouponCode,
                OrderNumber = order.OrderNumber,
                OrderDate = order.OrderDate
            };

            vm.CallerViewModelGuid = context.CallerViewModelGuid;  
			vm.MasterCustomerId = context.MasterCustomerId;
            // The discount reason code list is fetched once per model build, using the posted user
            // and organization ids.
            vm.DRATATIXDiscountReasonCodeList = this.GetCodeListByProperty(context.UserID, context.ORGID, context.ORGUNITID, "OrderInfo.OrderDetails.DRATATIXDiscountReasonCode").Collection;
            
            // For direct edit the model keeps its own ViewModelGuid and the session key is rebuilt
            // from it, so later calls must post that GUID. Otherwise the model adopts the posted
            // GUID and vmKey stays unchanged.
            if (context.IsDirectEdit == true)
            {
                vmKey = SessionKey + "." + vm.ViewModelGuid;
            }
            else
            {
                vm.ViewModelGuid = context.ViewModelGuid;
            }
        }
                      
        // Fill LineItems back in with latest expanded setting from context object
        if (context.LineItems != null)
            foreach (var postedLineItem in context.LineItems)
            {
                // Only the Expanded flag is taken from posted lines, matched by LineNumber; posted
                // lines with no stored match are ignored.
                var lineItem = vm.LineItems.FirstOrDefault(x => x.LineNumber == postedLineItem.LineNumber);
                if (lineItem == null) continue;
                lineItem.Expanded = postedLineItem.Expanded;
            }

        // If one line had changed discount, take over the discount settings of that line
        if (context.EditedLineNumber > 0)
        {
          // A positive EditedLineNumber copies that line's discount, market, coupon, override and
          // reason fields onto the header, so the edit form starts from the edited line's values.
          // Zero or an unknown line number leaves the header as it is.
          PricingLineItem linkedLine = vm.LineItems.FirstOrDefault(x => x.LineNumber == context.EditedLineNumber);
          if (linkedLine != null)
          {
            vm.DiscountId             = linkedLine.DiscountId;
            vm.MarketCode             = linkedLine.MarketCode;
            vm.CouponCode             = linkedLine.CouponCode;
            vm.ManualOverrideString   = linkedLine.ManualOverrideString;
            vm.OverrideDiscountFlag   = linkedLine.OverrideDiscountFlag;
            vm.OverrideDiscountAmount = linkedLine.OverrideDiscountAmount;
            vm.DRATATIXDiscountReasonCode = linkedLine.DRATATIXDiscountReasonCode;
            vm.DRATATIXDiscountReasonDesc = linkedLine.DRATATIXDiscountReasonDesc;
          }
        }

        // MasterCustomerId is added to the lookup form only when the key is not already present,
        // so repeated calls don't add it again, and only when exactly one order master is stored.
        if(context.GenericLookUpViewModel != null && !context.GenericLookUpViewModel.FormCollection.ContainsKey("MasterCustomerId"))
        {
          OrderMasters ordermasters = this.State.Session.Get<OrderMasters>(pricingLineCallerVMKey + "_APIObj");
          if(ordermasters != null && ordermasters.Count == 1)
          {
            context.GenericLookUpViewModel.FormCollection.Add("MasterCustomerId", ordermasters[0].BillMasterCustomerId);
          }
        }

        // Posted values are copied onto the cached model before chooser models are updated. The
        // cancel handling below runs after this copy, so its reset is not overwritten by posted
        // values.
        Utility.CopyValues(context, vm);
        UpdateChooserVMs(vmPath, vm, context);
        
        // Cancel restores the order-level market and coupon codes, or empty strings if no order
        // master is stored. It also clears DiscountId and resets the flag, so the next call is not
        // treated as another cancel.
        if (context.IsCancelClicked)
        {
            OrderMasters ordermasters;
            ordermasters = this.State.Session.Get<OrderMasters>(pricingLineCallerVMKey + "_APIObj");

            if (ordermasters == null || ordermasters.Count == 0)
            {                
                vm.MarketCode = "";
                vm.CouponCode = "";
            }
            else
            {
                var order = ordermasters[0];
                vm.MarketCode = order.MarketCode;
                vm.CouponCode = order.CouponCode;
            }
            vm.DiscountId = "";
            vm.IsCancelClicked = false;
        }

        // Dashes in the path become dots, so "Order-Pricing" becomes "Order.Pricing"; a null or
        // empty path leaves VmPath unchanged.
        if (!string.IsNullOrEmpty(vmPath))
            vm.VmPath = vmPath.Replace("-", ".");

        //store changes to the view model in Session object
        this.State.Session.Set<PricingLineItems>(vmKey, vm);
        return vm;
    }

   /// <summary>
   /// Returns the detail model for one cancellation line. With persistState false this model is
   /// neither read from nor written to session, so it is rebuilt from the caller's cancellation
   /// order model on every call. Returns null when the caller model has no line with the posted
   /// OrderLineNumber.
   /// </summary>
   public CancellationLineDetail GetCancellationLineDetail(string vmPath, bool persistState, CancellationLineDetail contextData)
   {
     string vmKey = SessionKey + "." + contextData.ViewModelGuid;
    
     CancellationLineDetail storeObj = null;
     CancellationOrderVM cancellationOrderVM = null;
     CancellationDTO cancellationDTO = null;

     if (persistState)
       storeObj = this.State.Session.Get<CancellationLineDetail>(vmKey);

     if (storeObj == null)
     {
       // The parent cancellation order model is fetched under the caller GUID. The line found is
       // the list element itself, so setting its ViewModelGuid also changes the entry in the
       // parent's list.
       cancellationOrderVM = this.GetCancellationOrderVM(vmPath, persistState, new CancellationOrderVM { ViewModelGuid = contextData.CallerViewModelGuid });

       if (cancellationOrderVM != null)
       {
         if (cancellationOrderVM.CancellationLineDetailList.Any(line => line.OrderLineNumber == contextData.OrderLineNumber))
           storeObj = cancellationOrderVM.CancellationLineDetailList.First(l => l.OrderLineNumber == contextData.OrderLineNumber);
       }
       if (storeObj == null)
         return null;
       storeObj.ViewModelGuid = contextData.ViewModelGuid;
     }


     // When requested, the posted line values are pushed into the matching detail of the caller's
     // cancellation DTO, and the parent order model's line is refreshed to match.
     if( contextData.UpdateAPIObjAndLoadDetail == true)
     {
       bool isUpdated = false;
       string APIdtoKey = SessionKey + "." + storeObj.CallerViewModelGuid + "_APIDTO";
	   
       cancellationDTO = this.State.Session.Get<CancellationDTO>(APIdtoKey);

       if (cancellationDTO != null)
       {
         CancellationDetailDTO detailDTO = cancellationDTO.CancellationDetails.Find(line => line.OrderLineNumber == storeObj.OrderLineNumber); 
         // Find returns null when the DTO has no detail for this line, and that null is passed on
         // as it is; isUpdated stays false when no DTO is in session.
         isUpdated = this.UpdateCancelDetailDTO( detailDTO, contextData, storeObj, cancellationDTO.InvoiceCurrency);
         this.State.Session.Set<CancellationDTO>(vmKey + "_APIDTO", cancellationDTO);
       }

       string callerVMKey = SessionKey + "." + contextData.CallerViewModelGuid;

       // A null parent here means this line came from session. The parent is therefore read
       // directly from the caller key and its matching line updated from this one. When the parent
       // was fetched above, storeObj already is its list element.
       if (cancellationOrderVM == null)
       {
         cancellationOrderVM = this.State.Session.Get<CancellationOrderVM>(callerVMKey);

         if (cancellationOrderVM != null)
         {
           CancellationLineDetail orderViewDetail = null;

           if (cancellationOrderVM.CancellationLineDetailList.Any(line => line.OrderLineNumber == contextData.OrderLineNumber))
           {
             orderViewDetail = cancellationOrderVM.CancellationLineDetailList.First(l => l.OrderLineNumber == contextData.OrderLineNumber);
             Utility.CopyValues(storeObj, orderViewDetail, isUpdated);
           }
         }
       }

       if (cancellationOrderVM != null)
         this.State.Session.Set<CancellationOrderVM>(callerVMKey, cancellationOrderVM);
     }

     // Posted values are merged into the stored line only after the DTO and parent model have been
     // updated.
     Utility.CopyValues(contextData, storeObj);

     this.PopulateChooserDetails(ref contextData, ref storeObj, vmPath);

     // vmPath is dereferenced here without a null check, so callers must pass a non-null path.
     storeObj.VmPath = vmPath.Replace("-", ".");
     if (persistState)
       this.State.Session.Set<CancellationLineDetail>(vmKey, storeObj);

     return storeObj;
   }

   /// <summary>
   /// Runs a cancellation against the order stored in session. It syncs the posted line selections
   /// into the cancellation DTO, records answered validation questions and calls the cancellation
   /// helper. Remaining validation issues are returned on the model; a clean result marks the order
   /// cancelled and clears its session entries.
   /// </summary>
   public CancellationOrderVM ProcessCancellation(string vmPath, bool persistState, CancellationOrderVM contextData)
   {
     string vmKey = SessionKey + "." + contextData.ViewModelGuid;
     
     CancellationOrderVM vm = null;
     CancellationDTO cancellationDTO = null;
     OrderMasters orderMasters = null;
     OrderMaster ordermaster = null;
     OrderMaster ordermasterClone = null;
     List<string> respondedIssueKeys = new List<string>();
     CancellationHelper helper = Global.GetHelperObject<CancellationHelper>(TIMSS.Enumerations.NamespaceEnum.OrderInfo, "CancellationHelper");
     
     // All working objects live under this model's key with suffixes: "_APIObj" for the order
     // masters, "_APIObjClone" for their clone, "_APIDTO" for the cancellation DTO and
     // "_respondedIssueKeys" for the keys of issues already answered. A missing key list starts
     // empty.
     if (persistState)
     {
       vm = this.State.Session.Get<CancellationOrderVM>(vmKey);
       orderMasters = this.State.Session.Get<OrderMasters>(vmKey + "_APIObj");
       
       if (orderMasters != null && orderMasters.Count > 0)
         ordermaster = orderMasters[0] as OrderMaster;

       OrderMasters orderMastersClone = this.State.Session.Get<OrderMasters>(vmKey + "_APIObjClone");
       if (orderMastersClone != null && orderMastersClone.Count > 0)
         ordermasterClone = orderMastersClone[0] as OrderMaster;

	   
         cancellationDTO = this.State.Session.Get<CancellationDTO>(vmKey + "_APIDTO");
         respondedIssueKeys = this.State.Session.Get<List<string>>(vmKey + "_respondedIssueKeys") ?? new List<string>();
     }

     // The DTO and the order master are used without null checks in this branch, so a stored view
     // model must be stored together with them.
     if (vm != null)
     {

       // Posted selections reach vm through this copy, and the loops below read them from vm.
       Utility.CopyValues(contextData, vm);

	   //Mark the selected CancellationLineDetail lines for cancellation and unmark the others
       if (vm.CancellationLineDetailList.Any(s => s.IsSelected != true))
       {
         // A null IsSelected counts as not selected, since the test is != true. Lines without a
         // matching DTO detail are skipped.
         foreach (var notSelectedLine in vm.CancellationLineDetailList.Where(s => s.IsSelected != true))
         {
           var detail = cancellationDTO.CancellationDetails.FirstOrDefault(c => c.OrderLineNumber == notSelectedLine.OrderLineNumber);
           if (detail != null)
           {
             detail.IsSelectedForCancellation = false;
           }
         }
       }

       if (vm.CancellationLineDetailList.Any(s => s.IsSelected == true))
       {
         foreach (var selectedLine in vm.CancellationLineDetailList.Where(s => s.IsSelected == true))
         {
           var detail = cancellationDTO.CancellationDetails.FirstOrDefault(c => c.OrderLineNumber == selectedLine.OrderLineNumber);
           if (detail != null)
           {
             detail.IsSelectedForCancellation = true;
           }
         }
       }

       //Update order total field
       this.UpdateSelectedLineBalances(vm, cancellationDTO, helper, ordermaster, ordermasterClone, ref respondedIssueKeys, false);		   
       // Answers posted with the issues are copied onto the order master's validation issues.
       // Their keys are then added to the stored list, so AddNonRespondedVIsToVM can leave out
       // issues already answered on later rounds.
       this.sharedRepository.CopyValidationQuestionAnswersToAPI(contextData.Issues, ordermaster.ValidationIssues);

       var newlyRespondedIssueKeys = this.sharedRepository.GetRespondedIssueKeys(ordermaster.ValidationIssues);
       respondedIssueKeys.AddRange(newlyRespondedIssueKeys);

       // The helper works on the DTO, the order master and its clone; a null result or a null
       // ResultOrderMaster leaves vm's issues and success flag unchanged.
       CancellationProcessResult result = helper.ProcessCancellation(cancellationDTO, ordermaster, ordermasterClone);

       
       if (result != null)
       {
         if (result.ResultOrderMaster != null)
         {
           ordermaster = result.ResultOrderMaster;

           // Any validation issue on the returned order master means the cancellation is not
           // complete. The model then shows only unanswered issues, and the session state is kept
           // for the next submit.
           if (ordermaster.ValidationIssues != null && ordermaster.ValidationIssues.Count > 0)
           {
             vm.Issues.Clear();
             this.sharedRepository.AddNonRespondedVIsToVM(vm.Issues, ordermaster.ValidationIssues, respondedIssueKeys);
             vm.IsOrderCancelledSucessfully = false;
           }
           else
           {
             // Success removes the model and all four suffixed entries, so a later call finds no
             // session model and returns the posted model.
             vm.Issues.Clear();
             vm.IsOrderCancelledSucessfully = true;
             // Clear session key
             this.State.Session.Remove(vmKey);
             this.State.Session.Remove(vmKey + "_APIObj");
             this.State.Session.Remove(vmKey + "_APIObjClone");
             this.State.Session.Remove(vmKey + "_APIDTO");
             this.State.Session.Remove(vmKey + "_respondedIssueKeys");
           }
         }
       }
     }


     // vm is still null here when persistState is false or no cancellation view model was in
     // session, because only the session copy is ever assigned to vm; the posted model is then
     // returned, as ProcessRefund does.
     if (vm == null)
     {
       contextData.VmPath = vmPath.Replace("-", ".");
       return contextData;
     }
     vm.VmPath = vmPath.Replace("-", ".");
     //store changes to the view model in Session object
     if (persistState && !vm.IsOrderCancelledSucessfully)
     {
       this.State.Session.Set<CancellationOrderVM>(vmKey, vm);

       if(contextData.Issues.Any())
          this.State.Session.Set<List<string>>(vmKey + "_respondedIssueKeys", respondedIssueKeys);
       else
          this.State.Session.Remove(vmKey +"_respondedIssueKeys");

       this.State.Session.Set<OrderMasters>(vmKey + "_APIObj", orderMasters);
	   
	   this.State.Session.Set<CancellationDTO>(vmKey + "_APIDTO", cancellationDTO);
     }


     return vm;
   }
   
   
 /// <summary>
 /// Applies the header ship-to values to every posted line marked Selected, matched to stored lines
 /// by LineNumber. Does nothing when no model is in session.
 /// </summary>
 public void ApplyShippingLineItems(ShippingLineItems contextData)
 {
     string vmKey = SessionKey + "." + contextData.ViewModelGuid;

     ShippingLineItems viewModel = this.State.Session.Get<ShippingLineItems>(vmKey);
     if (viewModel == null) return;

     Utility.CopyValues(contextData, viewModel);

     foreach (var contexItem in contextData.LineItems.Where(x => x.Selected == true))
     {
      ShippingLineItem item = viewModel.LineItems.FirstOrDefault(x => x.LineNumber == contexItem.LineNumber);
      if (item == null) continue;

      item.ShipToMCID = viewModel.ShipToMCID;
      item.ShipToSCID = viewModel.ShipToSCID;
      item.ShipToCustomerName = viewModel.ShipToCustomerLabelName;
      item.SelectedAddressId = viewModel.SelectedAddressId;
      item.AddressTypeCode = viewModel.AddressTypeCode;
      item.ShipToAddress = viewModel.ShipToAddress;

      var shippingMethod = item.ShippingMethod;
        // The method changes only when the header has a non-empty method that differs from the
        // line's, so an empty header method leaves each line's method as it is. The description is
        // null when no entry in ShippingMethods has that code.
        if (!string.IsNullOrEmpty(viewModel.ShippingMethod) && shippingMethod != viewModel.ShippingMethod)
        {
            item.ShippingMethod = viewModel.ShippingMethod;
            item.IsShippingMethodChanged = true;
                      
            // Assign Shipping Method Description
              item.ShipMethodDescription = viewModel.ShippingMethods.Where(method => method.Code == viewModel.ShippingMethod).Select(method => method.Desc).FirstOrDefault();
        }
    }

     this.State.Session.Set<ShippingLineItems>(vmKey, viewModel);
 }

 /// <summary>
 /// Works like ApplyShippingLineItems, but only for the stored line whose LineNumber equals
 /// EditedLineNumber, read after the posted values are copied in. Returns without saving when that
 /// line is absent.
 /// </summary>
 public void ApplySingleShippingLineItems(ShippingLineItems contextData)
 {
     string vmKey = SessionKey + "." + contextData.ViewModelGuid;

     ShippingLineItems viewModel = this.State.Session.Get<ShippingLineItems>(vmKey);
     if (viewModel == null) return;

     Utility.CopyValues(contextData, viewModel);

     ShippingLineItem item = viewModel.LineItems.FirstOrDefault(x => x.LineNumber == viewModel.EditedLineNumber);

     if (item == null) return;

     item.ShipToMCID = viewModel.ShipToMCID;
     item.ShipToSCID = viewModel.ShipToSCID;
     item.ShipToCustomerName = viewModel.ShipToCustomerLabelName;
     item.SelectedAddressId = viewModel.SelectedAddressId;
     item.AddressTypeCode = viewModel.AddressTypeCode;
     item.ShipToAddress = viewModel.ShipToAddress;

     var shippingMethod = item.ShippingMethod;

     // Unlike the multi-line version, an empty string counts as a change. A line with method "A"
     // and an empty header method ends with an empty method and description and
     // IsShippingMethodChanged true; only null leaves the line alone.
     if (viewModel.ShippingMethod != null && shippingMethod != viewModel.ShippingMethod)
     {
         item.ShippingMethod = viewModel.ShippingMethod;
         item.IsShippingMethodChanged = true;

         // Assign Shipping Method Description
         if (viewModel.ShippingMethod == string.Empty)
         {
             item.ShipMethodDescription = string.Empty;
         }
         else
         {
             item.ShipMethodDescription = viewModel.ShippingMethods.Where(method => method.Code == viewModel.ShippingMethod).Select(method => method.Desc).FirstOrDefault();
         }
     }
   
     this.State.Session.Set<ShippingLineItems>(vmKey, viewModel);
 }
 }
}
