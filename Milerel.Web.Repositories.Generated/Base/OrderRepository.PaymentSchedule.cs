/*
 * Builds and keeps up to date the view model for one order line's payment schedule. Between
 * requests it keeps the model and the loaded API order collection in session, using a key built
 * from the view-model GUID. On a first visit it loads the order master by order number and picks
 * the line by line number. From that line it fills in totals, the pay-frequency list, dates and
 * auto-pay choices. On later visits it reuses the session copies and rebuilds the auto-pay list.
 * Posted form values are then copied onto the stored model, and flag properties (apply, delete,
 * update frequency, remove selected, remove all, refresh) drive edits on the API order detail.
 * Each of those flags is reset once handled. Finally the totals and differences are recalculated,
 * and both objects are written back to session when persistence is on.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using Milerel.Web.Controllers.Core;
using Milerel.API.Generated.OrderInfo;
using Milerel.Web.Models.Generated.Order;
using Milerel.API.Core.Validation;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.API.Core;
using TIMSS.Enumerations;
using Milerel.Web.Models.Core;
using Milerel.Web.Repositories.Shared;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.API.Base;
using Milerel.API.Generated;
using Milerel.Web.Models.Generated;
using Milerel.Web.Models.Shared;
using Utility = Milerel.Web.Models.Core.Utility;


namespace Milerel.Web.Repositories.Generated.Base
{
    public partial class OrderRepository : BaseControllerRepository, IOrderRepository
    {

        /// <summary>
        /// This method is used to get Order Line Payment Schedule
        /// </summary>
        public OrderLinePayementScheduleVM GetOrderLinePayementSchedule(string vmPath, bool persistState, OrderLinePayementScheduleVM contextData)
        {
            // Each view model gets its own session slot because the repository's SessionKey is
            // joined with the caller's ViewModelGuid. The API collection is stored beside it under
            // the same key with an "_APIObj" suffix.
            String sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            OrderLinePayementScheduleVM storeObj = null;

            Milerel.API.Base.OrderInfo.OrderMasters orderMasterColl = null;
            Milerel.API.Base.OrderInfo.OrderMaster orderMaster = null;
            OrderDetail orderDetail = null;
            // Gathers the keys of validation issues that already have answers, so
            // AddNonRespondedVIsToVM can keep those earlier answers in the model later on.
            List<string> prevResponded = new List<string>();

            // The cached view model and API collection are read only when persistence is
            // requested. Otherwise both start null and the order is loaded again from the API.
            if (persistState == true)
            {
                storeObj = this.State.Session.Get<OrderLinePayementScheduleVM>(sessionKey);
                orderMasterColl = this.State.Session.Get<Milerel.API.Base.OrderInfo.OrderMasters>(sessionKey + "_APIObj");

                // The collection is filtered by a single order number, so only its first entry is
                // used as the order master.
                if (orderMasterColl != null && orderMasterColl.Count > 0)
                {
                    orderMaster = orderMasterColl[0] as Milerel.API.Base.OrderInfo.OrderMaster;
                }
            }

            // A null storeObj means no stored model exists, so the full seeding path runs. When a
            // stored model exists, the else branch works from the order master restored from
            // session.
            if (storeObj == null)
            {

                // Loading happens only when no collection came from session. If the collection was
                // found in session but the view model was not, this block is skipped and storeObj
                // stays null.
                if (orderMasterColl == null)
                {
                    orderMasterColl = (Milerel.API.Base.OrderInfo.OrderMasters)Global.GetCollection(
                        new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
                        NamespaceEnum.OrderInfo,
                        "OrderMasters");
                    // The OrderNumber filter must be added before Fill, because Fill runs the
                    // query that fills the collection.
                    orderMasterColl.Filter.Add("OrderNumber", contextData.OrderNumber);
                    orderMasterColl.Fill();


                    if (orderMasterColl != null && orderMasterColl.Count > 0)
                    {
                        orderMaster = (Milerel.API.Base.OrderInfo.OrderMaster)orderMasterColl[0];
                    }

                    if (orderMaster != null)
                    {
                        storeObj = new OrderLinePayementScheduleVM();

                        storeObj.ViewModelGuid = contextData.ViewModelGuid;
                        storeObj.CallerViewModelGuid = contextData.CallerViewModelGuid;

                        storeObj.OrderNumber = orderMaster.OrderNumber;
                        storeObj.OrderDate = orderMaster.OrderDate;
                        storeObj.BillToLabelName = orderMaster.BillToCustomer.LabelName;

                        // Expand loads the line details. The requested line is searched for only
                        // when at least one detail exists. If no line number matches, the model
                        // keeps only the order-level values set above.
                        if (((List<BusinessObject>)orderMaster.Details.Expand()).Count > 0)
                        {
                            orderDetail = orderMaster.Details.FirstOrDefault(o => (o as OrderDetail).OrderLineNumber == contextData.OrderLineNumber) as OrderDetail;

                            if (orderDetail != null)
                            {
                                storeObj.OrderLineNumber = contextData.OrderLineNumber;
                                storeObj.LineTotal = orderDetail.BaseTotalAmount;
                                // Amounts are formatted with the order's currency code. Line
                                // totals pass false as the last argument, while the delta string
                                // further down passes true.
                                storeObj.LineTotalStr = GetFormattedDecimalValue(storeObj.LineTotal, orderMaster.CurrencyCode, false);
                                storeObj.LineDesc = orderDetail.Description;
                                storeObj.LineScheduleAmount = orderDetail.ScheduleAmount;
                                storeObj.LineScheduleAmountStr = GetFormattedDecimalValue(storeObj.LineScheduleAmount, orderMaster.CurrencyCode, false);
                                // The status text comes from the code lookup for LineStatusCode
                                // rather than from the raw code.
                                storeObj.LineStatusDesc = orderDetail.GetCodeDetail("LineStatusCode").Description;
                                if (orderDetail.Product.DRATATIXProductDetail != null)
                                {
                                    storeObj.LineInitPayDate = orderDetail.Product.DRATATIXProductDetail.DRATATIXInitialPaymentDueDate;
                                    storeObj.LineLastPayDate = orderDetail.Product.DRATATIXProductDetail.DRATATIXLastPaymentDueDate;
                                }
                                // PayFreqUserEntered holds the frequency currently saved on the
                                // line. PayFreqDefault, set below, is the suggested value.
                                storeObj.PayFreqUserEntered = orderDetail.PayFrequencyCode;

                                //automatically set pay frequency for
                                //1. Custom Setting is set for Schedule the installments
                                //2. PLEDGE product type
                                //3. Product is purchased with FND subsystem
                                //4. Total amount is greater than 0
                                //5. Campaign attached to the product has valid begind and end dates.

                                if (Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganizationUnit.GetCachedData(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
                                                                                                                                 contextData.ORGID, contextData.ORGUNITID).DRATATIXDefaultPledgePaymentSchedule &&
                                   orderDetail.Subsystem.Equals("FND", StringComparison.InvariantCultureIgnoreCase) &&
                                   orderDetail.ProductTypeCode.Equals("PLEDGE", StringComparison.InvariantCultureIgnoreCase) &&
                                   orderDetail.ActualTotalAmount > 0 &&
                                   orderDetail.CampaignInfo.BeginDate != DateTime.MinValue &&
                                   orderDetail.CampaignInfo.EndDate != DateTime.MinValue)
                                {
                                    // When every listed condition holds, the default becomes
                                    // MONTHLY and the number of payments is taken from
                                    // DeterminePeriodsForSchedule for that frequency.
                                    storeObj.PayFreqDefault = "MONTHLY";
                                    storeObj.LineNoOfPayements = orderDetail.DeterminePeriodsForSchedule(storeObj.PayFreqDefault);
                                }
                                else
                                {
                                    // In every other case the default is IMMEDIATE, and
                                    // LineNoOfPayements is not set here.
                                    storeObj.PayFreqDefault = "IMMEDIATE";
                                }
                               

                                // The number of schedule rows already on the line is used as the
                                // user-entered number of payments.
                                storeObj.LineNoOfPayementsUserEntered = ((List<BusinessObject>)orderDetail.PaymentSchedules.Expand()).Count;
                                SetReadOnlyFields(storeObj);
                                storeObj.MasterCustomerId = orderMaster.BillToCustomer.MasterCustomerId;
                                storeObj.SubCustomerId = orderMaster.BillToCustomer.SubCustomerId;

                                // Note: Payment Frequency for PM/XBT payments doesn't contain "Schedule" as an option, 
                                // and we don't want users to be able to change their selection of "SCHEDULE" when going 
                                // through the flow of PM/XBT. So we need to remove "Schedule" from the list of options that 
                                // are presented to the user as a workaround until there is a patch (R11) to solve this issue.
                                if (!orderDetail.Subsystem.Equals("XBT"))
                                {
                                    // The subsystem test is case-sensitive, while the SCHEDULE
                                    // filter compares codes in upper case. So every line whose
                                    // subsystem is not exactly "XBT" loses the SCHEDULE option.
                                    storeObj.PayFreqList = GetCodeListByProperty(contextData.UserID,
                                                                                 contextData.ORGID,
                                                                                 contextData.ORGUNITID,
                                                                                 "OrderInfo.OrderDetails.PayFrequencyCode").Collection.
                                                                                 Where(p => !p.Code.ToUpper().Equals("SCHEDULE")).ToList();
                                }
                                else
                                {
                                    storeObj.PayFreqList = GetCodeListByProperty(contextData.UserID,
                                                                                 contextData.ORGID,
                                                                                 contextData.ORGUNITID,
                                                                                 "OrderInfo.OrderDetails.PayFrequencyCode").Collection;
                                }

                                // If the saved code is in the list, its description is shown;
                                // otherwise the raw code is shown. For example, a non-XBT line
                                // saved as "SCHEDULE" shows "SCHEDULE", because that option was
                                // filtered out above.
                                if (storeObj.PayFreqList.Any(p => p.Code.Equals(storeObj.PayFreqUserEntered)))
                                    storeObj.PayFreqDescUserEntered = storeObj.PayFreqList.FirstOrDefault(p => p.Code.Equals(storeObj.PayFreqUserEntered)).Desc;
                                else
                                {
                                    storeObj.PayFreqDescUserEntered = orderDetail.PayFrequencyCode;
                                }

                                storeObj.PayDate = orderDetail.ScheduleStartDate;
                                // A start date of DateTime.MinValue means none was stored, so the
                                // current time is used as the first pay date.
                                if (storeObj.PayDate == DateTime.MinValue)
                                {
                                    storeObj.PayDate = DateTime.Now;
                                }

                                // Setting this flag makes the refresh step near the end fill the
                                // schedule rows from the order detail during this same call.
                                storeObj.RefreshPaymentSchedule = true;
                                storeObj.LineAutoPayMethodList = this.PopulateAutoPayList(storeObj.MasterCustomerId, storeObj.SubCustomerId, storeObj.ORGID, storeObj.ORGUNITID);
                                // The selected auto-pay index is worked out from the code on the
                                // order detail. The false flag differs from the true used when the
                                // index is 0 at the end.
                                storeObj.SelectedLineAutoPayMethodIndex = GetAutoPayMethodCodeFromBO(orderDetail, storeObj, false);
                            }
                        }
                    }
                }
            }
            else
            {
                // Hate doing this but need to refresh this epically
                orderDetail = orderMaster.Details.FirstOrDefault(o => (o as OrderDetail).OrderLineNumber == storeObj.OrderLineNumber) as OrderDetail;
                // On a return visit the list is rebuilt, and the selection becomes the position of
                // the posted LineAutoPayMethod code. FindIndex gives -1 when the code is absent,
                // and that case is handled near the end.
                storeObj.LineAutoPayMethodList = this.PopulateAutoPayList(storeObj.MasterCustomerId, storeObj.SubCustomerId, storeObj.ORGID, storeObj.ORGUNITID);
                storeObj.SelectedLineAutoPayMethodIndex = storeObj.LineAutoPayMethodList.FindIndex(x => x.Code == contextData.LineAutoPayMethod);
            }

            //Make sure all validation issues are transferred from the controller's object model to the API object model. 
            sharedRepository.CopyValidationQuestionAnswersToAPI(contextData.Issues, orderMasterColl.ValidationIssues);
            // The keys of issues already answered on the order master are captured before the
            // posted values are copied onto the stored model.
            List<string> currentResponded = sharedRepository.GetRespondedIssueKeys(orderMaster.ValidationIssues);
            prevResponded.AddRange(currentResponded);

            // The posted context values are laid over the stored model. From here on, the action
            // flags and the entered fields reflect the current request.
            Utility.CopyValues(contextData, storeObj, false);

            // "NONE" is stored whole, matched without regard to case. Any other value keeps only
            // its first two characters, so a posted "AB123" is stored as "AB". A null or empty
            // value clears the code.
            if (!string.IsNullOrEmpty(storeObj.LineAutoPayMethod))
            {
                if (string.Equals(storeObj.LineAutoPayMethod, "NONE", StringComparison.InvariantCultureIgnoreCase))
                {
                    orderDetail.AutoPayMethodCode = storeObj.LineAutoPayMethod;
                }
                else
                {
                    orderDetail.AutoPayMethodCode = storeObj.LineAutoPayMethod.Substring(0, 2);
                }
            }
            else
            {
                orderDetail.AutoPayMethodCode = null;
            }

            // Added this to force refresh the list of available payment methods. 
            // For some reason the list gets destroyed at some point and wipes out the Payment Method Item(s) selection/drop-down menu entirely when clicking 'Save Line'. 
            storeObj.LineAutoPayMethodList = PopulateAutoPayList(storeObj.MasterCustomerId, storeObj.SubCustomerId, storeObj.ORGID, storeObj.ORGUNITID);
            // end

            var autoPayMethodCode = orderDetail.AutoPayMethodCode;

            // Whether the initial and last payment dates are shown depends on the line's
            // organization, organization unit and subsystem.
            storeObj.ShowSchedulesDates = Milerel.API.Community.OrderInfo.CommunityOrderCommon.HelperObject.ShowInitialLastDates(orderDetail.OrganizationId,
                orderDetail.OrganizationUnitId,
                orderDetail.Subsystem,
                new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID));

            storeObj.IsAutoRenewCC = orderDetail.RenewToCCFlag;


            // EFT values are taken from the order only when the posted last installment amount or
            // date is missing, so values the user entered are not overwritten.
            if (orderDetail.EftInfo != null && (!contextData.LastInstallmentAmount.HasValue || contextData.LastInstallmentDate == DateTime.MinValue))
            {
                storeObj.LastInstallmentAmount = orderDetail.EftInfo.BaseLastInstallmentAmount;
                storeObj.IsPrenoteRequired = orderDetail.EftInfo.PrenoteRequiredFlag;
                storeObj.LastInstallmentDate = orderDetail.EftInfo.LastInstallmentDate;
            }

            // Issues are cleared on every call and are rebuilt only inside the apply branch below.
            // Outside that branch, the model returns with no issues.
            storeObj.Issues.Clear();

            // Applying copies the entered number of payments, frequency and start date onto the
            // line and its display fields before any issue handling starts.
            if (storeObj.ApplyPaymentSchedule ?? false)
            {
                orderDetail.SchedulePeriod = storeObj.LineNoOfPayements;
                storeObj.LineNoOfPayementsUserEntered = storeObj.LineNoOfPayements;
                storeObj.PayFreqUserEntered = storeObj.PayFreq;



                if (storeObj.PayFreqList.Any(p => p.Code.Equals(storeObj.PayFreqUserEntered)))
                    storeObj.PayFreqDescUserEntered = storeObj.PayFreqList.FirstOrDefault(p => p.Code.Equals(storeObj.PayFreqUserEntered)).Desc;
                else
                {
                    storeObj.PayFreqDescUserEntered = storeObj.PayFreqUserEntered;
                }



                orderDetail.ScheduleStartDate = storeObj.PayDate;

                // preResponded counts the line's issues that require a response. preRespondedSkips
                // counts those among them that were answered with Cancel.
                var preResponded = Enumerable.Range(0, orderDetail.ValidationIssues.Count)
                .Select(i => orderDetail.ValidationIssues[i])
                .Where(t => t.ResponseRequired).Count();

                var preRespondedSkips = Enumerable.Range(0, orderDetail.ValidationIssues.Count)
                .Select(i => orderDetail.ValidationIssues[i])
                .Where(t => t.ResponseRequired && t.Responded && t.Response.StandardResponseValue == StandardResponseEnum.Cancel).Count();

                //Important to not to add a new issue to the model
                if (orderMasterColl.ValidationIssues.Count > 0 && !(storeObj.IsResponseCancel ?? false))
                {
                    // Nothing is added when response-required issues exist and all of them were
                    // cancelled. For example, two required issues with two cancels give 2 == 2, so
                    // the model gets no issues and the schedule is created below.
                    if (preResponded == 0)
                    {
                        // When the line has no response-required issues, every order-level
                        // validation issue is converted and added to the model.
                        storeObj.Issues.AddRange(Enumerable.Range
                        (0, orderMasterColl.ValidationIssues.Count)
                        .Select(i => orderMasterColl.ValidationIssues[i])
                        .Cast<IssueBase>()
                        .Select(validationIssue => new Milerel.Web.Repositories.Shared.SharedRepository().ConvertValidationIssue(validationIssue)));
                    }
                    else if (preResponded != preRespondedSkips)
                    {
                        //Validation issues have previously been responded to, so we need to update the controller's object model to 
                        //contain the currently responded to validation issues, but the previously responded must also remain in the 
                        //controller's object model. So, call a method to:
                        //1. Add all non-responded validation issues to the controller's object model. These issues will have either previous or current responses
                        //2. Add all unchanged previous responses to the controller's object model
                        sharedRepository.AddNonRespondedVIsToVM(storeObj.Issues, orderMasterColl.ValidationIssues, prevResponded);
                    }
                }

                // A line whose frequency is SCHEDULE is validated and updated instead of rebuilt.
                // This block runs only when ApplyPaymentSchedule is true, so any other frequency
                // reaches CreatePaymentSchedule.
                if (orderDetail.PayFrequencyCode.Equals("SCHEDULE"))
                {
                    orderDetail.ValidateAndUpdatePaymentSchedule();
                }
                else if ((storeObj.ApplyPaymentSchedule ?? false) == true || orderDetail.ValidationIssues.Count == 0
                    || (preResponded > 0 && preResponded == preRespondedSkips)) //If no additional validation issues were found
                {
                    //Call apply payment schedule no matter what
                    orderDetail.CreatePaymentSchedule(storeObj.PayFreq, orderDetail.ScheduleStartDate, orderDetail.SchedulePeriod);

                    // If any response was a cancel, the rows are refilled from the detail later in
                    // this call.
                    if (preRespondedSkips > 0)
                    {
                        storeObj.RefreshPaymentSchedule = true;
                    }

                    // Clearing the flag makes the schedule apply only once per request that asks
                    // for it.
                    storeObj.ApplyPaymentSchedule = false;
                }

            }

            // The row with DeleteGUID is removed both from the view list and from the detail's
            // PaymentSchedules. DeleteGUID and the flag are cleared even when no row matched.
            if (storeObj.PerformDelete ?? false)
            {
                if (!string.IsNullOrEmpty(storeObj.DeleteGUID))
                {
                    if (storeObj.PaymentScheduleDetailList.Exists(p => p.GUID.Equals(storeObj.DeleteGUID)))
                    {
                        var targetRow = storeObj.PaymentScheduleDetailList.Where(line => line.GUID.Equals(storeObj.DeleteGUID)).First();
                        storeObj.PaymentScheduleDetailList.Remove(targetRow);

                        var targetPaymentSchedule = orderDetail.PaymentSchedules.Find(p => p.Guid == storeObj.DeleteGUID);
                        orderDetail.PaymentSchedules.Remove(targetPaymentSchedule);
                    }
                }

                storeObj.DeleteGUID = null;
                storeObj.PerformDelete = null;
            }

            bool blnCanEditSchedule;
            blnCanEditSchedule = orderDetail.CanEditPaymentSchedule;
            // Schedule generation is turned off only when the schedule is editable and the
            // frequency is MANUAL.
            storeObj.DisableGeneratePaymentSchedule = blnCanEditSchedule && orderDetail.PayFrequencyCode.Equals("MANUAL");

            // The non-short-circuit & operators evaluate all three tests. Adding rows is allowed
            // only when the schedule is editable and the frequency is neither SCHEDULE nor
            // IMMEDIATE.
            if ((!orderDetail.PayFrequencyCode.Equals("SCHEDULE")) & (!orderDetail.PayFrequencyCode.Equals("IMMEDIATE")) & blnCanEditSchedule)
            {
                storeObj.CanAdd = true;
            }
            else
            {
                storeObj.CanAdd = false;
            }

            // A frequency change puts back the auto-pay code saved before the issue handling and
            // marks the schedule as forced. It then applies the new frequency and recalculates the
            // number of payments.
            if (storeObj.UpdatePayFrequency ?? false)
            {
                orderDetail.ScheduleStartDate = storeObj.PayDate;

                // If AutoPayMethodCode is ever cleared while stepping through payment schedule (e.g. due to
                // ValidateAndUpdatePaymentSchedule), then we need to reset the AutoPayMethodCode to the right value. 
                orderDetail.AutoPayMethodCode = autoPayMethodCode;

                ((Milerel.API.Base.OrderInfo.OrderDetail)orderDetail).IsScheduleForced = true;
                // The start date is set again after SetPayFrequencyCode, so the detail ends up
                // holding the posted PayDate whatever that call did to it.
                orderDetail.SetPayFrequencyCode(storeObj.PayFreq);
                orderDetail.ScheduleStartDate = storeObj.PayDate;

                storeObj.LineNoOfPayements = orderDetail.DeterminePeriodsForSchedule(storeObj.PayFreq);
                storeObj.PayDate = orderDetail.ScheduleStartDate;
                // As with the first load, a MinValue start date falls back to the current time.
                if (storeObj.PayDate == DateTime.MinValue)
                {
                    storeObj.PayDate = DateTime.Now;
                }

                SetReadOnlyFields(storeObj);

                storeObj.UpdatePayFrequency = false;
            }

            // The row matching the posted SelectedGUID is removed from both the view list and the
            // detail. A refresh is then requested so the rows are rebuilt from the detail.
            if (storeObj.RemoveSelectedPaymentSchedule ?? false)
            {
                if (storeObj.PaymentScheduleDetailList.Any(line => line.GUID.Equals(contextData.SelectedGUID)))
                {

                    var targetRow = storeObj.PaymentScheduleDetailList.Where(line => line.GUID.Equals(contextData.SelectedGUID)).First();
                    storeObj.PaymentScheduleDetailList.Remove(targetRow);

                    var targetPaymentSchedule = orderDetail.PaymentSchedules.Find(p => p.Guid == storeObj.SelectedGUID);
                    orderDetail.PaymentSchedules.Remove(targetPaymentSchedule);
                }

                storeObj.RemoveSelectedPaymentSchedule = false;
                storeObj.RefreshPaymentSchedule = true;
            }

            // RemovePaymentSchedule works on the order detail. The refresh that follows rebuilds
            // the visible rows from whatever is left.
            if (storeObj.RemoveAllUnpaidPayments ?? false)
            {
                orderDetail.RemovePaymentSchedule();
                storeObj.RemoveAllUnpaidPayments = false;
                storeObj.RefreshPaymentSchedule = true;
            }


            // Refreshing rebuilds PaymentScheduleDetailList from the detail. The user-entered
            // number of payments then becomes the new row count.
            if (storeObj.RefreshPaymentSchedule ?? false)
            {
                FillOrderLineDetailForPaymentSchedule(storeObj, contextData, orderDetail);
                storeObj.RefreshPaymentSchedule = false;

                storeObj.LineNoOfPayementsUserEntered = storeObj.PaymentScheduleDetailList.Count();
            }

            // Payment Schedule Detail Total
            storeObj.TotalAmountDue = storeObj.PaymentScheduleDetailList.Sum(s => s.AmountDue);
            // The totals are recalculated on every call from the current rows, whichever actions
            // ran above.
            storeObj.TotalAmountDueStr = GetFormattedDecimalValue(storeObj.TotalAmountDue, orderMaster.CurrencyCode, false);
            // The delta is the line total minus the schedule total. For example, a line of 100
            // with rows of 40 and 50 gives a total of 90 and a delta of 10. Rows summing to 110
            // give -10 and set the danger alert.
            storeObj.DeltaTotalAmountDueStr = "(" + GetFormattedDecimalValue(storeObj.LineTotal - storeObj.TotalAmountDue, orderMaster.CurrencyCode, true) + ")";
            if (storeObj.TotalAmountDue > storeObj.LineTotal)
            {
                storeObj.DeltaTotalAmountDueStrDangerAlert = true;
            }

            // Rows at 40 and 50 percent give "90.00" and a delta of "(10.00)". Any total above 100
            // sets the percentage alert.
            storeObj.TotalPercentageDue = storeObj.PaymentScheduleDetailList.Sum(s => s.PerDue);
            storeObj.TotalPercentageDueStr = storeObj.TotalPercentageDue.ToString("F");
            storeObj.DeltaTotalPercentageDueStr = "(" + (100 - storeObj.TotalPercentageDue).ToString("F") + ")";
            if (storeObj.TotalPercentageDue > 100)
            {
                storeObj.DeltaTotalPercentageDueDangerAlert = true;
            }

            // Index 0 is worked out again from the detail with the true flag. Index -1, which
            // FindIndex gives when the code was not found, is worked out again with false.
            if (storeObj.SelectedLineAutoPayMethodIndex == 0)
            {
                storeObj.SelectedLineAutoPayMethodIndex = this.GetAutoPayMethodCodeFromBO(orderDetail, storeObj, true);
            }
            else if (storeObj.SelectedLineAutoPayMethodIndex == -1)
            {
                storeObj.SelectedLineAutoPayMethodIndex = this.GetAutoPayMethodCodeFromBO(orderDetail, storeObj, false);
            }

            // Dashes in the path are turned into dots before it is stored on the model.
            storeObj.VmPath = vmPath.Replace("-", ".");

            // Both objects are written back under the same key pair that was read at the start, so
            // the next call can resume from here.
            if (persistState == true)
            {
                this.State.Session.Set(sessionKey, storeObj);
                this.State.Session.Set(sessionKey + "_APIObj", orderMasterColl);
            }

            return storeObj;
        }

    }
}
