/*
 * Adds make-me-member and order-prep helpers to the order repository, and keeps their state in
 * session entries keyed by SessionKey, a dot and a view model GUID. A suffix on the key picks the
 * object: "_APIObj" holds the OrderMasters API object, while "_OrderVM" and "_OrderEntryModel"
 * hold order entry models. The make-me-member methods read the OrderMasters stored under the
 * shared GUID, find its dues membership line, validate it and check its associates. The order-prep
 * loaders first save the prep screen through GetOrderPrepModel, then build a child view model
 * whose CallerViewModelGuid points back to the prep screen. The save-and-edit-card methods save a
 * line item and then hand off to the shared repository's credit card view.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Web;
using Milerel.API.Community.OrderInfo;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.API.Generated.OrderInfo;
using Milerel.DataAccess;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Community.Order;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.Order;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.CustomerCreditCard;
using Milerel.Web.Repositories.Community.Interfaces;
using Milerel.Web.Repositories.Shared;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.Repositories.Generated;
using TIMSS.Common;
using TIMSS.Interfaces;
using TIMSS.SqlObjects;
using Milerel.API.Generated.DatabaseInfo;

using Milerel.API.Generated;
using System.Net.Mail;

using TIMSS.API.Core;
using System.Security;
using System.Security.Cryptography;

using Logging = Milerel.Logging;
using Milerel.Web.Repositories.Community;
using OrderDetail = Milerel.API.Generated.OrderInfo.OrderDetail;
using OrderMaster = Milerel.API.Generated.OrderInfo.OrderMaster;
using OrderMembershipAssociate = Milerel.API.Generated.OrderInfo.OrderMembershipAssociate;
using Utils = Milerel.Web.Common.Utils;
namespace Milerel.Web.Repositories.Community
{   
	public partial class OrderRepository : Milerel.Web.Repositories.Generated.OrderRepository, IOrderRepository
    {
        /// <summary>
        /// Saves a MISC line item, then returns the shared repository's add/edit credit card view
        /// model preset for that line's customer. The SUB and INV variants below differ only in the
        /// line item type they accept.
        /// </summary>
        public CustomerCreditCardVM SaveMiscOrderLineItemAndViewEditCard(string vmPath, bool persistState, MISCOrderEntryLineItem contextData)
        {
            // The save runs first, so the customer ids copied below come from the updated line
            // item rather than from the unsaved posted data.
            LineItem updatedLineItem = SaveOrderLineItemModel(vmPath, persistState, contextData);

            // Gives the card view its own path under the caller's path, so a path "X" becomes
            // "X-AddCustomerCreditCardView".
            vmPath += "-AddCustomerCreditCardView";

            // For State capture[retrieval needs, since shared repository reads any property from BaseControllerRepository only]
            ((SharedRepository)sharedRepository).State = State;

            // Opens the card view in edit mode. CallerViewModelGuid lets the card view return to
            // this line item's view model.
            contextData.CustomerCreditCardVM.IsEditCreditCard = true;
            contextData.CustomerCreditCardVM.MasterCustomerId = updatedLineItem.MasterCustomerId;
            contextData.CustomerCreditCardVM.SubCustomerId = updatedLineItem.SubCustomerId;
            contextData.CustomerCreditCardVM.CallerViewModelGuid = contextData.ViewModelGuid;

            return sharedRepository.GetAddOrEditCustomerCreditCardVM(vmPath, persistState, contextData.CustomerCreditCardVM);
        }

        /// <summary>
        /// Same sequence as the MISC variant, for a SUB line item.
        /// </summary>
        public CustomerCreditCardVM SaveSubOrderLineItemAndViewEditCard(string vmPath, bool persistState, SUBOrderEntryLineItem contextData)
        {
            LineItem updatedLineItem = SaveOrderLineItemModel(vmPath, persistState, contextData);

            vmPath += "-AddCustomerCreditCardView";

            // For State capture[retrieval needs, since shared repository reads any property from BaseControllerRepository only]
            ((SharedRepository)sharedRepository).State = State;

            contextData.CustomerCreditCardVM.IsEditCreditCard = true;
            contextData.CustomerCreditCardVM.MasterCustomerId = updatedLineItem.MasterCustomerId;
            contextData.CustomerCreditCardVM.SubCustomerId = updatedLineItem.SubCustomerId;
            contextData.CustomerCreditCardVM.CallerViewModelGuid = contextData.ViewModelGuid;

            return sharedRepository.GetAddOrEditCustomerCreditCardVM(vmPath, persistState, contextData.CustomerCreditCardVM);
        }
        /// <summary>
        /// Same sequence as the MISC variant, for an INV line item.
        /// </summary>
        public CustomerCreditCardVM SaveInvOrderLineItemAndViewEditCard(string vmPath, bool persistState, INVOrderEntryLineItem contextData)
        {
            LineItem updatedLineItem = SaveOrderLineItemModel(vmPath, persistState, contextData);

            vmPath += "-AddCustomerCreditCardView";

            // For State capture[retrieval needs, since shared repository reads any property from BaseControllerRepository only]
            ((SharedRepository)sharedRepository).State = State;

            contextData.CustomerCreditCardVM.IsEditCreditCard = true;
            contextData.CustomerCreditCardVM.MasterCustomerId = updatedLineItem.MasterCustomerId;
            contextData.CustomerCreditCardVM.SubCustomerId = updatedLineItem.SubCustomerId;
            contextData.CustomerCreditCardVM.CallerViewModelGuid = contextData.ViewModelGuid;

            return sharedRepository.GetAddOrEditCustomerCreditCardVM(vmPath, persistState, contextData.CustomerCreditCardVM);
        }

        /// <summary>
        /// Lists the facility card entries for membership associates, taking them from one of two
        /// sources. While the shared GUID still has an OrderMasters in session, the associates come
        /// from the dues line of the first order master. Otherwise they come from the facility card
        /// stored procedure for the given ship customer. The order number and date are copied onto
        /// the result unchanged.
        /// </summary>
        public OrderRelationshipFacilityCardViewModelList GetFaciltyCardAccessInfo(BaseViewModel contextData, string masterCustomerId, int subCustomerId, string orderNumber, string orderDateString, string sharedViewModelGuid)
        {
            var retList = new OrderRelationshipFacilityCardViewModelList();
            retList.OrderRelationshipFacilityCardList = new List<OrderRelationshipFacilityCardViewModel>();
            // With SessionKey S and GUID g, the key is "S.g_APIObj", the entry
            // MakeMeMemberInitOrderEntryVM fills.
            OrderMasters orderMasters = State.Session.Get<OrderMasters>(SessionKey + "." + sharedViewModelGuid + "_APIObj");

            if (orderMasters != null)
            {
                // Only the first order master is searched for the dues line, and its
                // MembershipAssociates supply the rows.
                var detail = GetDuesMBROrderLine(orderMasters[0]);
                foreach (OrderMembershipAssociate  associates in detail.MembershipAssociates)
                {
                    // Both branches set the card number length limit to 24.
                    retList.OrderRelationshipFacilityCardList.Add(new OrderRelationshipFacilityCardViewModel()
                    {
                        MasterCustomerId = associates.MasterCustomerId,
                        Name = associates.Customer.LabelName,
                        FacilityAccessId = associates.Customer.DRATATIXFacilityCardNumber,
                        FacilityCardMaxLength = 24
                    });
                }
            }
            else
            {
                // Rows come from the first result table, using columns ShipCustomerId,
                // ShipLabelName and CurrentFacilityCardNo. Convert.ToString turns a DBNull cell
                // into an empty string.
                var dsAccessInfo = ExecuteFacilityAccessCardSP(contextData, masterCustomerId, subCustomerId);

                foreach (DataRow accessInfo in dsAccessInfo.Tables[0].Rows)
                {
                    retList.OrderRelationshipFacilityCardList.Add(new OrderRelationshipFacilityCardViewModel()
                    {
                        MasterCustomerId = Convert.ToString(accessInfo["ShipCustomerId"]),
                        Name = Convert.ToString(accessInfo["ShipLabelName"]),
                        FacilityAccessId = Convert.ToString(accessInfo["CurrentFacilityCardNo"]),
                        FacilityCardMaxLength = 24
                    });

                }
            }


            retList.MasterCustomerId = masterCustomerId;
            retList.SubCustomerId = subCustomerId;
            retList.OrderNumber = orderNumber;
            retList.OrderDateString = orderDateString;
            return retList;
        }

        /// <summary>
        /// Runs USR_USP_Y_GET_FACILTY_CARD_ACCESS with the ship master and sub customer ids as
        /// input parameters, under a business context built from the view model's user, org and org
        /// unit, and returns the resulting DataSet.
        /// </summary>
        private DataSet ExecuteFacilityAccessCardSP(BaseViewModel contextData, string mcid, int scid)
        {

            IStoredProcedureRequest request = null;

            DataSet ds = null;
            //Create the request

            request = new StoredProcedureRequest("USR_USP_Y_GET_FACILTY_CARD_ACCESS");
            request.InvocationParameters.Add(new StoredProcedureParameterItem("ip_ShipCustomerId", mcid, ParameterDirection.Input));
            request.InvocationParameters.Add(new StoredProcedureParameterItem("ip_ShipSubCustomerId", scid, ParameterDirection.Input));
           
            //execute

            ds = Milerel.API.Community.OrderInfo.CommunityOrderCommon.HelperObject.ExecuteStoredProcedure(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), request);

            return ds;
        }

        /// <summary>
        /// Returns true when the dues membership line has at least one associate; it returns no
        /// count. With an order in session, it checks the dues line there and copies its order and
        /// line numbers onto contextData. Otherwise, if contextData has an order number, it counts
        /// rows in the database. If neither source applies, or the order has no dues line, it
        /// returns false.
        /// </summary>
        public bool GetAssociateMembershipCount(MakeMeMemberVM contextData)
        {
            bool retVal = false;
            OrderMasters orderMasters = State.Session.Get<OrderMasters>(SessionKey + "." + contextData.SharedViewModelGuid + "_APIObj");
            if (orderMasters != null && orderMasters.Count > 0)
            {
                OrderMaster orderMaster = orderMasters[0];

                OrderDetail detail = GetDuesMBROrderLine(orderMasters[0]);
                if (detail != null)
                {
                    retVal = detail.MembershipAssociates.Count > 0;
                    contextData.OrderNumber = detail.OrderNumber;
                    contextData.OrderLineNumber = detail.OrderLineNumber;

                    MakeMeMemberVM saveData = State.Session.Get<MakeMeMemberVM>(SessionKey + "." + contextData.SharedViewModelGuid);
                    contextData.OrderNumber = detail.OrderNumber;
                    contextData.OrderLineNumber = detail.OrderLineNumber;
                    State.Session.Set<MakeMeMemberVM>(SessionKey + "." + contextData.SharedViewModelGuid, saveData);
                }
            }
            else if (string.IsNullOrEmpty(contextData.OrderNumber) == false)
            {
                StringBuilder sb = new StringBuilder();
                DataSet retDS = null;

                RequestSet requestSet = new RequestSet();
                // Counts ORDER_MBR_ASSOCIATE rows for the order and line. NOLOCK reads without
                // taking shared locks, so rows still being committed may be counted.
                sb.Append("SELECT Count(*) FROM ORDER_MBR_ASSOCIATE WITH (NOLOCK) WHERE ORDER_NO = '");
                // Doubles single quotes so the value stays inside the SQL literal, for example O'1
                // becomes O''1.
                sb.Append(contextData.OrderNumber.Replace("'", "''"));
                sb.Append("' AND ORDER_LINE_NO =");
                // The line number is appended as a bare numeric value, with no quotes.
                sb.Append(contextData.OrderLineNumber);
                SimpleRequest associatesRequest = new SimpleRequest("OMA", sb.ToString(), null);

                requestSet.Add(associatesRequest);
                BusinessContext bContext = new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId);
                retDS = Global.GetDataSet(bContext, requestSet);
                // Each guard makes the result false when the dataset, table or row is missing.
                // COUNT(*) yields an int, so the cast of the first cell holds.
                retVal = retDS != null && retDS.Tables.Count > 0 && retDS.Tables[0].Rows.Count > 0 && (int) retDS.Tables[0].Rows[0][0] > 0;
            }

            return retVal;
        }

        /// <summary>
        /// Fills the order date from the first session order master, but only when the view model
        /// has no date string yet. ToShortDateString formats the date in the current culture.
        /// </summary>
        public void SetOrderDateToVMFromSession(LinkedNonLinkedMemberAssociatesViewModel contextData)
        {
            if (string.IsNullOrEmpty(contextData.OrderDateString))
            {
                OrderMasters orderMasters = State.Session.Get<OrderMasters>(SessionKey + "." + contextData.SharedViewModelGuid + "_APIObj");
                contextData.OrderDateString = orderMasters[0].OrderDate.ToShortDateString();
                contextData.OrderDate = orderMasters[0].OrderDate;
            }
        }

        /// <summary>
        /// Answers "Yes" to each validation issue that requires a response and has none yet. The
        /// AGE_GENDER_YES_NO_ISSUE key, compared case-insensitively, is skipped so the user answers
        /// it.
        /// </summary>
        public void AutoRespondToValidationIssues(OrderMasters collection)
        {
            foreach (IssueBase issue in collection.ValidationIssues)
            {
                if (issue.ResponseRequired && !issue.Responded &&
                    !String.Equals(issue.UniqueIssueKey, "AGE_GENDER_YES_NO_ISSUE",
                                   StringComparison.CurrentCultureIgnoreCase))
                {
                    issue.Responses.SelectedResponse = issue.Responses["Yes"];
                }
            }
        }

        /// <summary>
        /// Validates the first session order master and auto-answers its issues. The shared
        /// repository then adds the issues still lacking a response to contextData.Issues. The
        /// OrderMasters goes back into session so the automatic responses persist.
        /// </summary>
        public bool IsMakeMeMemberOrderValid(MakeMeMemberVM contextData)
        {
            OrderMasters orderMasters = State.Session.Get<OrderMasters>(SessionKey + "." + contextData.SharedViewModelGuid + "_APIObj");
            orderMasters[0].Validate();
            AutoRespondToValidationIssues(orderMasters);

            List<string> respondedIssues = sharedRepository.GetRespondedIssueKeys(orderMasters);
            sharedRepository.AddNonRespondedVIsToVM(contextData.Issues, orderMasters.ValidationIssues, respondedIssues);

            State.Session.Set<OrderMasters>(SessionKey + "." + contextData.SharedViewModelGuid + "_APIObj", orderMasters);

            // A lone remaining issue of type AgeGender still counts as valid. One "agegender"
            // issue returns true, while two issues of any type return false.
            if (contextData.Issues.Count == 1 && String.Equals(contextData.Issues[0].IssueType, "AgeGender", StringComparison.CurrentCultureIgnoreCase))
            {
                return true;
            }

            return contextData.Issues.Count == 0;
        }

        /// <summary>
        /// Returns the session order's number only when exactly one order master is stored; with
        /// none, several, or no session entry it returns an empty string.
        /// </summary>
        public string GerOrderNumberForMakeMeMemberWorkflow(MakeMeMemberVM contextData)
        {
            string orderNumber = string.Empty;

            OrderMasters orderMasters = State.Session.Get<OrderMasters>(SessionKey + "." + contextData.SharedViewModelGuid + "_APIObj");
            if (orderMasters != null && (orderMasters.Count == 1))
            {
                orderNumber = orderMasters[0].OrderNumber;
            }

            return orderNumber;
        }

        /// <summary>
        /// Starts a new membership order entry model for the selected product when the session
        /// lacks the make-me-member view model or its order. Otherwise it returns null and the
        /// existing session order stays in use.
        /// </summary>
        public OrderEntryModel MakeMeMemberInitOrderEntryVM(string vmPath, MakeMeMemberVM contextData)
        {
            OrderEntryModel retVal = null;

            string keySearchTerm = SessionKey + "." + contextData.SharedViewModelGuid;
            MakeMeMemberVM sessionMakemeMemberVM = State.Session.Get<MakeMeMemberVM>(keySearchTerm);
            OrderMasters sessionOrderMasters = State.Session.Get<OrderMasters>(keySearchTerm + "_APIObj");

            if (sessionMakemeMemberVM != null && sessionOrderMasters != null)
            {
                // Compares the first line of the first session order with the chosen product. A
                // mismatch discards the session view model, so switching products starts a new
                // order instead of adding a second product line.
                if (sessionOrderMasters[0].Details[0].ProductId != contextData.CustomerSection.ProductId)   // Duplicattion of product should not happen
                    sessionMakemeMemberVM = null;  
            }

            if (sessionMakemeMemberVM == null || sessionOrderMasters == null)
            {

                var orderVM = new OrderEntryModel();

                // The membership product is added as its own parent, with quantity 1.
                orderVM.AddProductResult.Add(new AddProductInfo { ProductId = contextData.CustomerSection.ProductId, ParentProductId = contextData.CustomerSection.ProductId, ProductQty = 1 });  
                orderVM.CallerViewModelGuid = contextData.ViewModelGuid;
                orderVM.SharedViewModelGuid = contextData.SharedViewModelGuid;
                orderVM.ViewModelGuid = contextData.ViewModelGuid;
                orderVM.ShipToMCID = contextData.MasterCustomerId;
                orderVM.ShipToSCID = contextData.SubCustomerId;

                // GetOrderEntryModel stores its state under the returned model's own GUID. The
                // next steps move the order VM and API object to the shared GUID keys and remove
                // the originals, so the other make-me-member methods find the order under the
                // shared GUID.
                retVal = GetOrderEntryModel(vmPath, orderVM);

                State.Session.Set<OrderEntryModel>(SessionKey + "." + contextData.SharedViewModelGuid + "_OrderVM", State.Session.Get<OrderEntryModel>(SessionKey + "." + retVal.ViewModelGuid));
                State.Session.Set<OrderMasters>(SessionKey + "." + contextData.SharedViewModelGuid + "_APIObj", State.Session.Get<OrderMasters>(SessionKey + "." + retVal.ViewModelGuid + "_APIObj"));
                State.Session.Remove(SessionKey + "." + retVal.ViewModelGuid + "_APIObj");

                State.Session.Remove(SessionKey + "." + retVal.ViewModelGuid);

                
                // Re-points the returned model at the make-me-member caller and the shared GUID
                // after GetOrderEntryModel has run.
                retVal.CallerViewModelGuid = contextData.ViewModelGuid;
                retVal.SharedViewModelGuid = contextData.SharedViewModelGuid;
            }

            return retVal;
        }

        /// <summary>
        /// Sets the bill-to ids on contextData. A bill-to master id already present in the session
        /// view model is reused. Otherwise the order helper looks up customer info for the ship
        /// customer, passing null, 0 and the default DateTime for its remaining arguments, and its
        /// bill customer ids are used.
        /// </summary>
        public void MakeMeMemberAssignBillToCustomer(MakeMeMemberVM contextData)
        {
            string keySearchTerm = SessionKey + "." + contextData.SharedViewModelGuid;
            MakeMeMemberVM billToCustomer = State.Session.Get<MakeMeMemberVM>(keySearchTerm);
            BusinessContext bContext = new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId);

            // Dont overwrite if its already set to the bill to from pervioud vm state, this is only valid for the first time we init with default billto
            if (billToCustomer == null || string.IsNullOrEmpty(billToCustomer.BillToMasterCustomerId))   
            {
                GetCustomerInfoForOrderOutput actBillToCustomer =
                   Milerel.API.Base.OrderInfo.OrderCommon.HelperObject.GetCustomerInfoForOrderMaster(bContext,
                       contextData.MasterCustomerId, contextData.SubCustomerId, contextData.ORGID, contextData.ORGUNITID,
                       null, 0, default(DateTime));
                contextData.BillToMasterCustomerId = actBillToCustomer.BillMasterCustomerId;
                contextData.BillToSubCustomerId = actBillToCustomer.BillSubcustomerId;
            }
            else
            {
                contextData.BillToMasterCustomerId = billToCustomer.BillToMasterCustomerId;
                contextData.BillToSubCustomerId = billToCustomer.BillToSubCustomerId;
            }


            
        }

        /// <summary>
        /// Picks the first detail whose product type code is not "P" and whose product class code
        /// is "DUES". It returns null when no detail matches.
        /// </summary>
        public OrderDetail GetDuesMBROrderLine(OrderMaster oOrderMaster)
        {
            return (from OrderDetail od in oOrderMaster.Details
                    where !TIMSS.Common.Utilities.StringsEqual(od.ProductTypeCode, "P") && TIMSS.Common.Utilities.StringsEqual(od.Product.ProductClassCode, "DUES")
                    select od).FirstOrDefault();
        }

        /// <summary>
        /// Checks that a split-billing payment method still matches a stored method. It runs only
        /// when PaymentMethods is set and the method code has at least two characters. Codes are
        /// told apart by their first two characters, compared case-sensitively; codes that start
        /// with neither "DD" nor "CC" are left unchanged.
        /// </summary>
        private void CheckAutoPayMethodInSplitBilling(SplitBillCoPayorVM viewModel)
        {
            if (viewModel.PaymentMethods != null && !string.IsNullOrEmpty(viewModel.PaymentMethod) && viewModel.PaymentMethod.Length >= 2)
            {
                if (string.Equals(viewModel.PaymentMethod.Substring(0, 2), "DD"))
                {
                    var payMethod =
                        viewModel.PaymentMethods.Where(
                            x =>
                            (x.ExtraInfo != null) &&
                            ((PayMethodExtraInfo)x.ExtraInfo).Bankaccountnumber == viewModel.PaymentMethodExtraInfo.Bankaccountnumber &&
                            ((PayMethodExtraInfo)x.ExtraInfo).Bankname == viewModel.PaymentMethodExtraInfo.Bankname &&
                            ((PayMethodExtraInfo)x.ExtraInfo).Routingnumber == viewModel.PaymentMethodExtraInfo.Routingnumber).FirstOrDefault();
                    // For direct debit, the selection becomes "NONE" when no stored method has the
                    // same account number, bank name and routing number.
                    if (payMethod == null)
                        viewModel.PaymentMethod = "NONE";
                }
                else if (string.Equals(viewModel.PaymentMethod.Substring(0, 2), "CC"))
                {
                    // A credit card matches a stored method on payment type id and receipt type
                    // code alone.
                    var payMethod =
                        viewModel.PaymentMethods.Where(
                            x =>
                            (x.ExtraInfo != null) &&
                            ((PayMethodExtraInfo)x.ExtraInfo).Paymenttypeid == viewModel.PaymentMethodExtraInfo.Paymenttypeid &&
                            ((PayMethodExtraInfo)x.ExtraInfo).Recipttypecode == viewModel.PaymentMethodExtraInfo.Recipttypecode).FirstOrDefault();
                    // As with direct debit, an unmatched credit card selection becomes "NONE".
                    if (payMethod == null)
                        viewModel.PaymentMethod = "NONE";
                }
            }
        }
        
        #region Order Prep

        /// <summary>
        /// Saves the prep screen, then looks for the selected line in the order entry model stored
        /// under the prep GUID with suffix "_OrderEntryModel". It returns null when that model or
        /// the line is missing; a line that is found is flagged as an order-prep line item.
        /// </summary>
        public LineItem SaveOrderPrepAndLoadLineItemDetails(string vmPath, OrderPrepVM context)
        {
            OrderPrepVM orderPrepVM = GetOrderPrepModel(vmPath, context);
            LineItem lineItem = null;
            string keySearchTerm = SessionKey + "." + context.ViewModelGuid;
            var orderVM = State.Session.Get<OrderEntryModel>(keySearchTerm + "_OrderEntryModel");
            if (orderVM != null)
            {
                // The Any check keeps First from throwing when no line has the selected number.
                if (orderVM.LineItems.Any(line => line.LineNumber.Equals(context.SelectedOrderLineNum)))
                {
                    lineItem = orderVM.LineItems.First(l => l.LineNumber.Equals(context.SelectedOrderLineNum));

                }
                if (lineItem != null)
                    lineItem.IsOrderPrepLineItem = true;
            }
            return lineItem;
        }

        /// <summary>
        /// Saves the prep screen, then loads the deductions view for the selected line. The view is
        /// marked as a direct edit from order prep, and both GUIDs point at the prep view model so
        /// the deductions view returns there.
        /// </summary>
        public PricingLineItems SaveOrderPrepAndLoadSingleLineItemDeductions(string vmPath, OrderPrepVM context)
        {
            var deductionVM = new PricingLineItems();
            OrderPrepVM orderPrepVM = GetOrderPrepModel(vmPath, context);
            deductionVM.EditedLineNumber = orderPrepVM.SelectedOrderLineNum;
            deductionVM.ViewModelGuid = orderPrepVM.ViewModelGuid;
            deductionVM.CallerViewModelGuid = orderPrepVM.ViewModelGuid;
            deductionVM.IsDirectEdit = true;
            deductionVM.IsDirectEditFromOrderPrep = true;
            deductionVM = GetPricingLineItems(vmPath, deductionVM);
            return deductionVM;
        }

        /// <summary>
        /// Saves the prep screen and opens the grade additional info view for the selected order
        /// line. GradeAdditionalInfo receives a null path, and the view is flagged to return to
        /// order prep.
        /// </summary>
        public PreferencesVM SaveOrderPrepAndGradeAdditionalInfo(string vmPath, OrderPrepVM context)
        {
            var orderPrepVM= GetOrderPrepModel(vmPath, context);
            PreferencesVM preferencesVM= new PreferencesVM();
            preferencesVM.ViewModelGuid = orderPrepVM.ViewModelGuid;
            preferencesVM.CallerViewModelGuid = orderPrepVM.ViewModelGuid;
            preferencesVM.OrderNumber = orderPrepVM.OrderNumber;
            preferencesVM.OrderLineNumber = orderPrepVM.SelectedOrderLineNum;
            preferencesVM.RetrunToOrderPrep = true;
            return GradeAdditionalInfo(null, preferencesVM);



        }

        /// <summary>
        /// Saves the prep screen and opens child care participation for the selected line, using
        /// the fixed path "Order.ChildCareOrdParticipation" and false as the last argument.
        /// </summary>
        public ChildCareParticipationInfo SaveOrderPrepAndLoadCCParticipant(string vmPath, OrderPrepVM context)
        {

            OrderPrepVM orderPrepVM = GetOrderPrepModel(vmPath, context);
            ChildCareParticipationInfo participantVM = new ChildCareParticipationInfo();
            participantVM.ViewModelGuid = orderPrepVM.ViewModelGuid;
            participantVM.CallerViewModelGuid = orderPrepVM.ViewModelGuid;
            participantVM.OrderNo = orderPrepVM.OrderNumber;
            participantVM.OrderLineNo = orderPrepVM.SelectedOrderLineNum;
            participantVM.RetrunToOrderPrep = true;
            return GetChildCareParticipationInfo("Order.ChildCareOrdParticipation", participantVM, false);
        }




        /// <summary>
        /// Saves the prep screen, then changes the selected line's status when it differs from
        /// NewLineStatus. The change is made on the matching OrderDetail in the session API object,
        /// which is then stored back. When the status is unchanged, the first saved model is
        /// returned as is.
        /// </summary>
        public OrderPrepVM SaveOrderPrepChangeLineStatus(string vmPath, OrderPrepVM contextData)
        {

            string keySearchTerm = SessionKey + "." + contextData.ViewModelGuid;
            OrderPrepVM saveData = GetOrderPrepModel(vmPath, contextData);
            OrderPrepLineItemVM orderPrepLine = saveData.AllOrderPrepLines.Where(x => x.OrderLineNumber == contextData.SelectedOrderLineNum).FirstOrDefault();

            if (orderPrepLine.LineStatusCode != contextData.NewLineStatus)
            {


                // The API object is read under the key built from contextData's GUID.
                OrderMasters orderMaster = State.Session.Get<OrderMasters>(keySearchTerm + "_APIObj");
                OrderDetail orderDetail = ((from OrderDetail dtl in orderMaster[0].Details
                                            where dtl.OrderLineNumber == orderPrepLine.OrderLineNumber
                                            select dtl)).FirstOrDefault();


                orderDetail.SetLineStatusCode(contextData.NewLineStatus);
                State.Session.Set<OrderMasters>(keySearchTerm + "_APIObj", orderMaster);


                // Refresh the view, thats why we reset the filters, this is the VM thats returned under SAVE case as we are into line status change case
                contextData.FilterByParticipant = null;
                contextData.FilterByProductClassAndSubsystem = null;

                // Rebuilding after the status change makes the returned prep model reflect the
                // updated session order, with no filters applied.
                saveData = GetOrderPrepModel(vmPath, contextData);


            }



            return saveData;
        }

        /// <summary>
        /// Saves the prep screen and reads the session order entry model under the prep GUID. It
        /// then opens the add-product view with a fresh OrderEntryModel that carries only the
        /// selected line number, and passes persistState as true.
        /// </summary>
        public AddProductToOrder SaveOrderPrepAndLoadAddSubProductToOrder(string vmPath, OrderPrepVM contextData)
        {
            OrderPrepVM orderPrepContext = GetOrderPrepModel(vmPath, contextData);
            string keySearchTerm = SessionKey + "." + orderPrepContext.ViewModelGuid;
            var orderContext = State.Session.Get<OrderEntryModel>(keySearchTerm + "_OrderEntryModel");
            var orderEntryModel = new OrderEntryModel();
            orderEntryModel.SelectedOrderLineNum = contextData.SelectedOrderLineNum;
            return SaveOrderEntryAndLoadAddProductToOrder(vmPath, true, orderEntryModel, orderContext);
        }
        #endregion



    }
}
