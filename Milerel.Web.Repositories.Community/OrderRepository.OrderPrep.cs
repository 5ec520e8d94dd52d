using Milerel.Web.Models.Generated;
using Milerel.Web.Models.Generated.Order;
using Milerel.Web.Models.Shared;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.Repositories.Shared;
using System.Data;
using System;
using System.Linq;
using System.Text;
using System.Collections.Generic;
using Milerel.Web.Models.Community.Order;
using Milerel.Web.Repositories.Community.Interfaces;
using IOrderRepository = Milerel.Web.Repositories.Community.Interfaces.IOrderRepository;
using Milerel.API.Generated.OrderInfo;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Models.Core;
using Milerel.Web.Common;
using TIMSS.SqlObjects;
using Milerel.API.Core;
using Utility = Milerel.Web.Models.Core.Utility;

namespace Milerel.Web.Repositories.Community
{
  /// <summary>
  /// Repository class for Order entity.
  /// </summary>
  public partial class OrderRepository : Milerel.Web.Repositories.Generated.OrderRepository, IOrderRepository
  {
    #region "Order Prep"

    /// <summary>
    /// Executes the SP to load the Rate Code/Options for the Products except for the Membership Products and Products having Rate Structure as NONE.
    /// </summary>
    /// <param name="productIds"> Selected ProductIds </param>
    /// <param name="context"> OrderPrepAdditionalInfo  </param>
    /// <returns> common rate code if the products have common rate code</returns>
    private DataSet ExecuteOrderPrepRateCodeSP(string productIds, OrderPrepAdditionalInfo context)
    {
      IStoredProcedureRequest request = null;
      DataSet dataSet = null;

      request = new StoredProcedureRequest("USR_USP_Y_RETURN_RATECODE");


      request.InvocationParameters.Add(new StoredProcedureParameterItem("IP_PRODUCT_ID", productIds, ParameterDirection.Input));
      request.InvocationParameters.Add(new StoredProcedureParameterItem("IP_RATE_STRUCTURE", context.DRATATIXRateStructure, ParameterDirection.Input));
      dataSet = Milerel.API.Community.OrderInfo.CommunityOrderCommon.HelperObject.ExecuteStoredProcedure(new BusinessContext(context.UserID, context.ORGID, context.ORGUNITID), request);
      return dataSet;
    }


    /// <summary>
    /// Fills the order prep additional data.
    /// </summary>
    /// <param name="type">The type.</param>
    /// <param name="sessionKey">The session key.</param>
    /// <param name="OrderPrepAdditionalData">The order prep additional data.</param>
    /// <param name="context">The current context.</param>
    /// <returns></returns>
    public object FillOrderPrepAdditionalData(string type, string sessionKey, OrderPrepAdditionalInfo OrderPrepAdditionalData, OrderPrepVM context)
    {
      if (OrderPrepAdditionalData == null)
      {
        OrderPrepAdditionalData = new OrderPrepAdditionalInfo();
        OrderPrepAdditionalData.OrderNumber = context.OrderNumber;
        OrderPrepAdditionalData.OrderDate = context.OrderDate;
        OrderPrepAdditionalData.CallerViewModelGuid = context.ViewModelGuid;

      }

      // Rate structures are reloaded only when the set of product ids changes, so the saved lists
      // and the calculation method are kept between calls for the same products.
      if (!string.Equals(OrderPrepAdditionalData.ProductIds, context.ProductIds))
      {
        OrderPrepAdditionalData.DRATATIXRateStructureList = new List<LookUpTypeViewModel>();
        OrderPrepAdditionalData.ProductIds = context.ProductIds;

        DataSet ds = ExecuteOrderPrepRateStructureSP(context.ProductIds, context);
        foreach (DataRow row in ds.Tables[0].Rows)
        {
          OrderPrepAdditionalData.DRATATIXRateStructureList.Add(new LookUpTypeViewModel() { Code = Convert.ToString(row["Code"]), Desc = Convert.ToString(row["Description"]) });
        }

        // Rate codes depend on a chosen rate structure. With none chosen, the rate code list stays
        // as it was.
        if (!string.IsNullOrEmpty(context.RateStructure))
        {
          OrderPrepAdditionalData.DRATATIXRateCodeList = GetOrderPrepRateCodes(OrderPrepAdditionalData);
        }
        // Reset to PERCENTAGE only when the products change, so a method picked for the same
        // products is kept.
        OrderPrepAdditionalData.CalculationMethod = "PERCENTAGE";
      }

      OrderPrepAdditionalData.BillToCoPayPaymentTypes = GetCodeListByProperty(context.UserID, context.ORGID, context.ORGUNITID, "CommunityInfo.DRATATIXCccOrdsplitBillings.DRATATIXPrimaryCopayTypeCode").Collection;
      var gradeList = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId), "MTG", "USR_SCHOOLGRADE");
      // The stored grade list is cleared and filled again on every call.
      OrderPrepAdditionalData.DRATATIXGradeList.Clear();
      foreach (var grade in gradeList)
        OrderPrepAdditionalData.DRATATIXGradeList.Add(new LookUpTypeViewModel() { Code = grade.Code, Desc = grade.Description });
      OrderPrepAdditionalData.DRATATIXDiscountReasonCodeList = GetCodeListByProperty(context.UserID, context.ORGID, context.ORGUNITID, "OrderInfo.OrderDetails.DRATATIXDiscountReasonCode").Collection;
      OrderPrepAdditionalData.BeginDate = new DateTime?(Global.ServerDateTime.Date);
      // The key must match the one GetOrderPrepAdditionalModel reads for the "ProgDesi" type.
      State.Session.Set(sessionKey + "_ProgramDecisions", OrderPrepAdditionalData);
      return OrderPrepAdditionalData;
    }

    /// <summary>
    /// Gets the order prep rate codes.
    /// </summary>
    /// <param name="context">The context.</param>
    /// <returns></returns>
    public List<LookUpTypeViewModel> GetOrderPrepRateCodes(OrderPrepAdditionalInfo context)
    {
      List<LookUpTypeViewModel> rateCodes = new List<LookUpTypeViewModel>();
      // With no product ids or no rate structure, the stored procedure is skipped and an empty
      // list is returned.
      if (!string.IsNullOrEmpty(context.ProductIds) && !string.IsNullOrEmpty(context.DRATATIXRateStructure))
      {
        DataSet ds = ExecuteOrderPrepRateCodeSP(context.ProductIds, context);
        foreach (DataRow row in ds.Tables[0].Rows)
        {
          rateCodes.Add(new LookUpTypeViewModel() { Code = Convert.ToString(row["RATE_CODE"]), Desc = Convert.ToString(row["DESCR"]) });
        }
      }
      return rateCodes;
    }

    /// <summary>
    /// Gets the Order Entry additional model.
    /// </summary>
    /// <param name="type">The type.</param>
    /// <param name="sessionKey">The session key.</param>
    /// <returns></returns>
    public object GetOrderPrepAdditionalModel(string type, string sessionKey)
    {
      object orderPrepAdditionalData = null;
      // Any type other than "ProgDesi" returns null.
      switch (type)
      {
        case "ProgDesi":
          orderPrepAdditionalData = State.Session.Get<OrderPrepAdditionalInfo>(sessionKey + "_ProgramDecisions");
          break;
      }
      return orderPrepAdditionalData;
    }

    /// <summary>
    /// Gets the model to be rendered in Order Prep view.
    /// </summary>
    /// <param name="vmPath">The vm path.</param>
    /// <param name="context">of OrderPrepVM taht contains values from FxUrl or key session.</param>
    /// <returns>The new instance of OrderPrepVM.</returns>
    public OrderPrepVM GetOrderPrepModel(string vmPath, OrderPrepVM context)
    {
      OrderMaster orderMaster = null;
      string sessionKeyForContext = SessionKey + "." + context.ViewModelGuid;

      // Runs first so that a changed participant is validated and priced in the session API object
      // before the order entry model is built from it.
      OrderPrepUpdateParticipant(context);

      //Filling the OrderEntryModel with OrderEntryModel saved while loading the saved order.
      if ((context.IsComingFromQusFlow || context.IsChildcareBillingWorkflow) || context.ReloadFromSession == true)
        State.Session.Set(sessionKeyForContext, State.Session.Get<OrderEntryModel>(sessionKeyForContext + "_OrderEntryModel"));

      OrderEntryModel newOrderEntryModelFromContext = new OrderEntryModel();
      //Updating the OrderEntryModel to retrieve the updated Order from API.
      OrderPrepUpdateOrderEntryModel(context, newOrderEntryModelFromContext);

      OrderEntryModel orderEntryModel = GetOrderEntryModel(vmPath, newOrderEntryModelFromContext);

      // The order entry model may carry a different guid than the context, so the prep view model,
      // the API object and the saved-order flag are read and written under this key.
      string sessionKey = SessionKey + "." + orderEntryModel.ViewModelGuid;

      OrderPrepVM orderPrepVM = State.Session.Get<OrderPrepVM>(sessionKey + "_OrderPrep");

      OrderMasters orders = State.Session.Get<OrderMasters>(sessionKey + "_APIObj");
      // Assumes GetOrderEntryModel has stored the order collection under this key with at least
      // one order.
      orderMaster = orders[0];

      //Loading Order Prep object for First Time.
      if (orderPrepVM == null)
      {
        orderPrepVM = OrderPrepUpdateOrderPrepVMFromOrderApi(orderMaster, orderPrepVM);
      }
      //Update the Order Prep Line collection if there is any new line added.
      else if (orderPrepVM.AllOrderPrepLines.Count != orderEntryModel.LineItems.Count)
      {
        OrderPrepUpdateOrderPrepVMFLineItemsFromOrderApi(orderMaster, orderPrepVM);
        // The shown lines are filtered again below, so added lines appear and removed ones go.
        orderPrepVM.OrderPrepLines = null;
      }
      OrderPrepResetFilter(orderPrepVM, context);
      string postAction;
      //apply any filter done by user prior to refrsh like grouping, filter etc.
      FilterOrderPrepLines(context, orderPrepVM, out postAction);

      Utility.CopyValues(context, orderPrepVM);

      //For Saved Order - Just to Make Sure it's OrderPrepVM marked to display Banner for Saved Order.
      if (orderPrepVM.IsSavedOrder)
      {
        State.Session.Set(sessionKeyForContext + "_OrderPrepSavedOrder", true);
        State.Session.Set(sessionKey + "_OrderPrepSavedOrder", true);
      }

      //Mark to Display Banner for Saved Order.
      if (State.Session.Get<bool>(sessionKeyForContext + "_OrderPrepSavedOrder") || State.Session.Get<bool>(sessionKey + "_OrderPrepSavedOrder"))
        orderPrepVM.IsSavedOrder = true;

      OrderPrepUpdateOrderPrepModel(orderMaster, orderEntryModel, orderPrepVM);

      //This is called after the order prep model  is updated since the filtering of the shipto and billto record types from the context is done in the Update model method.
      OrderPrepCheckAndBindBillShipAddressList(context, orderPrepVM);

      //Binds the product class & subsystem filter list.
      OrderPrepBindFilterList(orderPrepVM);

      //Bind options for ratestructure. 
      OrderPrepBindRateStructure(context, orderPrepVM, postAction);

      //Populate the user action collection based on order status.
      OrederPrepUpdateActionList(orderPrepVM);

      orderPrepVM.GenericLookUpViewModel = GetXMLGenericLookUpViewModel(string.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : vmPath + ".GenericLookUpControlView", false, context.GenericLookUpViewModel);
      orderPrepVM.GenericLookUpViewModel.CallerViewModelGuid = orderPrepVM.ViewModelGuid;
      // The tick count is added so the browser does not show a cached copy of a changed image.
      // Record type "I" is used when none is set.
      orderPrepVM.BillToImageUrl = Utils.GetImageUrl(orderPrepVM.BillToImageId, orderPrepVM.BillToRecordType ?? "I") + "?Bust=" + DateTime.Now.Ticks;
      orderPrepVM.ShipToImageUrl = Utils.GetImageUrl(orderPrepVM.ShipToImageId, orderPrepVM.ShipToRecordType ?? "I") + "?Bust=" + DateTime.Now.Ticks;

      // Issues are rebuilt from the API object on each load, so answers held only in the view
      // model are replaced.
      orderPrepVM.Issues.Clear();
      orderPrepVM.Issues.AddRange(Enumerable.Range(0, orderMaster.ValidationIssues.Count).Select(i => orderMaster.ValidationIssues[i])
                                                     .Select(validationIssue => new SharedRepository().ConvertValidationIssue(validationIssue)));

      State.Session.Set(sessionKey + "_OrderPrep", orderPrepVM);
      State.Session.Set(sessionKey + "_OrderEntryModel", orderEntryModel);
      orderPrepVM.VmPath = vmPath;
      return orderPrepVM;
    }

    /// <summary>
    /// Saves the Order Prep
    /// </summary>
    /// <param name="vmPath">The vm path.</param>
    /// <param name="context">The context.</param>
    /// <returns>
    /// save status
    /// </returns>
    public bool SaveOrderPrep(string vmPath, OrderPrepVM context)
    {
      string sessionKey = SessionKey + "." + context.ViewModelGuid;
      OrderPrepVM orderPrepVM = State.Session.Get<OrderPrepVM>(sessionKey + "_OrderPrep");
      OrderMasters orders = State.Session.Get<OrderMasters>(sessionKey + "_APIObj");
      // Keys of issues already answered let the save go past them. The list starts empty when none
      // were stored.
      List<string> respondedIssueKeys = State.Session.Get<List<string>>(sessionKey + "_respondedIssueKeys") ?? new List<string>();

      // The posted values are copied into the stored view model before PO number and order method
      // are pushed to the API order.
      Utility.CopyValues(context, orderPrepVM);

      OrderMaster orderMaster = orders[0];
      orderMaster.PONumber = orderPrepVM.PONo;
      orderMaster.OrderMethodCode = orderPrepVM.OrderMethod;

      if (sharedRepository.SaveBusinessObjectCollection(orderPrepVM, orders, respondedIssueKeys))
      {
        // The recent-item label is the bill-to name and the order date, joined by ";".
        Milerel.BusinessHelper.RecentItemHistory.SaveRecentItemsForUser(new BusinessContext(context.UserID, context.ORGID, context.ORGUNITID), "Order", orderPrepVM.BillToLabelName + ";" + orderPrepVM.OrderDate.ToString("MM/dd/yyyy"), orderPrepVM.OrderNumber);
        context.OrderNumber = orderPrepVM.OrderNumber;
        State.Session.Set(sessionKey + "_OrderPrepSavedOrder", true); //Mark for the sticky banner of Saved order Details
        return true;
      }

      // On a failed save, the view model and the API object, with their new issues, are stored
      // again so the member can answer them.
      State.Session.Set(sessionKey + "_OrderPrep", orderPrepVM);
      State.Session.Set(sessionKey + "_APIObj", orders);

      //Preserve the issues responded/handled. 
      //Will be used to ignore issues having responses so that the save can be done, can then move to next issue collection
      if (orderPrepVM.Issues.Any())
        State.Session.Set(sessionKey + "_respondedIssueKeys", respondedIssueKeys);
      else
        State.Session.Remove(sessionKey + "_respondedIssueKeys");

      return false;
    }

    /// <summary>
    /// Gets the order prep validation issues.
    /// </summary>
    /// <param name="vmPath">The vm path.</param>
    /// <param name="context">The context.</param>
    /// <param name="saveEnventName">Name of the save envent.</param>
    /// <returns></returns>
    public ResponsesContainerViewModel GetOrderPrepValidationIssues(string vmPath, OrderPrepVM context, string saveEnventName)
    {
      string sessionKey = SessionKey + "." + context.ViewModelGuid;
      OrderPrepVM orderPrepVM = State.Session.Get<OrderPrepVM>(sessionKey + "_OrderPrep");
      OrderMasters ordersAPIOBJ = State.Session.Get<OrderMasters>(sessionKey + "_APIObj");
      OrderMaster orderMaster = ordersAPIOBJ[0];

      //Looking for the first time, build the collection of OrderDetail having Issue, then look for other one by one
      if (String.IsNullOrEmpty(context.OrderLinesWithValidation))
      {
        // Every entry is written with a leading comma and the first character is removed below,
        // which gives "3,7,9". When no line has issues the value stays empty, and the next call
        // builds the list again.
        StringBuilder orderLinesWithValidation = new StringBuilder();
        foreach (OrderDetail orderDetail in orderMaster.Details)
        {
          if (orderDetail.ValidationIssuesForMe.Count > 0)
            orderLinesWithValidation.AppendFormat(",{0}", orderDetail.OrderLineNumber);
        }

        if (orderLinesWithValidation.Length > 0)
          context.OrderLinesWithValidation = orderLinesWithValidation.Remove(0, 1).ToString();
      }
      //For next Issue, just sync the respond done by user for previous one
      else
      {
        int nextLineNo = 0;
        List<string> lineNos = context.OrderLinesWithValidation.Split(',').ToList();
        if (lineNos.Count > 0)
        {
          // Convert.ToInt16 throws on a line number above 32767 or on an entry that is not a
          // number. The value read here is not used later, since the line is only removed from the
          // list.
          nextLineNo = Convert.ToInt16(lineNos[0]);
          lineNos.RemoveAt(0);
        }

        //Issues returns by the Validation issue control is actually copy of ValidationIssues attribute of OrderPrepVM ; do not loop through original collection while making changes to it.
        //Copy back the updated Validation Issues (which has user's response) to the Orders API object so that it can be given back to API on submission. 
        sharedRepository.CopyValidationQuestionAnswersToAPI(context.Issues, ordersAPIOBJ.ValidationIssues);

        //update original list in OrderPrepVM with updated issue, by traversing copy back
        for (int index = context.Issues.Count - 1; index >= 0; index--)
        {
          BaseIssueViewModel tempIssues = context.Issues[index];

          BaseIssueViewModel issueToReplace = orderPrepVM.Issues.Where(x => x.IssueKey == tempIssues.IssueKey).FirstOrDefault();
          orderPrepVM.Issues.Remove(issueToReplace);
          orderPrepVM.Issues.Add(tempIssues);
        }

        context.OrderLinesWithValidation = lineNos.Count > 0 ? String.Join(",", lineNos) : String.Empty;
      }

      //when every related issues are marked for mbr eddit, issue will be 0
      //left with context.OrderLinesWithValidation, other issues related to transaction ; but no issues are present; issue is null for transation
      int nextLineNoWithIssueCollection = 0;
      // A null or empty list splits to one empty entry, so TryParse leaves the line number at 0
      // and the method returns null.
      List<string> lineNosWithIssueCollection = (context.OrderLinesWithValidation ?? string.Empty).Split(',').ToList();
      if (lineNosWithIssueCollection.Count > 0)
      {
        int.TryParse(lineNosWithIssueCollection[0], out nextLineNoWithIssueCollection);   
      }

      if (nextLineNoWithIssueCollection > 0)
      {
        // Assumes the line number came from this order's details. A line that is missing gives
        // null, and the reads below then throw.
        OrderDetail nextOrderDetail = orderMaster.Details.Cast<OrderDetail>().Where(od => od.OrderLineNumber == nextLineNoWithIssueCollection).FirstOrDefault();

        List<BaseIssueViewModel> alerts = new List<BaseIssueViewModel>();
        alerts.AddRange(Enumerable.Range(0, nextOrderDetail.ValidationIssuesForMe.Count).Select(i => new { i, issue = nextOrderDetail.ValidationIssuesForMe[i] })
                                                     .Select(a => sharedRepository.ConvertValidationIssue(a.issue)));
        /*Create the ResponsesContainerViewModel and set its Issues property too; other properties are to retain incoming value for display purpose */
        ResponsesContainerViewModel ResponsesContainer = new ResponsesContainerViewModel();
        ResponsesContainer.VmPath = vmPath.Replace("-", ".") + ".ResponsesContainer";
        ResponsesContainer.SaveEventName = ResponsesContainer.VmPath + "." + saveEnventName;
        ResponsesContainer.CancelEventName = ResponsesContainer.VmPath + ".RefreshOrderPrep";
        ResponsesContainer.BusinessViewModelGuid = context.ViewModelGuid;
        ResponsesContainer.Issues = alerts;
        ResponsesContainer.DisplayIssuePerOrderLine = true;
        ResponsesContainer.OrderNumber = orderMaster.OrderNumber;
        ResponsesContainer.OrderDateString = orderMaster.OrderDate.ToShortDateString();
        ResponsesContainer.Participant = nextOrderDetail.ShipCustomer.LabelName;
        ResponsesContainer.ProductDescription = nextOrderDetail.Description;
        ResponsesContainer.GradeDesc = nextOrderDetail.DRATATIXPreferences != null ? nextOrderDetail.DRATATIXPreferences.GetCodeDetail("DRATATIXGrade").Description : string.Empty;
        ResponsesContainer.OrderLineNo = nextOrderDetail.OrderLineNumber;
        ResponsesContainer.OrderLinesWithValidation = context.OrderLinesWithValidation;
        // The count includes the line being shown, so the number on the button is the lines still
        // waiting after this one: "12,15,20" shows "Save (2)".
        ResponsesContainer.SaveButtonText = lineNosWithIssueCollection.Count > 1 ? string.Format("Save ({0})", lineNosWithIssueCollection.Count - 1) : "Save";
        ResponsesContainer.LineNumberForMbrEdit = context.SelectedOrderLineNum;
        return ResponsesContainer;
      }

      return null;
    }

    /// <summary>
    /// Updates order prep participant.
    /// </summary>
    /// <param name="context">The context.</param>
    private void OrderPrepUpdateParticipant(OrderPrepVM context)
    {
      // Does nothing without a participant. Otherwise every selected line gets the new ship
      // customer.
      if (!string.IsNullOrEmpty(context.ParticipantMCID))
      {
        string sessionKey = SessionKey + "." + context.ViewModelGuid;
        OrderPrepVM orderPrepVM = State.Session.Get<OrderPrepVM>(sessionKey + "_OrderPrep");
        OrderMasters orderMasters = State.Session.Get<OrderMasters>(sessionKey + "_APIObj");
        OrderMaster orderMaster = orderMasters[0];
        bool doValidationAndCalculation = false;
        foreach (OrderPrepLineItemVM item in orderPrepVM.AllOrderPrepLines)
        {
          if (item.IsSelected)
          {
            var orderDetail = orderMaster.Details.Cast<OrderDetail>().Where(od => od.OrderLineNumber == item.OrderLineNumber).FirstOrDefault();
            // Checks for a change before the participant is set, so the order is validated and
            // priced again only when at least one selected line really changed participant.
            if (orderDetail.ShipMasterCustomerId != context.ParticipantMCID)
              doValidationAndCalculation = true;
            // Assumes each selected prep line has a matching order detail. A missing detail gives
            // null and this throws.
            orderDetail.SetShipCustomer(context.ParticipantMCID, context.ParticipantSCID);
          }
        }
        if (doValidationAndCalculation)
          orderMaster.ValidateOrderAndCalculatePrice();
        State.Session.Set(sessionKey + "_APIObj", orderMasters);
      }
    }

    /// <summary>
    /// Binds filter lists.
    /// </summary>
    /// <param name="viewModel">The view model.</param>
    private void OrderPrepBindFilterList(OrderPrepVM viewModel)
    {
      if (viewModel.AllOrderPrepLines != null)
      {
        viewModel.FilterProductClassAndSubystemCodeList = new List<LookUpTypeViewModel>();
        viewModel.FilterParticipantList = new List<LookUpTypeViewModel>();
        foreach (OrderPrepLineItemVM item in viewModel.AllOrderPrepLines)
        {
          // The codes are "class|subsystem" pairs such as "CLS|MTG", each added once, with the
          // first label kept.
          if (!viewModel.FilterProductClassAndSubystemCodeList.Any(x => x.Code == string.Format("{0}|{1}", item.ProductClassCode, item.Subsystem)))
            viewModel.FilterProductClassAndSubystemCodeList.Add(new LookUpTypeViewModel() { Desc = string.Format("{0} - {1}", item.ProductClass, item.Subsystem), Code = string.Format("{0}|{1}", item.ProductClassCode, item.Subsystem) });
          if (!string.IsNullOrEmpty(item.Participant) && !viewModel.FilterParticipantList.Any(x => x.Code == item.Participant))
            viewModel.FilterParticipantList.Add(new LookUpTypeViewModel() { Desc = item.Participant, Code = item.Participant });
        }
      }
    }


    /// <summary>
    /// Checks for order leval shipto/billto records and binds address list.
    /// This is called after the order prep model  is updated since the filtering of the shipto and billto record types from the context is done in the Update model method.
    /// </summary>
    /// <param name="context">Current context.</param>
    /// <param name="viewModel">New model.</param>
    private void OrderPrepCheckAndBindBillShipAddressList(OrderPrepVM context, OrderPrepVM viewModel)
    {
      long defaultShipAddressId = 0;
      long defaultBillAddressId = 0;

      // The address list is loaded only once per view model. The ship-to default comes from the
      // customer's ship-to flagged address.
      if (viewModel.ShipToAddressList == null && !string.IsNullOrEmpty(viewModel.ShipToMCID))
      {
        viewModel.ShipToAddressList = OrderPrepGetAddressList(viewModel, viewModel.ShipToMCID, viewModel.ShipToSCID, out defaultShipAddressId, out defaultBillAddressId);
        viewModel.ShipToAddressId = defaultShipAddressId;
      }
      // When bill-to and ship-to are the same customer, the ship-to list is reused,
      // so the addresses are not read twice.
      if (!string.IsNullOrEmpty(viewModel.ShipToMCID) && viewModel.ShipToMCID == viewModel.BillToMCID)
      {
        viewModel.BillToAddressList = viewModel.ShipToAddressList;
        if (defaultBillAddressId != 0)
          viewModel.BillToAddressId = defaultBillAddressId;
      }
      else if (viewModel.BillToAddressList == null && !string.IsNullOrEmpty(viewModel.BillToMCID))
      {
        viewModel.BillToAddressList = OrderPrepGetAddressList(viewModel, viewModel.BillToMCID, viewModel.BillToSCID, out defaultShipAddressId, out defaultBillAddressId);
        viewModel.BillToAddressId = defaultBillAddressId;
      }
    }

    /// <summary>
    /// Orders the prep get address list.
    /// </summary>
    /// <param name="context">The context.</param>
    /// <param name="mcid">The mcid.</param>
    /// <param name="scid">The scid.</param>
    /// <param name="defaultShipAddressId">The default ship address id.</param>
    /// <param name="defaultBillAddressId">The default bill address id.</param>
    /// <returns></returns>
    private List<LookUpTypeViewModel> OrderPrepGetAddressList(OrderPrepVM context, string mcid, int scid, out long defaultShipAddressId, out long defaultBillAddressId)
    {
      // -1 means no flagged address. With several flagged addresses, the last one read wins.
      defaultShipAddressId = -1;
      defaultBillAddressId = -1;
      Milerel.API.Generated.CustomerInfo.CustomerAddressDetails cad = (Milerel.API.Generated.CustomerInfo.CustomerAddressDetails)Global.GetCollectionReadOnly(new BusinessContext(context.UserID, context.ORGID, context.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "CustomerAddressDetails");
      cad.Filter.Add("MasterCustomerId", mcid);
      cad.Filter.Add("SubCustomerId", scid.ToString());
      cad.Fill();
      List<LookUpTypeViewModel> addressList = new List<LookUpTypeViewModel>();
      foreach (Milerel.API.Generated.CustomerInfo.CustomerAddressDetail address in cad)
      {
        if (address.ShipToFlag)
          defaultShipAddressId = address.CustomerAddressId;

        if (address.BillToFlag)
          defaultBillAddressId = address.CustomerAddressId;

        // Line breaks in the formatted address become spaces, so each address fits on one dropdown
        // line.
        addressList.Add(new LookUpTypeViewModel() { Desc = (address.GetCodeDetail("AddressTypeCode").Description + " : " + address.Address.FormattedAddress).Replace("\r\n", " "), Code = Convert.ToString(address.CustomerAddressId) });
      }
      return addressList;
    }

    /// <summary>
    /// Updates the order status.
    /// </summary>
    /// <param name="context">The context.</param>
    public void OrderPrepUpdateOrderStatus(OrderPrepVM context)
    {
      OrderEntryModel contextModel = new OrderEntryModel();
      OrderPrepUpdateOrderEntryModel(context, contextModel);
      UpdateOrderStatus(contextModel);
    }

    /// <summary>
    /// Orders the prep add product.
    /// </summary>
    /// <param name="contextData">The context data.</param>
    /// <returns></returns>
    public List<AddProductInfo> OrderPrepAddProduct(OrderPrepVM contextData)
    {
      List<AddProductInfo> productInfo = new List<AddProductInfo>();
      bool anyMultipleProduct;
      var products = GetProductDetails(contextData.UserID, contextData.ORGID, contextData.ORGUNITID,  contextData.ProductCode, true, out anyMultipleProduct);
      // Gives the product id only when the code matches exactly one product. Otherwise the id is
      // -1 and the quantity is the number of matches, with 0 meaning none.
      productInfo.Add(new AddProductInfo() { ProductId = products.Count == 1 ? products[0].ProductId : -1, ProductQty = products.Count });
      contextData.IsAddingManyProducts = false;
      return productInfo;
    }

    #endregion
  }
}
