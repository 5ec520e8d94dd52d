/*
 * Builds an order summary view model from an order loaded through the business-object layer, and
 * submits a billing job for one order through a stored procedure. GetOrderSummaryModel either
 * reuses a model and order collection held in session or loads the order by number. It then copies
 * the order into the model, formats the amounts and sets flags for shipping, renewal, child care
 * and cancellation, and calls ValidateChildcare or SubmitJob when the context asks for it.
 * SubmitJob reads cached application parameters to set a billing window, packs its values into an
 * XML string and hands that to a stored procedure. The model and its order collection share one
 * session key stem, so they must be saved and read together.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Milerel.API.Core;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Base.OrderInfo;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.Order;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared.Interfaces;
using TIMSS.SqlObjects;
using Milerel.Web.UI.Action;
using Milerel.Web.Models.Shared;
using System.Web;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.ReportingInfo;
using Milerel.API.Community.OrderInfo;
using OrderMasters = Milerel.API.Base.OrderInfo.OrderMasters;
using OrderMaster = Milerel.API.Base.OrderInfo.OrderMaster;
using OrderDetail = Milerel.API.Generated.OrderInfo.OrderDetail;

namespace Milerel.Web.Repositories.Generated.Base
{
    public partial class OrderRepository : BaseControllerRepository, IOrderRepository, IControllerRepository
    {
        /// <summary>
        /// Looks up valid products by code. With skipSubProduct set, the first query keeps only
        /// master products. If it finds none, a second query without that filter runs, and
        /// isSubProduct is true only when that retry finds rows. With skipSubProduct false, the
        /// retry repeats the same filters.
        /// </summary>
        public static Products GetProductDetails(string userId, string orgId, string orgUnitId, string productCode, bool skipSubProduct, out bool isSubProduct)
        {
            // An out parameter must be set on every path, so a hit on the first query reports
            // false.
            isSubProduct = false;
            Products productList =(Products)Global.GetCollectionReadOnly(new BusinessContext(userId, orgId, orgUnitId), TIMSS.Enumerations.NamespaceEnum.ProductInfo, "Products" );
            if (skipSubProduct)
            {
                // For example, the code of a sub-product with skipSubProduct true returns no rows
                // here because it is not a master, and the retry below then finds it and flags it.
                productList.Filter.Add("MasterProductFlag", "Y");
            }
            productList.Filter.Add("ProductCode", productCode);
            productList.Filter.Add("ValidFlag", "Y");
            productList.Fill();
            if (productList != null && productList.Count == 0)
            {
                // A new collection is requested instead of reusing the first one, so the master
                // filter is not carried into the retry.
                productList = (Products)Global.GetCollectionReadOnly(new BusinessContext(userId, orgId, orgUnitId), TIMSS.Enumerations.NamespaceEnum.ProductInfo, "Products");
                productList.Filter.Add("ProductCode", productCode);
                productList.Filter.Add("ValidFlag", "Y");
                productList.Fill();
                if (productList != null && productList.Count > 0)
                {
                    isSubProduct = true;
                }
            }

            // The collection can be empty when no valid product has the code, so callers must
            // check Count.
            return productList;
        }

        /// <summary>
        /// Builds the order summary model for the order given in the context data.
        /// </summary>
        /// <param name="vmPath"></param>
        /// <param name="persistState">Denotes whether the model should be persisted in the session for performance. (i.e. don't re-fill the object collection on each change/refresh) </param>
        /// <param name="contextData"></param>
        /// <returns>OrderSummaryModel</returns>
        public OrderSummaryModel GetOrderSummaryModel(string vmPath, bool persistState, OrderSummaryModel contextData)
        {
            // The key is tied to the caller's view model GUID, so different views keep separate
            // session entries.
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            OrderSummaryModel model = null;
            OrderMasters orders = null;
            OrderMaster order = null;

            if (persistState)
            {
                // A null here means nothing is cached, which forces the full rebuild below.
                model = State.Session.Get<OrderSummaryModel>(sessionKey);

                // our BO collection is not serializable; save key values in our model, store the BO collections in the session
                orders = State.Session.Get<OrderMasters>(sessionKey + "_APIObj");
                // order stays null when the cached collection is missing or empty, and later steps
                // check for that.
                if ((orders != null) && (orders.Count > 0)) { order = orders[0] as OrderMaster; }
            }

            if (model == null)
            {
                model = new OrderSummaryModel();
                // The key is rebuilt from the new model's GUID, so a rebuilt model is saved at the
                // end under that GUID, not the one in contextData.
                sessionKey = SessionKey + "." + model.ViewModelGuid;
                orders = (OrderMasters)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderMasters");
                orders.Filter.Add("OrderNumber", contextData.OrderNumber.ToString());
                orders.Fill();


                // When no order matches, order stays null. The model keeps its defaults,
                // CanCancelOrder ends up false, and the renewal, child care and recent-item steps
                // are skipped.
                if (orders != null && orders.Count > 0)
                {
                    order = orders[0] as OrderMaster;
                    // The model's amount properties formatted below are read after this call, and
                    // nothing else in this method sets them.
                    CommonHelper.UpdateViewModel(order, model, true);
                    model.OrderStatusDesc = order.GetCodeDetail("OrderStatusCode").Description;

                    // Starts true and is ANDed with each non-IC line's ZeroPriceFlag, so one
                    // priced product makes it false. An order whose lines are all IC stays true.
                    bool isZeroBalance = true;
                    // Lines are added in line-number order before being regrouped below.
                    foreach (OrderDetail orderDetail in order.Details.Expand().OrderBy(o => (o as OrderDetail).OrderLineNumber))
                    {
                        model.OrderSummaryLineItems.Add(GetOrderLineDetailBasedOnSubSystem(orderDetail));
                        if (!string.Equals(orderDetail.LineTypeCode, "IC", StringComparison.OrdinalIgnoreCase))
                        {
                            isZeroBalance &= orderDetail.Product.ZeroPriceFlag;
                        }
                    }

                    // The flat list is replaced by the result of GetOrderedLineItems, which is
                    // given an empty list to fill.
                    model.OrderSummaryLineItems = GetOrderedLineItems(model.OrderSummaryLineItems, new List<OrderSummaryBaseLineItem>(), 1, 0);
                    model.TotalOrderItems = order.Details.Expand().Count;
                    model.OrderAmountStr = GetFormattedDecimalValue(model.OrderAmount, order.CurrencyCode, false);
                    model.OrderBalanceAmountStr = GetFormattedDecimalValue(model.OrderBalanceAmount, order.CurrencyCode, false);
                    model.IsZeroBalanceOrder = isZeroBalance;
                    model.OrderActualTotalDiscountStr = GetFormattedDecimalValue(model.OrderActualTotalDiscount, order.CurrencyCode, false);
                    model.OrderPaymentsAppliedAmountStr = GetFormattedDecimalValue(model.OrderPaymentsAppliedAmount, order.CurrencyCode, false);
                    model.OrderShippingAmountStr = GetFormattedDecimalValue(model.OrderShippingAmount, order.CurrencyCode, false);
                    model.OrderSubTotalAmountStr = GetFormattedDecimalValue(model.OrderSubTotalAmount, order.CurrencyCode, false);
                    // Tax is the only amount here formatted with an empty currency code instead of
                    // order.CurrencyCode.
                    model.OrderTaxAmountStr = GetFormattedDecimalValue(model.OrderTaxAmount, "", false);
                    model.OrderPaymentHistory = GetOrderLinePayementInfo(order);
                    model.OrderActualTotalCouponAmountStr = GetFormattedDecimalValue(model.OrderActualTotalCouponAmount, order.CurrencyCode, false);
                    // For example, a coupon total of 5.00 and a discount of 10.00 give 15.00,
                    // stored both as a number and as a formatted string.
                    model.OrderTotalDiscountAndCouponAmount = model.OrderActualTotalCouponAmount + model.OrderActualTotalDiscount;
                    model.OrderTotalDiscountAndCouponAmountStr = GetFormattedDecimalValue(model.OrderActualTotalCouponAmount + model.OrderActualTotalDiscount, order.CurrencyCode, false);
                    model.OrderTotalRefundAmountStr = GetFormattedDecimalValue(model.OrderTotalRefundAmount, order.CurrencyCode, false);
                    model.DeferredPaymentsAmountStr = GetFormattedDecimalValue(model.DeferredPaymentsAmount, order.CurrencyCode, false);
                    model.OrderTotalWriteoffAmountStr = GetFormattedDecimalValue(model.OrderTotalWriteoffAmount, order.CurrencyCode, false);
                    model.OrderTotalAdjustmentAmountStr = GetFormattedDecimalValue(model.OrderTotalAdjustmentAmount, order.CurrencyCode, false);

                    // An address type of BLANK, in any case, uses the text for the address id
                    // instead of the formatted address. A newline separates the label name from
                    // the address.
                    if (order.BillAddressTypeCode.ToUpper().Equals("BLANK"))
                    {
                        model.BillToCompleteAddress = order.BillToCustomer.LabelName + "\n" + Milerel.Web.Models.Shared.Utility.GetBlankAddressText(order.BillAddressId);
                    }
                    else
                    {
                        model.BillToCompleteAddress = order.BillToCustomer.LabelName + "\n" + order.BillAddressInfo.FormattedAddress;
                    }

                    // multiple shipping when any line ships to another customer or address than the order
                    model.IsMultipleShipping = Enumerable.Range(0, order.Details.Count)
                        .Select(i => new { index = i, lineItem = order.Details[i] })
                        .Where(a => a.lineItem.ShipMasterCustomerId != order.ShipMasterCustomerId
                                    || a.lineItem.ShipSubCustomerId != order.ShipSubCustomerId
                                    || a.lineItem.ShipAddressId != order.ShipAddressId
                                    || a.lineItem.ShipAddressTypeCode != order.ShipAddressTypeCode)
                        .Select(a => a.lineItem)
                        .Any();

                    // Follows the same BLANK rule as the bill-to address.
                    if (order.ShipAddressTypeCode.ToUpper().Equals("BLANK"))
                    {
                        model.ShipToCompleteAddress = order.ShipToCustomer.LabelName + "\n" + Milerel.Web.Models.Shared.Utility.GetBlankAddressText(order.ShipAddressId);
                    }
                    else
                    {
                        model.ShipToCompleteAddress = order.ShipToCustomer.LabelName + "\n" + order.ShipAddressInfo.FormattedAddress;
                    }
                }
            }

            // Runs for fresh and cached models alike, before the Generate and Validate flags on
            // the model and context are read below.
            Milerel.Web.Models.Core.Utility.CopyValues<OrderSummaryModel>(contextData, model, false);

            // check if invoice URL enabled                              
            model.HasInvoiceURL = orders != null && orders.Count > 0 && orders[0].Details.Expand().Any(d => !string.IsNullOrEmpty((d as Milerel.API.Generated.OrderInfo.OrderDetail).InvoiceNumber) && (Convert.ToInt64((d as Milerel.API.Generated.OrderInfo.OrderDetail).InvoiceNumber) > 0));

            // A null flag counts as false.
            if (model.GenerateInvoiceURL ?? false)
            {                
                model.InvoiceURL = OrderCommon.HelperObject.GetInvoiceURL(order.BusinessContext, "ORD001", DateTime.MinValue, string.Empty, order.OrderNumber, string.Empty, string.Empty, false);

            }
            if (model.GenerateAcknowledgmentURL ?? false)
            {
               model.AcknowledgmentURL = OrderCommon.HelperObject.GetAcknowledgementURL(order.BusinessContext, "ORD001", DateTime.MinValue, string.Empty, order.OrderNumber, string.Empty, string.Empty, false);
            }

            // Starts true and is cleared below when the order is missing, cancelled, or has all
            // lines in one closed status.
            model.CanCancelOrder = true;

            if (order != null)
            {
                // Renewable when any MBR line has a renewable product and status A, or status P
                // when the order's IsRenewProformaOrders is set.
                model.IsRenewableOrder = order.Details.Cast<OrderDetail>().Any(o => o.Product.RenewableFlag && (o.LineStatusCode.Equals("A") || (o.LineStatusCode.Equals("P") && order.IsRenewProformaOrders)) && (o.Subsystem == "MBR"));
            }


            // A child care order has at least one active MTG line whose product has
            // DRATATIXCccFlag set and a meeting product marked as billing-eligible.
            model.IsChildCareOrder = order != null && order.Details.Cast<OrderDetail>().Any(o => o.Subsystem == "MTG" && o.LineStatusCode.Equals("A") && o.Product.DRATATIXCccFlag && o.Product.MeetingProduct != null && o.Product.MeetingProduct.DRATATIXBillingEligibleFlag);
            if (model.IsChildCareOrder)
            {
                // Sorting by CycleBeginDate first makes this the earliest qualifying line.
                // IsChildCareOrder being true guarantees at least one match, so FirstOrDefault is
                // not null.
                model.BillingFromDate = order.Details.Cast<OrderDetail>().OrderBy(m => m.CycleBeginDate).FirstOrDefault(o => o.Subsystem == "MTG" && o.LineStatusCode.Equals("A") && o.Product.DRATATIXCccFlag && o.Product.MeetingProduct != null && o.Product.MeetingProduct.DRATATIXBillingEligibleFlag).CycleBeginDate;
                // Gathers the distinct billing cycles from the first participation of each
                // qualifying line. Lines with no participations are skipped.
                var cycles = (order.Details.Cast<OrderDetail>().Where(o => o.Subsystem == "MTG" && o.LineStatusCode.Equals("A") && o.Product.DRATATIXCccFlag && o.Product.MeetingProduct != null && o.Product.MeetingProduct.DRATATIXBillingEligibleFlag && o.CMTYCCCOrderParticipations.Expand().Count > 0).Select((x => x.CMTYCCCOrderParticipations[0].CmtBillingCycle))).Distinct().ToArray();
                // In sync only when exactly one distinct cycle exists and its text equals the
                // cached parameter. No cycles, or a missing parameter, gives false.
                model.IsBillingCycleSync = cycles.Count() == 1 && cycles[0].ToString() == DRATATIXCachedApplicationParameter.GetCachedData(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), contextData.ORGID, contextData.ORGUNITID, "ORD", "USR_Y_CCC_PMT_SCH_BILLING_CYCLE")?.ParameterValue;
            }

            if (order == null || order.OrderStatusCode == "C")
            {
                model.CanCancelOrder = false;

            }
            else
            {
                // All() is true on an empty list, so an order without summary lines cannot be
                // cancelled. For example, a mix of R and C lines stays cancellable, while all R or
                // all C does not.
                if (model.OrderSummaryLineItems.All(l => l.LineStatusCode.Equals("R")) || model.OrderSummaryLineItems.All(l => l.LineStatusCode.Equals("C")))
                {
                    model.CanCancelOrder = false;
                }
            }
            // An empty validation message means success and is replaced with a timestamp.
            // IsBillingCycleSync then also requires the single-invoiced parameter to be Y, in any
            // case.
            if (contextData.ValidateOrder)
            {
                model.Message = ValidateChildcare(contextData);
                if (string.IsNullOrEmpty(model.Message))
                {
                    model.Message = string.Format("Validated  {0}", Global.App.ServerDateTime);
                    model.IsOrderValidated = true;
                    model.IsBillingCycleSync = model.IsBillingCycleSync && string.Equals(DRATATIXCachedApplicationParameter.GetCachedData(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), contextData.ORGID, contextData.ORGUNITID, "ORD", "USR_Y_CCC_SINGLE_INVOICED_ORD")?.ParameterValue, "Y", StringComparison.InvariantCultureIgnoreCase);
                }
            }
            // This runs after validation when both flags are set. Its message overwrites the
            // validation one, and the order counts as validated whatever ValidateChildcare
            // returned.
            if (contextData.FinalizeOrder)
            {
                model.Message = SubmitJob(contextData);
                model.IsOrderFinalize = true;
                model.IsOrderValidated = true;
                model.IsBillingCycleSync = model.IsBillingCycleSync && string.Equals(DRATATIXCachedApplicationParameter.GetCachedData(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), contextData.ORGID, contextData.ORGUNITID, "ORD", "USR_Y_CCC_SINGLE_INVOICED_ORD")?.ParameterValue, "Y", StringComparison.InvariantCultureIgnoreCase);
            }
            
            // Hyphens in the path become dots.
            model.VmPath = vmPath.Replace("-", ".");
            // update session object now (not sure why this is needed.. doesn't seem changes are preserved otherwise)
            if (persistState)
            {
                // Both objects are saved after every change above. The order collection goes under
                // its own _APIObj key, next to the model.
                State.Session.Set<OrderSummaryModel>(sessionKey, model);
                State.Session.Set<OrderMasters>(sessionKey + "_APIObj", orders);
            }

            // Recorded only when an order was found. The label joins the bill-to name and the
            // MM/dd/yyyy order date with a semicolon.
            if (order != null)
                Milerel.BusinessHelper.RecentItemHistory.SaveRecentItemsForUser(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), "Order", model.BillToLastFirstName + ";" + model.OrderDate.ToString("MM/dd/yyyy"), model.OrderNumber);

            return model;
        }
        /// <summary>
        /// Submits the billing job for the context's order and returns a message. The message is a
        /// job key, a no-setup notice, or an empty string when the procedure returns no rows.
        /// </summary>
        public string SubmitJob(OrderSummaryModel context)
        {
            string message = string.Empty;
            int billingDays = 0;
            // TryParse leaves billingDays at 0 when the parameter is missing or not numeric. The
            // window then shrinks to a single date, with DATE_TO equal to DATE_FROM.
            int.TryParse(DRATATIXCachedApplicationParameter.GetCachedData(new BusinessContext(context.UserID, context.ORGID, context.ORGUNITID), context.ORGID, context.ORGUNITID, "ORD", "USR_Y_CCC1000_BILLING_DAYS")?.ParameterValue, out billingDays);

            // Today's server date is kept for WEEKLY and otherwise replaced by the billing start
            // date that GetOrderSummaryModel worked out.
            DateTime billingFromDate = Global.App.ServerDateTime.Date;
            if (CachedApplicationParameter.GetParameterValue<string>("ORD", "USR_Y_CCC_PMT_SCH_BILLING_CYCLE") != "WEEKLY")
                billingFromDate = context.BillingFromDate;
            // billingToDate is the later date, billingDays after billingFromDate.
            // For example, a start of 1 March with 14 billing days gives 15 March. These go out as
            // DATE_FROM and DATE_TO.
            DateTime billingToDate = billingFromDate.AddDays(billingDays);

            // Only the first default reporting setup for application CCC1000 is used. Its
            // Application and SetupCode go to the procedure.
            ReportingUserSetupList reportingUserSetup = (ReportingUserSetupList)Global.GetCollection(new BusinessContext(context.UserID, context.ORGID, context.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.ReportingInfo, "ReportingUserSetupList");
            reportingUserSetup.Filter.Add("APPLICATION", "CCC1000");
            reportingUserSetup.Filter.Add("DEFAULTFLAG", "Y");
            reportingUserSetup.Fill();
            if (reportingUserSetup != null && reportingUserSetup.Count > 0)
            {
                // The cycle decides which dates are sent. A non-WEEKLY cycle fills DATE_FROM and
                // DATE_TO and leaves WEEK_OF empty, and WEEKLY does the reverse.
                string billingCycle = DRATATIXCachedApplicationParameter.GetCachedData(new BusinessContext(context.UserID, context.ORGID, context.ORGUNITID), context.ORGID, context.ORGUNITID, "ORD", "USR_Y_CCC_PMT_SCH_BILLING_CYCLE")?.ParameterValue;

                /// Call Stored Procedure here to submit the Job.
                var userSetup = reportingUserSetup[0];
                // Dates are written with DateTime.ToString(), so their format follows the current
                // culture. In FILTER, single quotes in the order number are doubled so the value
                // stays one SQL string literal.
                string jobParameters = "<PARAMETERS>" +
                        "<PARAMETER>" +
                      "<NAME>RUN_MODE</NAME>" +
                      "<VALUE>" + "PROD" + "</VALUE>" +
                        "</PARAMETER>" +
                         "<PARAMETER>" +
                      "<NAME>BILLING_CYCLE</NAME>" +
                      "<VALUE>" + billingCycle + "</VALUE>" +
                        "</PARAMETER>" +
                        "<PARAMETER>" +
                      "<NAME>ORG_ID</NAME>" +
                      "<VALUE>" + context.ORGID + "</VALUE>" +
                        "</PARAMETER>" +
                        "<PARAMETER>" +
                      "<NAME>ORG_UNIT_ID</NAME>" +
                      "<VALUE>" + context.ORGUNITID + "</VALUE>" +
                        "</PARAMETER>" +
                        "<PARAMETER>" +
                      "<NAME>DATE_FROM</NAME>" +
                      "<VALUE>" + (billingCycle != "WEEKLY" ? billingFromDate.ToString() : string.Empty) + "</VALUE>" +
                        "</PARAMETER>" +
                        "<PARAMETER>" +
                      "<NAME>DATE_TO</NAME>" +
                      "<VALUE>" + (billingCycle != "WEEKLY" ? billingToDate.ToString() : string.Empty) + "</VALUE>" +
                        "</PARAMETER>" +
                        "<PARAMETER>" +
                      "<NAME>WEEK_OF</NAME>" +
                      "<VALUE>" + (billingCycle == "WEEKLY" ? billingFromDate.ToString() : string.Empty) + "</VALUE>" +
                        "</PARAMETER>" +
                        "<PARAMETER>" +
                      "<NAME>FILTER</NAME>" +
                      "<VALUE>" + "Order_Detail.Order_No = '" + string.Format("{0}", context.OrderNumber).Replace("'", "''") + "'" + "</VALUE>" +
                        "</PARAMETER>" +
                        "<PARAMETER>" +
                      "<NAME>PARENT_PRODUCT</NAME>" +
                      "<VALUE>" + "ALL" + "</VALUE>" +
                        "</PARAMETER>" +
                        "<PARAMETER>" +
                      "<NAME>PRODUCT_CODE</NAME>" +
                      "<VALUE>" + "ALL" + "</VALUE>" +
                        "</PARAMETER>" +
                        "</PARAMETERS>";


                IStoredProcedureRequest spRequest = null;
                System.Data.DataSet resultSet = null;
                string returnValue = string.Empty;
                spRequest = new StoredProcedureRequest("USR_USP_Y_SUBMIT_TRS_JOB");

                spRequest.InvocationParameters.Add(new StoredProcedureParameterItem("IP_APPLICATION", userSetup.Application, System.Data.ParameterDirection.Input));
                spRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_ORG_ID", context.ORGID, System.Data.ParameterDirection.Input));
                spRequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_ORG_UNIT_ID", context.ORGUNITID, System.Data.ParameterDirection.Input));
                spRequest.InvocationParameters.Add(new StoredProcedureParameterItem("IP_SETUP_CODE", userSetup.SetupCode, System.Data.ParameterDirection.Input));
                spRequest.InvocationParameters.Add(new StoredProcedureParameterItem("IP_ADDOPER", context.UserID, System.Data.ParameterDirection.Input));
                spRequest.InvocationParameters.Add(new StoredProcedureParameterItem("IP_SUBMITTED_BY", context.UserID, System.Data.ParameterDirection.Input));
                spRequest.InvocationParameters.Add(new StoredProcedureParameterItem("IP_JOB_PARAMETER_XML", jobParameters, System.Data.ParameterDirection.Input));

                // The output parameters are registered with empty values. The job key is read from
                // the returned data set, not from them.
                spRequest.InvocationParameters.Add(new StoredProcedureParameterItem("OP_TRS_JOB_ID", string.Empty, System.Data.ParameterDirection.Output));
                spRequest.InvocationParameters.Add(new StoredProcedureParameterItem("OP_ERRORNO", string.Empty, System.Data.ParameterDirection.Output));
                spRequest.InvocationParameters.Add(new StoredProcedureParameterItem("OP_ERRORMESSAGE", string.Empty, System.Data.ParameterDirection.Output));
                resultSet = CommunityOrderCommon.HelperObject.ExecuteStoredProcedure(new BusinessContext(context.UserID, context.ORGID, context.ORGUNITID), spRequest);
                if (resultSet != null && resultSet.Tables.Count > 0 && resultSet.Tables[0].Rows.Count > 0)
                {
                    // Column index 1 of the first row is taken as the job key. If no rows come
                    // back, the message stays empty.
                    message = string.Format("Job successfully submitted with job key {0}", resultSet.Tables[0].Rows[0][1].ToString());
                }

            }
            else
            {
                // Without a default setup, the procedure is not called and this fixed message is
                // returned.
                message = "No default user setup found for CCC1000 TRS process to submit the Job.";

            }

            return message;
        }
    }
}
