/*
 * Maintains split billing of order lines between the bill-to customer and a co-payor, using
 * OrderMasters collections cached in session. The read methods load an order once per key through
 * GetOrderMasterCollection and cache it. They then project either the lines whose product has
 * DRATATIXCccFlag set or the split-billing rows of one line. DeleteSplitBilling and
 * UpdateSplitBillCoPayor change those rows and save, then remove a session entry so the next read
 * reloads. The remaining methods store the co-payor view and open credit card or EFT views in the
 * shared repository after pointing its State at this session.
 */
using System;
using System.Web;
using System.Data;
using System.Linq;
using System.Collections.Generic;
using Milerel.Web.Common;
using Milerel.Web.UI.Action;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Models;
using TIMSS.Common;
using TIMSS.Enumerations;
using Milerel.Web.Models.Shared;
using Milerel.API.Core;
using Milerel.API.Generated;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.CommunityInfo;
using Milerel.Web.Models.Community.Order;
using Milerel.Web.Repositories.Shared;
using Milerel.Web.Repositories.Community.Interfaces;
using Milerel.Web.Models.Shared.CustomerCreditCard;
using Milerel.Web.Models.Shared.CustomerEft;
using Milerel.Web.Models.Generated;
using Milerel.Web.Models.Generated.Order;
using Milerel.Web.Repositories.Generated;
using Milerel.API.Generated.CustomerInfo;
using Utility = Milerel.Web.Models.Core.Utility;

namespace Milerel.Web.Repositories.Community
{
    public partial class OrderRepository : Milerel.Web.Repositories.Generated.OrderRepository, IOrderRepository
    {
        /// <summary>
        /// Applies the co-payor view to the split-billing row picked by UniqueKey on line
        /// OrderLineNo of the order held in session. Posted values are merged into the session view
        /// first, and the row is filled from that merged view, not from contextData. The order is
        /// saved through the shared repository; on success, the caller's cached view is removed so
        /// it reloads with the new row.
        /// </summary>
        public SplitBillCoPayorVM UpdateSplitBillCoPayor(string vmPath, SplitBillCoPayorVM contextData)
        {
            string apiEntityKey = base.SessionKey + contextData.ViewModelGuid + "_APIObj";
            string key = base.SessionKey + "." + contextData.ViewModelGuid;

            // The session copy may also hold values saved by SaveSplitBillInSession before a card
            // or EFT view was opened; posted values are merged over it.
            SplitBillCoPayorVM viewModel = base.State.Session.Get<SplitBillCoPayorVM>(key);
            Utility.CopyValues<SplitBillCoPayorVM>(contextData, viewModel);

            Milerel.API.Base.OrderInfo.OrderMasters orderMasters = base.State.Session.Get<Milerel.API.Base.OrderInfo.OrderMasters>(apiEntityKey);
            OrderMaster orderMaster = ((OrderMasters)orderMasters)[0];
            orderMaster.Details.Expand();
            OrderDetail orderDetail = orderMaster.Details.Cast<OrderDetail>().Where(od => od.OrderLineNumber == contextData.OrderLineNo).FirstOrDefault();
            // The line is found by OrderLineNo and the row by UniqueKey, both on the cached order.
            DRATATIXCccOrdsplitBilling oSplitBilling = orderDetail.DRATATIXSplitBilling.Cast<DRATATIXCccOrdsplitBilling>().Where(oSplitBilling1 => oSplitBilling1.UniqueKey == contextData.UniqueKey).FirstOrDefault();

            // The co-payor customer is kept on the order line, not on the split-billing row.
            orderDetail.DrataTixSplitBillMasterCustomerId = viewModel.CoPayorMCID;
            orderDetail.DrataTixSplitBillSubCustomerId = viewModel.CoPayorSCID;

            // A missing begin or end date becomes DateTime.MinValue, which the line view shows as
            // an empty string.
            oSplitBilling.DRATATIXEffectiveBeginDate = viewModel.BeginDate.GetValueOrDefault();
            oSplitBilling.DRATATIXEffectiveEndDate = viewModel.EndDate.GetValueOrDefault();
            oSplitBilling.DRATATIXPercentageDue = viewModel.SplitBillPercentage;
            oSplitBilling.DRATATIXDueAmount = viewModel.SplitBillAmountDue;
            oSplitBilling.DRATATIXSplitBillMax = viewModel.SplitBillMaxAmount;
            oSplitBilling.DRATATIXPrimaryCopayTypeCode = viewModel.BillToCoPayPaymentType;
            oSplitBilling.DRATATIXPrimaryCopayAmount = viewModel.BillToCoPayAmount;
            oSplitBilling.DRATATIXCalcMethodCode = viewModel.CalculationMethod;
            SetPaymentMethodForCoPayor(oSplitBilling, viewModel);

            bool result = sharedRepository.SaveBusinessObjectCollection(viewModel, orderMasters, new List<string>());
            // The row's UniqueKey is copied back after the save, whether or not the save
            // succeeded.
            viewModel.UniqueKey = oSplitBilling.UniqueKey;
            if (result == true)
            {
                // Removing the caller's cached view makes it reload and show the updated row.
                string callingViewModelKey = base.SessionKey + "." + contextData.CallerViewModelGuid;
                base.State.Session.Remove(callingViewModelKey);
            }
            return viewModel;
        }

        /// <summary>
        /// Sets the row's receipt type, card profile and bank fields from the chosen payment
        /// method; the first two characters of PaymentMethod pick the branch. Each branch clears
        /// the fields the other methods use, so switching from card to bank removes the card
        /// profile.
        /// </summary>
        private void SetPaymentMethodForCoPayor(DRATATIXCccOrdsplitBilling oDRATATIXSplitBilling, SplitBillCoPayorVM viewModel)
        {
            string payMethod = viewModel.PaymentMethod == null || viewModel.PaymentMethod.Length <= 2 ? string.Empty : viewModel.PaymentMethod.Substring(0, 2);
            switch (payMethod)
            {
                // NO keeps the full PaymentMethod as the auto-pay code, whereas CC and DD store
                // only the two-character prefix.
                case "NO":
                    oDRATATIXSplitBilling.DRATATIXReceiptTypeCode = string.Empty;
                    oDRATATIXSplitBilling.DRATATIXCustomerCreditCardProfileId = 0;
                    oDRATATIXSplitBilling.DRATATIXRoutingNumber = string.Empty;
                    oDRATATIXSplitBilling.DRATATIXBankName = string.Empty;
                    oDRATATIXSplitBilling.DRATATIXBankAccountNumber = string.Empty;
                    oDRATATIXSplitBilling.DRATATIXAutoPayMethodCode = viewModel.PaymentMethod;
                    break;
                // Card details come from PaymentMethodExtraInfo: its receipt type code, and its
                // Paymenttypeid as the card profile id.
                case "CC":
                    oDRATATIXSplitBilling.DRATATIXReceiptTypeCode = viewModel.PaymentMethodExtraInfo.Recipttypecode;
                    oDRATATIXSplitBilling.DRATATIXCustomerCreditCardProfileId = viewModel.PaymentMethodExtraInfo.Paymenttypeid;
                    oDRATATIXSplitBilling.DRATATIXRoutingNumber = string.Empty;
                    oDRATATIXSplitBilling.DRATATIXBankName = string.Empty;
                    oDRATATIXSplitBilling.DRATATIXBankAccountNumber = string.Empty;
                    oDRATATIXSplitBilling.DRATATIXAutoPayMethodCode = payMethod;
                    break;
                // For bank drafts, the matching payment-method entry is found by account number,
                // bank name and routing number. Its EFT begin and end dates are copied; when none
                // matches, the row keeps its previous dates.
                case "DD":
                    oDRATATIXSplitBilling.DRATATIXReceiptTypeCode = string.Empty;
                    oDRATATIXSplitBilling.DRATATIXCustomerCreditCardProfileId = 0;
                    oDRATATIXSplitBilling.DRATATIXRoutingNumber = viewModel.PaymentMethodExtraInfo.Routingnumber;
                    oDRATATIXSplitBilling.DRATATIXBankName = viewModel.PaymentMethodExtraInfo.Bankname;
                    oDRATATIXSplitBilling.DRATATIXBankAccountNumber = viewModel.PaymentMethodExtraInfo.Bankaccountnumber;
                    oDRATATIXSplitBilling.DRATATIXAutoPayMethodCode = payMethod;
                    LookUpTypeViewModel eftlUp = viewModel.PaymentMethods.Where(x => ((PayMethodExtraInfo)(x.ExtraInfo)) != null &&
                                                                            ((PayMethodExtraInfo)(x.ExtraInfo)).Bankaccountnumber == viewModel.PaymentMethodExtraInfo.Bankaccountnumber &&
                                       ((PayMethodExtraInfo)(x.ExtraInfo)).Bankname == viewModel.PaymentMethodExtraInfo.Bankname &&
                                        ((PayMethodExtraInfo)(x.ExtraInfo)).Routingnumber == viewModel.PaymentMethodExtraInfo.Routingnumber).FirstOrDefault();
                    if (eftlUp != null)
                    {
                        oDRATATIXSplitBilling.DRATATIXBeginDate = ((PayMethodExtraInfo)(eftlUp.ExtraInfo)).CMTYEFTBeginDate;
                        oDRATATIXSplitBilling.DRATATIXEndDate = ((PayMethodExtraInfo)(eftlUp.ExtraInfo)).CMTYEFTEndDate;
                    }
                    break;
            }
        }
        /// <summary>
        /// Returns split billing order information
        /// </summary>
        public SplitBillingOrderInformationVM GetSplitBillingOrderInformation(string vmPath, SplitBillingOrderInformationVM contextData)
        {
            // The order is cached under this view's own guid, while the line view and the delete
            // read it under their CallerViewModelGuid.
            OrderMasters orderMasters = null;
            OrderMaster oOrderMaster = null;
            string key = base.SessionKey + "." + contextData.ViewModelGuid;

            // A cached order is used as is; otherwise it is loaded by OrderNumber and then cached.
            orderMasters = base.State.Session.Get<OrderMasters>(key);
            if (orderMasters == null)
            {
                orderMasters = GetOrderMasterCollection(contextData.OrderNumber, contextData.UserID, contextData.ORGID, contextData.ORGUNITID);
                base.State.Session.Set(key, orderMasters);
            }
            contextData.SplitBillingOrderInformationListItems = new List<SplitBillingOrderInformationListVM>();
            // Exactly one order is required; none or several leave the list empty and the header
            // fields unset.
            if (orderMasters != null && orderMasters.Count == 1)
            {
                oOrderMaster = orderMasters[0];
                contextData.PrimaryBillMasterCustomerId = oOrderMaster.BillMasterCustomerId;
                contextData.PrimaryBillSubCustomerId = oOrderMaster.BillSubCustomerId;
                contextData.PrimaryBillCustomerName = oOrderMaster.BillToCustomer.LabelName;
                // A MinValue order date is shown as empty.
                contextData.OrderDateString = oOrderMaster.OrderDate != DateTime.MinValue ? oOrderMaster.OrderDate.ToShortDateString() : string.Empty;
                if (oOrderMaster.Details.Expand() != null && oOrderMaster.Details.Count > 0)
                {
                    contextData.SplitBillingOrderInformationListItems = oOrderMaster.Details
                                                .Select(oSplitBillingOrderInformation => (OrderDetail)oSplitBillingOrderInformation)
                                                    .Where(b => b.Product != null && b.Product.DRATATIXCccFlag == true)
                                                    .Select(splitBillingOrderLine => new SplitBillingOrderInformationListVM()
                                                    {
                                                        OrderNumberAndLineNumber = oOrderMaster.OrderNumber + "-" + splitBillingOrderLine.OrderLineNumber,
                                                        OrderLineNumber = splitBillingOrderLine.OrderLineNumber,
                                                        ParticipantMasterCustomerId = splitBillingOrderLine.ShipMasterCustomerId,
                                                        ParticipantSubCustomerId = splitBillingOrderLine.ShipSubCustomerId,
                                                        ParticipantCustomerName = splitBillingOrderLine.ShipCustomer.LabelName,
                                                        Description = splitBillingOrderLine.Description
                                                    }).ToList();
                }
            }
            return contextData;
        }

        /// <summary>
        /// Return split billing order details for selected order
        /// </summary>
        public SplitBillingOrderLineInformationVM GetSplitBillingOrderLineInformation(string VmPath, SplitBillingOrderLineInformationVM contextData)
        {
            OrderMasters orderMasters = null;
            OrderMaster oOrderMaster = null;
            // Keyed by the caller's guid, so it reads the order cached by the view that opened
            // this one, loading and caching it only when absent.
            string key = base.SessionKey + "." + contextData.CallerViewModelGuid;

            orderMasters = base.State.Session.Get<OrderMasters>(key);
            if (orderMasters == null)
            {
                orderMasters = GetOrderMasterCollection(contextData.OrderNumber, contextData.UserID, contextData.ORGID, contextData.ORGUNITID);
                base.State.Session.Set(key, orderMasters);
            }
            contextData.SplitBillingOrderLineInformationListItems = new List<SplitBillingOrderLineInformationListVM>();
            if (orderMasters != null && orderMasters.Count == 1)
            {
                oOrderMaster = orderMasters[0];
                contextData.OrderDate = oOrderMaster.OrderDate;
                contextData.OrderDateString = oOrderMaster.OrderDate.ToShortDateString();
                if (oOrderMaster.Details.Expand() != null && oOrderMaster.Details.Count > 0)
                {
                    // Only the line whose number matches contextData.OrderLineNumber is shown; no
                    // match leaves the list empty and the customer fields unset.
                    var oSplitBillingOrder = oOrderMaster.Details.Cast<OrderDetail>().Where(oDetail => oDetail.OrderLineNumber == contextData.OrderLineNumber).FirstOrDefault();
                    if (oSplitBillingOrder != null)
                    {
                        //primary co payor
                        contextData.PrimaryBillMasterCustomerId = oOrderMaster.BillMasterCustomerId;
                        contextData.PrimaryBillSubCustomerId = oOrderMaster.BillSubCustomerId;
                        contextData.PrimaryBillCustomerName = oOrderMaster.BillToCustomer.LabelName;

                        //co payor
                        contextData.CoPayorBillMasterCustomerId = !string.IsNullOrWhiteSpace(oSplitBillingOrder.DrataTixSplitBillMasterCustomerId) ? oSplitBillingOrder.DrataTixSplitBillMasterCustomerId : string.Empty;
                        contextData.CoPayorBillSubCustomerId = oSplitBillingOrder.DrataTixSplitBillSubCustomerId;
                        if (oSplitBillingOrder.DRATATIXCoPayorCustomer != null)
                        {
                            contextData.CoPayorBillCustomerName = !string.IsNullOrWhiteSpace(oSplitBillingOrder.DRATATIXCoPayorCustomer.LabelName) ? oSplitBillingOrder.DRATATIXCoPayorCustomer.LabelName : string.Empty;
                        }
                        contextData.ParticipantMasterCustomerId = oSplitBillingOrder.ShipMasterCustomerId;
                        contextData.ParticipantSubCustomerId = oSplitBillingOrder.ShipSubCustomerId;
                        contextData.ParticipantCustomerName = oSplitBillingOrder.ShipCustomer.LabelName;
                        contextData.Description = oSplitBillingOrder.Description;

                        //last service date
                        DateTime dt = oSplitBillingOrder.DRATATIXLastInvoicedDate;
                        // A MinValue last invoiced date is shown as empty.
                        contextData.LastServiceDateString = dt != DateTime.MinValue ? dt.ToShortDateString() : string.Empty;

                        //split billing data
                        if (oSplitBillingOrder.DRATATIXSplitBilling.Expand() != null && oSplitBillingOrder.DRATATIXSplitBilling.Count > 0)
                        {
                            // One list item per split-billing row. BeginDate holds the
                            // invariant-format begin date that DeleteSplitBilling parses to find
                            // the row. CanDelete is true only when the line has more than one row,
                            // so a line's only row is not offered for deletion. Payment type and
                            // method show code descriptions rather than codes.
                            contextData.SplitBillingOrderLineInformationListItems = oSplitBillingOrder.DRATATIXSplitBilling
                                                        .Select(oSplitBillingOrderLineInformation => (DRATATIXCccOrdsplitBilling)oSplitBillingOrderLineInformation)
                                                            .Select(splitBillingOrderLine => new SplitBillingOrderLineInformationListVM()
                                                            {
                                                                BeginDate = TIMSS.Common.Functions.InvariantDateFormat(splitBillingOrderLine.DRATATIXEffectiveBeginDate),
                                                                BeginDateString = splitBillingOrderLine.DRATATIXEffectiveBeginDate != DateTime.MinValue ? splitBillingOrderLine.DRATATIXEffectiveBeginDate.ToShortDateString() : string.Empty,
                                                                EndDateString = splitBillingOrderLine.DRATATIXEffectiveEndDate != DateTime.MinValue ? splitBillingOrderLine.DRATATIXEffectiveEndDate.ToShortDateString() : string.Empty,
                                                                Percentage = splitBillingOrderLine.DRATATIXPercentageDue,
                                                                AmountDue = splitBillingOrderLine.DRATATIXDueAmount,
                                                                MaxAmount = splitBillingOrderLine.DRATATIXSplitBillMax,
                                                                PaymentType = ((BusinessObject)splitBillingOrderLine).GetCodeDetail("DRATATIXPrimaryCopayTypeCode").Description,
                                                                BillToCoPayAmount = splitBillingOrderLine.DRATATIXPrimaryCopayAmount,
                                                                PaymentMethod = ((BusinessObject)splitBillingOrderLine).GetCodeDetail("DRATATIXAutoPayMethodCode").Description,
                                                                CanDelete = oSplitBillingOrder.DRATATIXSplitBilling.Count > 1 ? true : false
                                                            }
                            ).ToList();
                        }
                    }
                }
            }
            return contextData;
        }

        /// <summary>
        /// delete selected split billing line in a order
        /// </summary>
        public SplitBillingOrderLineInformationVM DeleteSplitBilling(string VmPath, SplitBillingOrderLineInformationVM contextData)
        {
            // Set only when BeginDate parses, and it must equal the row's effective begin date
            // exactly.
            DateTime dtEffectiveDate;
            OrderMasters orderMasters = null;
            OrderMaster oOrderMaster = null;
            OrderDetail oOrderDetail = null;
            DRATATIXCccOrdsplitBilling oDRATATIXCccOrdsplitBilling = null;
            // Uses the same caller-keyed cache as GetSplitBillingOrderLineInformation, so the
            // delete acts on the order that view displayed.
            string key = base.SessionKey + "." + contextData.CallerViewModelGuid;

            orderMasters = base.State.Session.Get<OrderMasters>(key);
            if (orderMasters == null)
            {
                orderMasters = GetOrderMasterCollection(contextData.OrderNumber, contextData.UserID, contextData.ORGID, contextData.ORGUNITID);
                base.State.Session.Set(key, orderMasters);
            }
            if (orderMasters != null && orderMasters.Count == 1)
            {
                oOrderMaster = orderMasters[0];
                if (oOrderMaster.Details.Expand() != null && oOrderMaster.Details.Count > 0)
                {
                    oOrderDetail = oOrderMaster.Details.Cast<OrderDetail>().Where(oDetail => oDetail.OrderLineNumber == contextData.OrderLineNumber).FirstOrDefault();
                    if (oOrderDetail != null)
                    {
                        if (oOrderDetail.DRATATIXSplitBilling.Expand() != null && oOrderDetail.DRATATIXSplitBilling.Count > 0)
                        {
                            // A BeginDate that does not parse finds no row, and the method returns
                            // without changes.
                            if (DateTime.TryParse(contextData.BeginDate, out dtEffectiveDate))
                            {
                                // A row matches on order number, line number and effective begin
                                // date; the first match is removed.
                                oDRATATIXCccOrdsplitBilling = oOrderDetail.DRATATIXSplitBilling.Cast<DRATATIXCccOrdsplitBilling>().Where(
                                                            oSplitBilling => oSplitBilling.DRATATIXOrderNumber == contextData.OrderNumber && oSplitBilling.DRATATIXOrderLineNumber == contextData.OrderLineNumber && oSplitBilling.DRATATIXEffectiveBeginDate == dtEffectiveDate
                                                            ).FirstOrDefault();
                            }
                        }
                        if (oDRATATIXCccOrdsplitBilling != null)
                        {
                            oOrderDetail.DRATATIXSplitBilling.Remove(oDRATATIXCccOrdsplitBilling);
                            // The whole collection is saved, then the cache entry is removed so
                            // the next read loads fresh data.
                            orderMasters.Save();
                            base.State.Session.Remove(key);
                        }
                    }
                }
            }
            return contextData;
        }

        /// <summary>
        /// Builds the view-edit credit card view for CCProfileId. With persistState, the view and
        /// the card collection come from session; otherwise, or when nothing is cached, the card is
        /// loaded by profile id. Card values are applied, then posted values are copied over. Card
        /// number, expiry and security number are then set again from the card record, so the
        /// record's values win for those fields.
        /// </summary>
        public CustomerCreditCardVM LoadViewEditCreditCard(string vmPath, bool persistState, CustomerCreditCardVM contextData)
        {
            CustomerCreditCardVM viewModel = null;
            CustomerCreditCards results = null;
            CustomerCreditCard oCustomerCreditCard = null;
            string key = base.SessionKey + "." + contextData.ViewModelGuid;
            if (persistState == true)
            {
                viewModel = base.State.Session.Get<CustomerCreditCardVM>(key);
                results = base.State.Session.Get<CustomerCreditCards>(key + "_APIObj");
                if (results != null && results.Count > 0)
                {
                    oCustomerCreditCard = results[0];
                }
            }

            if (viewModel == null)
            {
                viewModel = new CustomerCreditCardVM();
                viewModel.ViewModelGuid = contextData.ViewModelGuid;

                // Loaded by CCProfileId; no match leaves the card record null.
                results = (CustomerCreditCards)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), NamespaceEnum.CustomerInfo, "CustomerCreditCards");
                results.Filter.Add("CustomerCreditCardProfileId", contextData.CCProfileId.ToString());
                results.Fill();
                if (results != null && results.Count > 0)
                {
                    oCustomerCreditCard = results[0];
                }

            }
            CommonHelper.UpdateViewModel(oCustomerCreditCard, viewModel, true);
            Utility.CopyValues<CustomerCreditCardVM>(contextData, viewModel);

            viewModel.CardNum = oCustomerCreditCard.PartialCCAccountNumber;
            viewModel.ExpirationDate = oCustomerCreditCard.CCExpirationDate;
            viewModel.SecNum = oCustomerCreditCard.Cvv2Number;
            viewModel.MasterCustomerId = contextData.MasterCustomerId;
            viewModel.SubCustomerId = contextData.SubCustomerId;
            // An empty path gives AddCustomerCreditCardView; otherwise dashes become dots.
            viewModel.VmPath = string.IsNullOrEmpty(vmPath) ? "AddCustomerCreditCardView" : vmPath.Replace("-", ".");

            // Stores the view and the collection under the same key pair read above, only when
            // persistState is set.
            if (persistState == true)
            {
                base.State.Session.Set(key, viewModel);
                base.State.Session.Set(key + "_APIObj", results);
            }
            return viewModel;
        }

        /// <summary>
        /// Same flow as SaveOrderLinePayementScheduleAndLoadAddCreditCard, but for the view-edit
        /// card model. The schedule view is obtained through the base method, and its customer ids
        /// and guid are passed to the shared card view.
        /// </summary>
        public CustomerCreditCardVM SaveOrderLinePayementScheduleAndLoadViewEditCreditCard(string vmPath, bool persistState, OrderLinePayementScheduleVM contextData)
        {
            OrderLinePayementScheduleVM customOrderLinePayementScheduleVM = base.GetOrderLinePayementSchedule(vmPath, persistState, contextData);
            vmPath = vmPath + "-AddCustomerCreditCardView";
            (sharedRepository as SharedRepository).State = base.State;
            contextData.ViewEditCustomerCreditCardVM.MasterCustomerId = customOrderLinePayementScheduleVM.MasterCustomerId;
            contextData.ViewEditCustomerCreditCardVM.SubCustomerId = customOrderLinePayementScheduleVM.SubCustomerId;
            contextData.ViewEditCustomerCreditCardVM.CallerViewModelGuid = customOrderLinePayementScheduleVM.ViewModelGuid;
            return sharedRepository.GetAddOrEditCustomerCreditCardVM(vmPath, persistState, contextData.ViewEditCustomerCreditCardVM);
        }

        /// <summary>
        /// Stores the co-payor view, then opens the add card view for the co-payor with this view
        /// as the caller. An empty path defaults to Order.SplitBillCoPayor, giving
        /// Order.SplitBillCoPayor-AddCustomerCreditCardView.
        /// </summary>
        public CustomerCreditCardVM SplitBillAddEditCoPayorCreditCard(string vmPath, bool persistState, SplitBillCoPayorVM contextData)
        {
            SaveSplitBillInSession(contextData);
            if (string.IsNullOrEmpty(vmPath))
                vmPath = "Order.SplitBillCoPayor";
            (sharedRepository as SharedRepository).State = base.State;
            contextData.CustomerCreditCardVM.CallerViewModelGuid = contextData.ViewModelGuid;
            contextData.CustomerCreditCardVM.MasterCustomerId = contextData.CoPayorMCID;
            contextData.CustomerCreditCardVM.SubCustomerId = contextData.CoPayorSCID;
            return sharedRepository.GetAddOrEditCustomerCreditCardVM(vmPath + "-AddCustomerCreditCardView", persistState, contextData.CustomerCreditCardVM);
        }

        /// <summary>
        /// Edit counterpart of SplitBillAddEditCoPayorCreditCard, using
        /// ViewEditCustomerCreditCardVM with the co-payor's ids and this view as the caller.
        /// </summary>
        public CustomerCreditCardVM SplitBillAddEditCoPayorEditCreditCard(string vmPath, bool persistState, SplitBillCoPayorVM contextData)
        {
            SaveSplitBillInSession(contextData);
            vmPath = vmPath + "-AddCustomerCreditCardView";
            (sharedRepository as SharedRepository).State = base.State;
            contextData.ViewEditCustomerCreditCardVM.MasterCustomerId = contextData.CoPayorMCID;
            contextData.ViewEditCustomerCreditCardVM.SubCustomerId = contextData.CoPayorSCID;
            contextData.ViewEditCustomerCreditCardVM.CallerViewModelGuid = contextData.ViewModelGuid;
            return sharedRepository.GetAddOrEditCustomerCreditCardVM(vmPath, persistState, contextData.ViewEditCustomerCreditCardVM);
        }

        /// <summary>
        /// EFT counterpart: stores the co-payor view and defaults an empty path to
        /// Order.SplitBillCoPayor. It then opens the shared add-EFT view for the co-payor with this
        /// view as the caller.
        /// </summary>
        public CustomerEftVM SplitBillAddEditCoPayorAndEft(string vmPath, bool persistState, SplitBillCoPayorVM contextData)
        {
            SaveSplitBillInSession(contextData);
            if (string.IsNullOrEmpty(vmPath))
                vmPath = "Order.SplitBillCoPayor";
            (sharedRepository as SharedRepository).State = base.State;
            contextData.CustomerEftVM.CallerViewModelGuid = contextData.ViewModelGuid;
            contextData.CustomerEftVM.MasterCustomerId = contextData.CoPayorMCID;
            contextData.CustomerEftVM.SubCustomerId = contextData.CoPayorSCID;

            return sharedRepository.GetAddCustomerEftVM(vmPath + "-AddCustomerEftView", persistState, contextData.CustomerEftVM);
        }
    }
}
