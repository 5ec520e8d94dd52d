/*
 * Saves the order prep and program decisions choices into the order held in session, and builds
 * the program decisions model. Session entries are keyed by SessionKey, a dot and a view model
 * guid, with the suffixes "_OrderPrep" for the prep view model, "_APIObj" for the order master
 * list and "_ProgramDecisions" for the additional info model. GetOrderPrepAdditionalInformation
 * fills the additional info model and stores it under "_ProgramDecisions". SaveAdditionalInfo
 * copies the posted values onto the selected order details, reprices when a priced field changed,
 * and writes all three entries back. The save-and-load methods call SaveAdditionalInfo first and
 * then open the bank draft, card or copayor lookup view.
 */
using Milerel.API.Base.Lookups;
using Milerel.API.Community.OrderInfo;
using Milerel.API.Core;
using Milerel.API.Generated.CommunityInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.Logging;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Community.Order;
using Milerel.Web.Models.Generated.Order;
using Milerel.Web.Models.Shared.CustomerEft;
using Milerel.Web.Models.Shared.CustomerCreditCard;
using Milerel.Web.Repositories.Community.Interfaces;
using Milerel.Web.Repositories.Generated;
using Milerel.Web.Repositories.Shared;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.UI.Action;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using TIMSS.SqlObjects;
using OrderDetail = Milerel.API.Generated.OrderInfo.OrderDetail;
using OrderMaster = Milerel.API.Generated.OrderInfo.OrderMaster;


namespace Milerel.Web.Repositories.Community
{
    public partial class OrderRepository : Milerel.Web.Repositories.Generated.OrderRepository, IOrderRepository
    {
        #region Order Prep
        /// <summary>
        /// Deletes the selected line from Order Prep.
        /// </summary>
        /// <param name="contextData">The context data.</param>
        public void OrderPrepDeleteLine(OrderPrepVM contextData)
        {
            // The key is built from the prep screen's own guid, so "_OrderPrep" under it is the
            // prep view model this screen stored.
            var sessionKeyCaller = this.SessionKey + "." + contextData.ViewModelGuid;
            var sessionVM = GetOrderPrepModel(null, contextData);
            var callerOrderEntryModel = new OrderEntryModel { ViewModelGuid = contextData.ViewModelGuid, SelectedOrderLineNum = contextData.SelectedOrderLineNum };
            // The delete runs through the order entry logic using a new OrderEntryModel that
            // carries only the guid and the selected line number. Its boolean result decides
            // whether the session copy is touched.
            var deletedOrderLine = this.DeleteOrderLine(callerOrderEntryModel);

            if (deletedOrderLine)
            {
                // Only the first prep line with the selected number is removed. If none matches,
                // FirstOrDefault yields null and the list is left unchanged.
                sessionVM.AllOrderPrepLines.Remove(sessionVM.AllOrderPrepLines.Where(x => x.OrderLineNumber == contextData.SelectedOrderLineNum).FirstOrDefault());
                // The changed view model is written back so later reads of "_OrderPrep" no longer
                // show the deleted line.
                this.State.Session.Set(sessionKeyCaller + "_OrderPrep", sessionVM);
            }
        }

        /// <summary>
        /// Gets the list of Rate Structures from the Order Master lookup.
        /// </summary>
        /// <param name="context">OrderPrep VM.</param>
        /// <param name="viewModel">OrderPrep VM.</param>
        private void OrderPrepBindRateStructure(OrderPrepVM context, OrderPrepVM viewModel, string productIds)
        {
            // The list is replaced on each call so codes from an earlier bind do not remain. It
            // stays empty when the lookup returns nothing.
            viewModel.RateStructureList = new List<LookUpTypeViewModel>();
            var extraParams = new Dictionary<string, object>();
            extraParams.Add("OrganizationId", context.ORGID);
            extraParams.Add("OrganizationUnitId", context.ORGUNITID);

            // Rate structures come from the order master code lookup. The organisation and unit
            // from context are passed both in the business context and as extra parameters.
            ICodeItemList rsList = LookupManager.GetCodeList(new BusinessContext(context.UserID, context.ORGID, context.ORGUNITID), LookupEnums.LookupType.None, "OrderInfo.OrderMasters.RateStructure", extraParams);
            
            if (rsList != null && rsList.CodeList.Count > 0)
            {
                foreach (ICodeItemEntry rs in rsList.CodeList)
                {
                    viewModel.RateStructureList.Add(new LookUpTypeViewModel { Code = rs.Code, Desc = rs.Description });
                }
            }
        }

        /// <summary>
        /// Calls the Stored Procedure to get the Data as per Product IDs.
        /// </summary>
        /// <param name="productIds">The product ids.</param>
        /// <param name="context">The context.</param>
        /// <returns></returns>
        private DataSet ExecuteOrderPrepRateStructureSP(string productIds, OrderPrepVM context)
        {
            IStoredProcedureRequest request = null;
            DataSet result = null;
            // The product ids go to the procedure as one string input parameter. The DataSet from
            // the helper is returned as it is.
            request = new StoredProcedureRequest("USR_USP_Y_RETURN_RATESTRUCTURE");
            request.InvocationParameters.Add(new StoredProcedureParameterItem("IP_PRODUCT_ID", productIds, ParameterDirection.Input));
            result = CommunityOrderCommon.HelperObject.ExecuteStoredProcedure(new BusinessContext(context.UserID, context.ORGID, context.ORGUNITID), request);
            return result;
        }

        /// <summary>
        /// Loads the Customer EFT Screen, after saving the Additional Info.
        /// </summary>
        /// <param name="contextData">The context data.</param>
        /// <returns></returns>
        public CustomerEftVM SaveAdditionalInfoAndLoadEFT(string vmPath, bool persistState, OrderPrepAdditionalInfo contextData)
        {
            // The additional info is saved first so the bank draft screen opened next works from
            // the updated order in session.
            OrderPrepAdditionalInfo returnData = this.SaveAdditionalInfo(vmPath, contextData);

            // A missing path falls back to the program decisions path. The view name is then
            // formed by appending "-CustomerEFTAddOrEdit", e.g.
            // "Order.OrderPrep.MakeProgramDecisions-CustomerEFTAddOrEdit".
            if (string.IsNullOrEmpty(vmPath))
            {
                vmPath = "Order.OrderPrep.MakeProgramDecisions";
            }

            (sharedRepository as SharedRepository).State = this.State;
            // The shared repository has just been given this repository's State, so it works on
            // the same session. The caller guid lets the bank draft view return to this screen.
            contextData.CustomerEftVM.CallerViewModelGuid = contextData.ViewModelGuid;
            return sharedRepository.GetAddCustomerEftVM(vmPath + "-CustomerEFTAddOrEdit", persistState, contextData.CustomerEftVM);
        }

        /// <summary>
        /// Loads the Credit Card Screen, after saving the Additional Info.
        /// </summary>
        /// <param name="contextData">The context data.</param>
        /// <returns></returns>
        public CustomerCreditCardVM SaveAdditionalInfoAndLoadCreditCard(string vmPath, bool persistState, OrderPrepAdditionalInfo contextData)
        {
            // Saves the same way as the bank draft path before the card view is opened.
            OrderPrepAdditionalInfo returnData = this.SaveAdditionalInfo(vmPath, contextData);

            if (string.IsNullOrEmpty(vmPath))
            {
                vmPath = "Order.OrderPrep.MakeProgramDecisions";
            }

            (sharedRepository as SharedRepository).State = this.State;
            // The card view is named from the path plus "-AddCustomerCreditCardView" and points
            // back to this screen through the caller guid.
            contextData.CustomerCreditCardVM.CallerViewModelGuid = contextData.ViewModelGuid;
            return sharedRepository.GetAddOrEditCustomerCreditCardVM(vmPath + "-AddCustomerCreditCardView", persistState, contextData.CustomerCreditCardVM);
        }

        /// <summary>
        /// Loads the Co Payor chooser, after saving the Additional Info.
        /// </summary>
        /// <param name="contextData">The context data.</param>
        /// <returns></returns>
        public OrderPrepAdditionalInfo SaveAdditionalInfoAndLoadCopayorChooser(string vmPath, OrderPrepAdditionalInfo contextData)
        {
            OrderPrepAdditionalInfo returnData = this.SaveAdditionalInfo(vmPath, contextData);

            if (string.IsNullOrEmpty(vmPath))
            {
                vmPath = "Order.OrderPrep.MakeProgramDecisions";
            }

            // The copayor lookup is built under the path plus ".GenericLookUpControlView" with
            // persistState false. The posted model is returned with that lookup attached.
            contextData.GenericLookUpViewModel = this.GetXMLGenericLookUpViewModel(vmPath + ".GenericLookUpControlView", false, contextData.GenericLookUpViewModel);
            contextData.GenericLookUpViewModel.CallerViewModelGuid = contextData.ViewModelGuid;
            return contextData;
        }

        /// <summary>
        /// Saves the Additional Info - Uses in Order Prep and Order Details
        /// </summary>
        /// <param name="context">The context.</param>
        /// <returns></returns>
        public OrderPrepAdditionalInfo SaveAdditionalInfo(string vmPath, OrderPrepAdditionalInfo context)
        {
            OrderMaster oOrderMaster = null;
            OrderDetail oOrderDetail = null;

            // The key uses CallerViewModelGuid, the guid of the prep screen that opened this view,
            // so the prep view model and order list read here are the ones that screen stored.
            var sessionKeyCaller = this.SessionKey + "." + context.CallerViewModelGuid;
            OrderPrepVM sessionVM = this.State.Session.Get<OrderPrepVM>(sessionKeyCaller + "_OrderPrep");
            OrderMasters orderMasters = this.State.Session.Get<OrderMasters>(sessionKeyCaller + "_APIObj");

            // Changes are applied only when exactly one order master is in session. Otherwise the
            // order and prep view model are left as they are, and only the program decisions copy
            // below is updated.
            if (orderMasters != null && orderMasters.Count == 1)
            {
                oOrderMaster = orderMasters[0];
                // The autopay choice is dash-separated text. Only a value with exactly three parts
                // is applied as payment info, with its middle part parsed as a number.
                string[] paymentInfo = context.DRATATIXAutoPayMethod != null ? context.DRATATIXAutoPayMethod.Split('-') : null;
                // updateLine records whether any change needs the order to be repriced. Comments,
                // flags, grade and discount reason do not set it.
                bool updateLine = false;

                // Only the visible lines with IsSelected set are changed, taken as a snapshot by
                // ToList. The rate structure and rate code are copied onto the prep line even when
                // empty, unlike the guarded updates on the detail.
                foreach (OrderPrepLineItemVM opLines in sessionVM.OrderPrepLines.Where(x => x.IsSelected).ToList())
                {
                    opLines.RateStructureCode = context.DRATATIXRateStructure;
                    opLines.RateCode = context.DRATATIXRateCode;
                    // The order detail is matched by line number. A prep line with no detail is
                    // skipped without error.
                    oOrderDetail = oOrderMaster.Details.Cast<OrderDetail>().Where(od => od.OrderLineNumber == opLines.OrderLineNumber).FirstOrDefault();

                    if (oOrderDetail != null)
                    {
                        // Each field below changes only when a non-empty posted value differs from
                        // the detail's value. Empty input keeps what the detail already holds.
                        if (!string.IsNullOrEmpty(context.DRATATIXRateStructure) && oOrderDetail.RateStructure != context.DRATATIXRateStructure)
                        {
                            oOrderDetail.SetRateStructure(context.DRATATIXRateStructure);
                            updateLine = true;
                        }
                        if (!string.IsNullOrEmpty(context.DRATATIXRateCode) && oOrderDetail.RateCode != context.DRATATIXRateCode)
                        {
                            oOrderDetail.SetRateCode(context.DRATATIXRateCode);
                            updateLine = true;
                        }
                        if (!string.IsNullOrEmpty(context.DRATATIXComments) && context.DRATATIXComments != oOrderDetail.Comments)
                            oOrderDetail.Comments = context.DRATATIXComments;
                        // A null PrintOnInvoice leaves the invoice flag unchanged.
                        if (context.PrintOnInvoice.HasValue)
                            oOrderDetail.CommentsOnInvoiceFlag = context.PrintOnInvoice.GetValueOrDefault(false);

                        // The grade is stored both in the preferences child and on the detail.
                        // When the preferences child is missing, one is added through Children
                        // first.
                        if (!string.IsNullOrEmpty(context.DRATATIXGrade) && context.DRATATIXGrade != oOrderDetail.GradeCode)
                        {
                            if (oOrderDetail.DRATATIXPreferences == null)
                            {
                                oOrderDetail.Children["DRATATIXPreferences"].Add();
                            }
                            oOrderDetail.DRATATIXPreferences.DRATATIXGrade = context.DRATATIXGrade;
                            oOrderDetail.DRATATIXGrade = context.DRATATIXGrade;
                        }
                        if (context.GenderOverride.HasValue)
                            oOrderDetail.OverrideGenderFlag = context.GenderOverride.GetValueOrDefault();
                        if (context.AgeGradeOverride.HasValue)
                            oOrderDetail.OverrideAgeGradeFlag = context.AgeGradeOverride.GetValueOrDefault();

                        // A new discount id is applied, and only if the override flag is true is
                        // the override amount written to both the actual and base unit discount. A
                        // missing amount becomes 0.
                        if (!string.IsNullOrEmpty(context.DiscountId) && context.DiscountId != oOrderDetail.ProductDiscountId)
                        {
                            oOrderDetail.SetProductDiscountId(context.DiscountId);
                            if (context.OverrideDiscountFlag.GetValueOrDefault())
                            {
                                oOrderDetail.IsDiscountManuallyChanged = true;
                                oOrderDetail.ActualUnitDiscount = context.OverrideDiscountAmount.GetValueOrDefault();
                                oOrderDetail.BaseUnitDiscount = context.OverrideDiscountAmount.GetValueOrDefault();
                            }
                            updateLine = true;
                        }

                        // Market and coupon code changes both mark the order for repricing.
                        if (!string.IsNullOrEmpty(context.MarketCode) && context.MarketCode != oOrderDetail.MarketCode)
                        {
                            oOrderDetail.SetMarketCode(context.MarketCode);
                            updateLine = true;
                        }
                        if (!string.IsNullOrEmpty(context.CouponCode) && context.CouponCode != oOrderDetail.CouponCode)
                        {
                            oOrderDetail.SetCouponCode(context.CouponCode);
                            updateLine = true;
                        }
                        if (!string.IsNullOrEmpty(context.DRATATIXDiscountReasonCode) && context.DRATATIXDiscountReasonCode != oOrderDetail.DRATATIXDiscountReasonCode)
                            oOrderDetail.DRATATIXDiscountReasonCode = context.DRATATIXDiscountReasonCode;

                        // AddDDCCInfo attaches the payment choice to this one line number.
                        // Installment and prenote values are copied only if the detail then has
                        // EftInfo.
                        if (paymentInfo != null && paymentInfo.Length == 3)
                        {
                            oOrderMaster.AddDDCCInfo(paymentInfo[0], long.Parse(paymentInfo[1]), paymentInfo[2], new Int32[] { oOrderDetail.OrderLineNumber });

                            if (oOrderDetail.EftInfo != null)
                            {
                                oOrderDetail.EftInfo.BaseLastInstallmentAmount = context.LastInstallmentAmount;
                                oOrderDetail.EftInfo.LastInstallmentDate = context.LastInstallmentDate.GetValueOrDefault();
                                oOrderDetail.EftInfo.PrenoteRequiredFlag = context.IsPrenoteRequired.GetValueOrDefault(false);
                            }
                        }
                        else if (string.Equals(context.DRATATIXAutoPayMethod, "NONE", StringComparison.InvariantCultureIgnoreCase))
                        {
                            // "NONE" in any letter case removes any card and bank children and
                            // then stores the value as typed as the autopay code. Any other value,
                            // such as one with two parts, leaves the payment untouched.
                            if (oOrderDetail.CreditCardInfo != null)
                                oOrderDetail.Children["CreditCardInfo"].RemoveAll();

                            if (oOrderDetail.EftInfo != null)
                                oOrderDetail.Children["EftInfo"].RemoveAll();

                            oOrderDetail.AutoPayMethodCode = context.DRATATIXAutoPayMethod;
                        }

                        // Copayor split billing is written only for child care lines and only when
                        // a copayor id was posted.
                        if (!string.IsNullOrEmpty(context.CoPayorMCID) && opLines.ChildCareProduct.GetValueOrDefault(false))
                            this.UpdateSplitBillingData(oOrderDetail, context);

                        // The prep line is refreshed from the detail so the view shows the values
                        // just set.
                        CommonHelper.UpdateViewModel(oOrderDetail, opLines, true);
                    }
                }

                if (!string.IsNullOrEmpty(context.DisplayMessage))
                {
                    // UpdateSplitBillingData ends each line number with a comma, so the last
                    // character is cut. For example, "Split Billing already defined for line(s)
                    // -2,5," becomes "Split Billing already defined for line(s) -2,5".
                    context.DisplayMessage = context.DisplayMessage.Substring(0, context.DisplayMessage.Length - 1);
                }

                // Repricing runs once after all lines have been updated, and only when a priced
                // field changed.
                if (updateLine)
                {
                    oOrderMaster.OrderCalculationsRequired = true;
                    oOrderMaster.ValidateOrderAndCalculatePrice();
                }

                // The header view model is refreshed after repricing, and both it and the order
                // list are stored back under the same keys.
                CommonHelper.UpdateViewModel(oOrderMaster, sessionVM, true);
                this.State.Session.Set(sessionKeyCaller + "_OrderPrep", sessionVM);
                this.State.Session.Set(sessionKeyCaller + "_APIObj", orderMasters);
            }

            // The program decisions copy is updated from the posted values whether or not the
            // order changed. When no copy exists, the method returns null.
            OrderPrepAdditionalInfo returnData = this.State.Session.Get<OrderPrepAdditionalInfo>(sessionKeyCaller + "_ProgramDecisions");

            if (returnData != null)
            {
                Utility.CopyValues<OrderPrepAdditionalInfo>(context, returnData, false);
                this.State.Session.Set(sessionKeyCaller + "_ProgramDecisions", returnData);
            }

            return returnData;
        }

        /// <summary>
        /// This method saves the CO Payor information in CC Order split bill table.
        /// </summary>
        /// <param name="oOrderDetail">The order detail object.</param>
        /// <param name="contextData">The context data.</param>
        private void UpdateSplitBillingData(OrderDetail oOrderDetail, OrderPrepAdditionalInfo contextData)
        {
            bool isSplitExists = false;

            // For an order not yet saved, or when any split row is still new, all split rows are
            // cleared so a fresh row is built from current input. A saved order whose rows are all
            // existing keeps them.
            if (!contextData.IsSavedOrder.GetValueOrDefault() || oOrderDetail.DRATATIXSplitBilling.Expand().Any(x => x.IsNewObjectFlag))
                oOrderDetail.DRATATIXSplitBilling.RemoveAll();
            isSplitExists = oOrderDetail.DRATATIXSplitBilling.Expand().Count > 0;

            // When rows remain, nothing is written and the line number is added to DisplayMessage
            // instead.
            if (!isSplitExists)
            {
                DRATATIXCccOrdsplitBilling cmtCCCOrdSliptBilling = oOrderDetail.DRATATIXSplitBilling.Add();
                oOrderDetail.DrataTixSplitBillMasterCustomerId = contextData.CoPayorMCID;
                oOrderDetail.DrataTixSplitBillSubCustomerId = contextData.CoPayorSCID;
                cmtCCCOrdSliptBilling.DRATATIXEffectiveBeginDate = contextData.BeginDate.GetValueOrDefault();
                cmtCCCOrdSliptBilling.DRATATIXEffectiveEndDate = contextData.EndDate.GetValueOrDefault();
                cmtCCCOrdSliptBilling.DRATATIXPercentageDue = contextData.SplitBillPercentage;
                cmtCCCOrdSliptBilling.DRATATIXDueAmount = contextData.SplitBillAmountDue;
                cmtCCCOrdSliptBilling.DRATATIXSplitBillMax = contextData.SplitBillMaxAmount;
                cmtCCCOrdSliptBilling.DRATATIXPrimaryCopayTypeCode = contextData.BillToCoPayPaymentType;
                cmtCCCOrdSliptBilling.DRATATIXPrimaryCopayAmount = contextData.BillToCoPayAmount;
                cmtCCCOrdSliptBilling.DRATATIXCalcMethodCode = contextData.CalculationMethod;
                // The type is the first two characters, taken only when the text is longer than
                // two characters. For example, "NONE" gives "NO" and a value beginning "CC-" gives
                // "CC". A shorter value gives an empty type, no case matches, and the payment
                // fields of the new row stay unset.
                var paymentType = !string.IsNullOrEmpty(contextData.PaymentMethod) && contextData.PaymentMethod.Length > 2 ? contextData.PaymentMethod.Substring(0, 2) : string.Empty;
                var autoPayMethodInfo = contextData.PaymentMethod != null ? contextData.PaymentMethod.Split('-') : null;

                switch (paymentType)
                {
                    // "NO" clears the card and bank fields and keeps the full method text as the
                    // autopay code.
                    case "NO":
                        cmtCCCOrdSliptBilling.DRATATIXReceiptTypeCode = string.Empty;
                        cmtCCCOrdSliptBilling.DRATATIXCustomerCreditCardProfileId = 0;
                        cmtCCCOrdSliptBilling.DRATATIXRoutingNumber = string.Empty;
                        cmtCCCOrdSliptBilling.DRATATIXBankName = string.Empty;
                        cmtCCCOrdSliptBilling.DRATATIXBankAccountNumber = string.Empty;
                        cmtCCCOrdSliptBilling.DRATATIXAutoPayMethodCode = contextData.PaymentMethod;
                        break;

                    // For a card, the third part is the receipt type and the second part, parsed
                    // as a long, is the card profile id. Only "CC" is stored as the code.
                    case "CC":
                        cmtCCCOrdSliptBilling.DRATATIXReceiptTypeCode = autoPayMethodInfo[2];
                        cmtCCCOrdSliptBilling.DRATATIXCustomerCreditCardProfileId = long.Parse(autoPayMethodInfo[1]);
                        cmtCCCOrdSliptBilling.DRATATIXRoutingNumber = string.Empty;
                        cmtCCCOrdSliptBilling.DRATATIXBankName = string.Empty;
                        cmtCCCOrdSliptBilling.DRATATIXBankAccountNumber = string.Empty;
                        cmtCCCOrdSliptBilling.DRATATIXAutoPayMethodCode = paymentType;
                        break;

                    // For a bank draft, the bank details come from the PaymentMethods entry whose
                    // routing number equals the second part. If none matches, the bank fields and
                    // code stay unset.
                    case "DD":
                        var paymentMethodSourceItem = contextData.PaymentMethods.Where(x => (x.ExtraInfo as PayMethodExtraInfo) != null
                                                                && (x.ExtraInfo as PayMethodExtraInfo).Routingnumber == autoPayMethodInfo[1]).FirstOrDefault();
                        cmtCCCOrdSliptBilling.DRATATIXReceiptTypeCode = string.Empty;
                        cmtCCCOrdSliptBilling.DRATATIXCustomerCreditCardProfileId = 0;

                        if (paymentMethodSourceItem != null)
                        {
                            cmtCCCOrdSliptBilling.DRATATIXRoutingNumber = (paymentMethodSourceItem.ExtraInfo as PayMethodExtraInfo).Routingnumber;
                            cmtCCCOrdSliptBilling.DRATATIXBankName = (paymentMethodSourceItem.ExtraInfo as PayMethodExtraInfo).Bankname;
                            cmtCCCOrdSliptBilling.DRATATIXBankAccountNumber = (paymentMethodSourceItem.ExtraInfo as PayMethodExtraInfo).Bankaccountnumber;
                            cmtCCCOrdSliptBilling.DRATATIXAutoPayMethodCode = paymentType;
                            cmtCCCOrdSliptBilling.DRATATIXBeginDate = (paymentMethodSourceItem.ExtraInfo as PayMethodExtraInfo).CMTYEFTBeginDate;
                            cmtCCCOrdSliptBilling.DRATATIXEndDate = (paymentMethodSourceItem.ExtraInfo as PayMethodExtraInfo).CMTYEFTEndDate;
                        }
                        break;
                }
            }
            else
            {
                // The first line to clash sets the prefix, and each clash then appends its line
                // number and a comma.
                contextData.DisplayMessage = string.IsNullOrEmpty(contextData.DisplayMessage) ? "Split Billing already defined for line(s) -" : contextData.DisplayMessage;
                contextData.DisplayMessage += oOrderDetail.OrderLineNumber.ToString() + ",";
            }
        }
        /// <summary>
        /// Adds the attributes.
        /// </summary>
        /// <param name="OrderPrepAdditionalData">The order prep additional data.</param>
        private void AddApiAttributes(OrderPrepAdditionalInfo OrderPrepAdditionalData)
        {
            var req = new Hashtable();
            // IsRequired is true only when a copayor id is present. The same Hashtable is used for
            // both entries, so a later change to one shows in the other.
            req.Add("IsRequired", string.IsNullOrEmpty(OrderPrepAdditionalData.CoPayorMCID) ? false : true);

            if (OrderPrepAdditionalData.ApiAttributes == null)
            {
                OrderPrepAdditionalData.ApiAttributes = new Dictionary<string, Hashtable>();
                OrderPrepAdditionalData.ApiAttributes.Add("BeginDate", req);
                OrderPrepAdditionalData.ApiAttributes.Add("PaymentMethod", req);
            }
            else
            {
                // Both keys are removed before being added again because Dictionary.Add throws on
                // a key that already exists. Other attributes are kept.
                OrderPrepAdditionalData.ApiAttributes.Remove("BeginDate");
                OrderPrepAdditionalData.ApiAttributes.Remove("PaymentMethod");
                OrderPrepAdditionalData.ApiAttributes.Add("BeginDate", req);
                OrderPrepAdditionalData.ApiAttributes.Add("PaymentMethod", req);
            }
        }
        #endregion Order Prep

        #region Program Decisions
        /// <summary>
        /// Gets the order prep additional information.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="context">The context.</param>
        /// <returns></returns>
        public object GetOrderPrepAdditionalInformation(string vmPath, OrderPrepAdditionalInfo context)
        {            
            var sessionKeyCaller = this.SessionKey + "." + context.ViewModelGuid;

            // The stored additional info model, if any, is loaded under this screen's key before
            // the posted values are merged in.
            OrderPrepAdditionalInfo returnData = (OrderPrepAdditionalInfo)GetOrderPrepAdditionalModel("ProgDesi", sessionKeyCaller);
            if (returnData != null)
            {
                if (!string.IsNullOrEmpty(returnData.MasterCustomerId))
                {
                    // The autopay list is rebuilt for the customer. A stored card choice whose
                    // second part matches no Paymenttypeid in the list is cleared, so a card no
                    // longer on file is not preselected.
                    returnData.DRATATIXAutoPayMethodList = this.PopulateAutoPayList(returnData.MasterCustomerId,returnData.SubCustomerId, returnData.ORGID, returnData.ORGUNITID);
                    var autoPayInfoType = !string.IsNullOrEmpty(returnData.DRATATIXAutoPayMethod) && returnData.DRATATIXAutoPayMethod.Length > 2 ? returnData.DRATATIXAutoPayMethod.Substring(0, 2) : string.Empty;
                    if (autoPayInfoType == "CC")
                    {
                        var autoPayInfo = returnData.DRATATIXAutoPayMethod.Split('-');
                        var autoPayChoice = returnData.DRATATIXAutoPayMethodList.Where(x => (x.ExtraInfo as PayMethodExtraInfo) != null && (x.ExtraInfo as PayMethodExtraInfo).Paymenttypeid.ToString() == autoPayInfo[1]).FirstOrDefault();
                        if (autoPayChoice == null)
                            returnData.DRATATIXAutoPayMethod = null;
                    }
                }
            }
            // With no stored model, the posted context itself becomes the model.
            if (returnData == null)
                returnData = context;
            //Value of auto pay may have been changed by user. Give preference to current object.
            var masterCustomerId =  string.IsNullOrEmpty(context.CoPayorMCID) ? returnData.CoPayorMCID : context.CoPayorMCID;
            // The posted sub customer id is used unless its text form is empty, in which case the
            // stored one is kept.
            var subCustomerId =  string.IsNullOrEmpty(context.CoPayorSCID.ToString()) ? returnData.CoPayorSCID : context.CoPayorSCID;
            // The copayor payment list is built only when a copayor id is known. It applies the
            // same card check, clearing PaymentMethod when its card is no longer listed.
            if (!string.IsNullOrEmpty(masterCustomerId))
            {
                returnData.PaymentMethods = this.PopulateAutoPayList(masterCustomerId, subCustomerId, context.ORGID, context.ORGUNITID); 
                var autoPayInfoType = !string.IsNullOrEmpty(returnData.PaymentMethod) && returnData.PaymentMethod.Length > 2 ? returnData.PaymentMethod.Substring(0, 2) : string.Empty;
                if (autoPayInfoType == "CC")
                {
                    var autoPayInfo = returnData.PaymentMethod.Split('-');
                    var autoPayChoice = returnData.PaymentMethods.Where(x => (x.ExtraInfo as PayMethodExtraInfo) != null && (x.ExtraInfo as PayMethodExtraInfo).Paymenttypeid.ToString() == autoPayInfo[1]).FirstOrDefault();
                    if (autoPayChoice == null)
                        returnData.PaymentMethod = null;
                }
            }
            // Posted values are copied over the stored model before the attributes are set. The
            // result is then saved as "_ProgramDecisions", which SaveAdditionalInfo later reads
            // and updates.
            Utility.CopyValues<OrderPrepAdditionalInfo>(context, returnData,false);
            this.AddApiAttributes(returnData);
            this.State.Session.Set(sessionKeyCaller + "_ProgramDecisions", returnData);
            return returnData;
        }
        #endregion Program Decisions
    }
}
