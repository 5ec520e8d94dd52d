/*
 * Builds the view model for cancelling one order and keeps it in session between requests.
 * GetCancellationOrderVM either restores its working objects from session or loads the order twice
 * by number and asks CancellationHelper to create a cancellation. The restored objects are the
 * view model, the order collection, a separately loaded copy, the cancellation DTO and the
 * responded issue keys. It then applies the posted values to the selected lines, and
 * UpdateSelectedLineBalances pushes every line's choices into the DTO, has the helper recalculate,
 * and refreshes totals, lines and validation issues. When persistState is true, each object is
 * written back under keys sharing one prefix.
 */
using Milerel.API.Base.OrderInfo;
using Milerel.API.Community.OrderInfo;
using Milerel.API.Core;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated;
using Milerel.Web.Models.Generated.Order;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared;
using Milerel.Web.Repositories.Shared.Interfaces;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.SqlTypes;
using System.Linq;
using System.Runtime.InteropServices.ComTypes;
using System.Web.UI;
using TIMSS.Enumerations;
using BL = Milerel.API.Generated.OrderInfo;
using OrderMaster = Milerel.API.Base.OrderInfo.OrderMaster;
using CancellationHelper = Milerel.API.Base.OrderInfo.CancellationHelper;
using Utils = Milerel.Web.Common.Utils;
using Utility = Milerel.Web.Models.Core.Utility;

namespace Milerel.Web.Repositories.Generated.Base
{
    public partial class OrderRepository : BaseControllerRepository, IOrderRepository
    {
        #region Private Variables
        #endregion
        #region Repository Methods


        /// <summary>
        /// Returns the cancellation view model for contextData.ViewModelGuid; vmPath is passed to
        /// FillCancellationLines and stored on the model with hyphens turned into dots.
        /// </summary>
        public CancellationOrderVM GetCancellationOrderVM(string vmPath, bool persistState, CancellationOrderVM contextData)
        {

            // Every session entry for this screen shares this prefix and adds a suffix; for a
            // prefix "S.g" the entries are "S.g", "S.g_APIObj", "S.g_APIObjClone", "S.g_APIDTO"
            // and "S.g_respondedIssueKeys".
            var key = SessionKey + "." + contextData.ViewModelGuid;

            CancellationOrderVM storeObj = null;

            OrderMasters orderMasters = null;
            // The second collection loads the same order again, so the helper receives two
            // distinct OrderMaster objects for one order.
            OrderMasters orderMastersClone = null;
            OrderMaster orderMaster = null;
            OrderMaster orderMasterClone = null;

            // The same helper instance is used both to create the cancellation and, in
            // UpdateSelectedLineBalances, to recalculate it.
            var helper = Global.GetHelperObject<CancellationHelper>(NamespaceEnum.OrderInfo, "CancellationHelper");
            CancellationDTO cancelDTO = null;
            // Starts empty and is replaced by the saved list only when session state is used.
            List<string> savedRespondedIssueKeys = new List<string>();
            // With persistState false nothing is read from session, so the order is always loaded
            // fresh and a new cancellation is created.
            if (persistState)
            {
                storeObj = State.Session.Get<CancellationOrderVM>(key);
                orderMasters = State.Session.Get<OrderMasters>(key + "_APIObj");
                // orderMaster stays null when the stored collection is missing or empty.
                if (orderMasters != null && orderMasters.Count > 0)
                {
                    orderMaster = orderMasters[0] as OrderMaster;
                }
                orderMastersClone = State.Session.Get<OrderMasters>(key + "_APIObjClone");
                if (orderMastersClone != null && orderMastersClone.Count > 0)
                {
                    orderMasterClone = orderMastersClone[0] as OrderMaster;
                }
                cancelDTO = State.Session.Get<CancellationDTO>(key + "_APIDTO");

                // The fallback keeps the list non-null, since UpdateSelectedLineBalances appends
                // to it.
                savedRespondedIssueKeys = State.Session.Get<List<string>>(key + "_respondedIssueKeys") ?? new List<string>();
            }
            // A missing view model means a first visit or persistState false; order collections
            // found in session are still reused instead of being reloaded.
            if (storeObj == null)
            {

                if (orderMasters == null)
                {
                    orderMasters = Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
                                   NamespaceEnum.OrderInfo, "OrderMasters") as OrderMasters;
                    // The order is looked up only by OrderNumber; Fill runs the query, and a
                    // number with no match leaves orderMaster null.
                    orderMasters.Filter.Add("OrderNumber", contextData.OrderNumber);
                    orderMasters.Fill();
                    if (orderMasters != null && orderMasters.Count > 0)
                    {
                        orderMaster = orderMasters[0] as OrderMaster;
                    }
                }
                if (orderMastersClone == null)
                {
                    orderMastersClone = Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
                                   NamespaceEnum.OrderInfo, "OrderMasters") as OrderMasters;
                    // Same filter as above, giving an independent copy of the order for the
                    // helper.
                    orderMastersClone.Filter.Add("OrderNumber", contextData.OrderNumber);
                    orderMastersClone.Fill();
                    if (orderMastersClone != null && orderMastersClone.Count > 0)
                    {
                        orderMasterClone = orderMastersClone[0] as OrderMaster;
                    }
                }

                // The view model is built only when both loads returned an order.
                if (orderMaster != null && orderMasterClone != null)
                {
                    storeObj = new CancellationOrderVM()
                    {
                        ViewModelGuid = contextData.ViewModelGuid,
                        CallerViewModelGuid = contextData.CallerViewModelGuid
                    };

                    // The result carries the cancellation DTO and a resulting order master, which
                    // replaces orderMaster further down.
                    var cancellationResult = helper.CreateCancellation(orderMaster, orderMasterClone);

                    storeObj.OrderNumber = orderMaster.OrderNumber;
                    storeObj.OrderDate = orderMaster.OrderDate;
                    storeObj.BillToLabelName = orderMaster.BillToCustomer.LabelName;
                    // Proration defaults to the current time, while the empty reason, recognition
                    // and comment fields mean nothing has been chosen yet.
                    storeObj.ProEffectiveDate = DateTime.Now;
                    storeObj.RemoveCancellationFees = false;
                    storeObj.CancellationReasonCode = "";
                    storeObj.RecognitionMethodCode = "";
                    storeObj.Comments = "";
                    storeObj.DRATATIXExitInterviewComments = string.Empty;

                    // Only the reason code is marked required here.
                    if (storeObj.ApiAttributes == null)
                    {
                        var innerAttributesCancellationReasonCode = new Hashtable() {  { "IsRequired", true }  };

                        storeObj.ApiAttributes = new Dictionary<string, Hashtable>();
                        storeObj.ApiAttributes.Add("CancellationReasonCode", innerAttributesCancellationReasonCode);
                    }


                    //Cancellation List
                    var the_cancellationReason_codelist = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "OrderInfo.OrderDetails.LineStatusReasonCode").Collection;
                    // Reason codes come from the code list for the order detail line status reason
                    // property; an empty or null list leaves the view model's list as it was.
                    if (the_cancellationReason_codelist != null && the_cancellationReason_codelist.Count > 0)
                    {
                        storeObj.CancellationReasonList = the_cancellationReason_codelist;
                    }

                    //Recognition List
                    var recognitionMethodCodes_codelist_params = new Dictionary<string, object>
                                {
                                    {"Subsystem", "ORD"},
                                    {"Type", "REVENUE_RECOGNITION"}
                                };
                    // Recognition codes are read from the cached application codes with subsystem
                    // ORD and type REVENUE_RECOGNITION.
                    var recognitionMethodCodelist = GetCodeListByCachedAppCode(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, recognitionMethodCodes_codelist_params).Collection;
                    if (recognitionMethodCodelist != null && recognitionMethodCodelist.Count > 0)
                    {
                        storeObj.RecognitionMethodCodeList = recognitionMethodCodelist;
                    }

                    // This DTO is the state that later edits and recalculations change, and it is
                    // what gets stored under the "_APIDTO" suffix.
                    cancelDTO = cancellationResult.CancellationValue;
                    storeObj.RecomputeDiscount = cancelDTO.RequestedRecomputeDiscountFlag;
                    storeObj.ReadOnlyRecomputeDiscount = cancelDTO.IsRecomputeDiscountReadOnly;

                    orderMaster = cancellationResult.ResultOrderMaster;

                    // The write-off choice starts from the DTO default before totals and lines are
                    // filled from the DTO.
                    storeObj.WriteOffAllBalance = cancelDTO.DefaultWriteOffFlag;
                    UpdateBalancesAfterSelection(storeObj, cancelDTO);

                    FillCancellationLines(storeObj, cancelDTO, orderMaster, vmPath);
                }
            }

            // Values from contextData are copied onto the stored view model before any of its
            // flags or line selections are read below.
            Utility.CopyValues(contextData, storeObj);
            // Answers to validation questions posted with this request are copied into the order's
            // validation issues, so the recalculation sees them.
            sharedRepository.CopyValidationQuestionAnswersToAPI(contextData.Issues, orderMaster.ValidationIssues);

            //Default
            storeObj.IsINVProductExists = storeObj.CancellationLineDetailList.Any(c => c.CancellationMode == Milerel.API.Base.OrderInfo.CancelMode.INV.ToString());

            // Update Selected Lines (when change cancellation reason code and recognition method code)
            if (storeObj.ApplyToSelectedLineItems == true)
            {
                // Only lines marked selected receive the values posted at header level.
                if (storeObj.CancellationLineDetailList.Any(s => s.IsSelected == true))
                {
                    foreach (var selectedLines in storeObj.CancellationLineDetailList.Where(s => s.IsSelected == true))
                    {
                        // Each view line is paired with its DTO detail by OrderLineNumber; a line
                        // with no match gets a null detail.
                        var orderDTO = cancelDTO.CancellationDetails.FirstOrDefault(c => c.OrderLineNumber == selectedLines.OrderLineNumber);
                        //Update Pro Effective Date
                        if (contextData.ProEffectiveDate != DateTime.MinValue && contextData.ProEffectiveDate != selectedLines.LineProEffectiveDate)
                        {
                            // DateTime.MinValue in contextData means no date was posted, so the
                            // line keeps its own proration date.
                            selectedLines.LineProEffectiveDate = contextData.ProEffectiveDate;
                        }

                        //Update Cancellation Reason Code
                        if (!string.IsNullOrEmpty(contextData.CancellationReasonCode) && contextData.CancellationReasonCode != selectedLines.LineCancellationReasonCode)
                        {
                            // An empty posted reason leaves the line's reason unchanged rather
                            // than clearing it.
                            selectedLines.LineCancellationReasonCode = contextData.CancellationReasonCode;
                        }

                        //Update Recognition Method Code
                        if (!string.IsNullOrEmpty(contextData.RecognitionMethodCode) && contextData.RecognitionMethodCode != selectedLines.LineRecognitionMethodCode)
                        {
                            // Same rule as the reason code: only a non-empty, different
                            // recognition code overwrites the line value.
                            selectedLines.LineRecognitionMethodCode = contextData.RecognitionMethodCode;
                        }

                        //Update Comments
                        if (!string.IsNullOrEmpty(contextData.Comments) && contextData.Comments != selectedLines.LineComments)
                        {
                            // A posted empty comment cannot clear an existing line comment.
                            selectedLines.LineComments = contextData.Comments;
                        }

                        //Update Default Write-off
                        if (storeObj.WriteOffAllBalance == true)
                        {
                            // With write-off of all balance on, both the line and the DTO's
                            // requested amount take the line default write-off, formatted in the
                            // order's currency.
                            if (orderDTO != null)
                            {
                                selectedLines.WriteOff = orderDTO.LineDefaultWriteOffAmount;
                                orderDTO.RequestedLineWriteOffAmount = orderDTO.LineDefaultWriteOffAmount;
                                selectedLines.WriteOffStr = GetFormattedDecimalValue(selectedLines.WriteOff, orderMaster.CurrencyCode);
                            }
                        }


                        // UPDATE CANCELLATION FEE
                        if (storeObj.RemoveCancellationFees != true)
                        {
                            // Lines whose fee is read-only keep their fee whether fees are being
                            // kept or removed.
                            if (orderDTO != null && selectedLines.IsCancellationFeeReadOnly != true)
                            {
                                selectedLines.CancellationFee = orderDTO.LineDefaultCancellationFeeAmount;
                                selectedLines.CancellationFeeStr = GetFormattedDecimalValue(selectedLines.CancellationFee, orderMaster.CurrencyCode);
                            }


                        }
                        else  //Remove Cancellation Fees true
                        {
                            if (orderDTO != null && selectedLines.IsCancellationFeeReadOnly != true)
                            {
                                // Removing fees sets editable line fees to zero.
                                selectedLines.CancellationFee = 0;
                                selectedLines.CancellationFeeStr = GetFormattedDecimalValue(selectedLines.CancellationFee, orderMaster.CurrencyCode);
                            }
                        }

                        //Update CodeDesc
                        UpdateCodeProps(storeObj, selectedLines);

                        //Update Flags
                        if (storeObj.WriteOffAllBalance == true)
                            orderDTO.RequestedWriteOffFlag = storeObj.WriteOffAllBalance == true;
                        else
                        {
                            // With write-off off, the flag, the requested amount and the line's
                            // write-off are all zeroed.
                            orderDTO.RequestedWriteOffFlag = false;
                            orderDTO.RequestedLineWriteOffAmount = 0;
                            selectedLines.WriteOff = 0;
                            selectedLines.WriteOffStr = GetFormattedDecimalValue(selectedLines.WriteOff, orderMaster.CurrencyCode);
                        }

                        //Update Exit Interview Comments
                        if (!string.IsNullOrEmpty(contextData.DRATATIXExitInterviewComments) && contextData.DRATATIXExitInterviewComments != selectedLines.DRATATIXExitInterviewComments)
                        {
                            // Exit interview comments follow the same non-empty, changed-value
                            // rule as the other line fields.
                            selectedLines.DRATATIXExitInterviewComments = contextData.DRATATIXExitInterviewComments;
                        }
                    }

                }
            }

            // Hyphens become dots, so a path "a-b-c" is stored as "a.b.c";
            // UpdateSelectedLineBalances later passes this stored form to FillCancellationLines.
            storeObj.VmPath = vmPath.Replace("-", ".");
            //ApplySelection
            UpdateSelectedLineBalances(storeObj, cancelDTO, helper, orderMaster, orderMasterClone, ref savedRespondedIssueKeys);

            // All objects are saved back so the next request with the same ViewModelGuid resumes
            // this state.
            if (persistState)
            {
                State.Session.Set(key, storeObj);
                State.Session.Set(key + "_APIObj", orderMasters);
                State.Session.Set(key + "_APIDTO", cancelDTO);
                State.Session.Set(key + "_APIObjClone", orderMastersClone);
                // Responded issue keys are kept only while the request carried issues; otherwise
                // the entry is removed, so the next round starts with no remembered answers.
                if (contextData.Issues.Any())
                {
                    State.Session.Set(key + "_respondedIssueKeys", savedRespondedIssueKeys);
                }
                else
                {
                    State.Session.Remove(key + "_respondedIssueKeys");
                }
            }
            // When nothing was stored and no order was found, storeObj is still null at this
            // point.
            return storeObj;
        }

        #endregion



        #region Private Methods

        /// <summary>
        /// When UpdateSelectedLineItems is set, writes every line's selection and values into the
        /// DTO, optionally recalculates through the helper, and refreshes totals, lines and issues;
        /// cancelDTO and orderMaster are value parameters, so recalculated objects are used only
        /// inside this method.
        /// </summary>
        private void UpdateSelectedLineBalances(CancellationOrderVM storeObj, CancellationDTO cancelDTO, CancellationHelper helper, OrderMaster orderMaster, OrderMaster orderMasterClone, ref List<string> savedRespondedIssueKeys, bool callAPI = true)
        {
            // Update Selected Lines
            if (storeObj.UpdateSelectedLineItems == true)
            {
                // The recompute discount choice must be in the DTO before the recalculation reads
                // it.
                cancelDTO.RequestedRecomputeDiscountFlag = storeObj.RecomputeDiscount == true;
                // Lines not selected are marked not selected in the DTO so the recalculation
                // leaves them out.
                if (storeObj.CancellationLineDetailList.Any(s => s.IsSelected != true))
                {
                    foreach (
                        var notSelectedLine in
                            storeObj.CancellationLineDetailList.Where(s => s.IsSelected != true))
                    {

                        var orderDTO =
                            cancelDTO.CancellationDetails.FirstOrDefault(
                                c => c.OrderLineNumber == notSelectedLine.OrderLineNumber);
                        if (orderDTO != null)
                        {
                            orderDTO.IsSelectedForCancellation = false;
                        }
                    }
                }
                //Default APPLY CANCELLATION TO SELECTED ITEMS
                if (storeObj.CancellationLineDetailList.Any(s => s.IsSelected == true))
                {
                    // Each selected line copies its fee, write-off, proration date, codes and
                    // comments into its DTO detail.
                    foreach (
                        var selectedLine in
                            storeObj.CancellationLineDetailList.Where(s => s.IsSelected == true))
                    {

                        //CancellationDetails - Data to pass to RecalculateCancellationAmount Method
                        var orderDTO =
                            cancelDTO.CancellationDetails.FirstOrDefault(
                                c => c.OrderLineNumber == selectedLine.OrderLineNumber);
                        if (orderDTO != null)
                        {
                            orderDTO.IsSelectedForCancellation = true;

                            // A read-only fee is not copied, so the DTO keeps its own fee for that
                            // line.
                            if (selectedLine.IsCancellationFeeReadOnly != true)
                                orderDTO.RequestedLineCancellationFeeAmount = selectedLine.CancellationFee;
                            orderDTO.RequestedLineWriteOffAmount = selectedLine.WriteOff;
                            orderDTO.RequestedProrationDate = selectedLine.LineProEffectiveDate;
                            orderDTO.RequestedReasonCode = selectedLine.LineCancellationReasonCode;
                            orderDTO.RequestedRecognitionCode = selectedLine.LineRecognitionMethodCode;
                            // The exit interview comment set next needs the detail to be a
                            // Community CancellationDetailDTO; any other type makes the cast
                            // throw.
                            orderDTO.RequestedComment = selectedLine.LineComments;
                            ((Milerel.API.Community.OrderInfo.CancellationDetailDTO)orderDTO).ExitInterviewComments = selectedLine.DRATATIXExitInterviewComments;
                        }
                    }

                    // callAPI defaults to true; passing false updates the DTO and view model
                    // without recalculating or touching issues.
                    if (callAPI == true)
                    {
                        // Keys of issues already answered are appended without removing
                        // duplicates; a saved list "A" plus responses "A","B" becomes "A","A","B".
                        var responses = sharedRepository.GetRespondedIssueKeys(orderMaster.ValidationIssues);
                        savedRespondedIssueKeys.AddRange(responses);

                        // The recalculation receives the edited DTO together with both copies of
                        // the order.
                        var originalCancellationResult = helper.RecalculateCancellationAmount(cancelDTO, orderMaster, orderMasterClone);

                        cancelDTO = originalCancellationResult.CancellationValue;
                        orderMaster = originalCancellationResult.ResultOrderMaster;

                        // reset available issues in ViewModel
                        if (orderMaster.ValidationIssues != null && orderMaster.ValidationIssues.Count > 0)
                        {
                            // clear up all issues        
                            storeObj.Issues.Clear();
                            // Issues are rebuilt from the recalculated order, leaving out those
                            // whose keys are in the responded list.
                            sharedRepository.AddNonRespondedVIsToVM(storeObj.Issues, orderMaster.ValidationIssues,
                                savedRespondedIssueKeys);
                        }
                        else
                        {
                            // No issues on the recalculated order means none are shown.
                            storeObj.Issues.Clear();
                        }
                    }

                    // Totals and the line list are refreshed from the DTO so they reflect the
                    // recalculation when it ran.
                    UpdateBalancesAfterSelection(storeObj, cancelDTO);

                    // get cancellation detail list
                    FillCancellationLines(storeObj, cancelDTO, orderMaster, storeObj.VmPath);

                }

            }
        }

        /// <summary>
        /// Replaces each code on a line with its description from the view model's code lists; a
        /// code not found in a list is shown as the code itself, so a reason "R1" missing from the
        /// list displays as "R1".
        /// </summary>
        private static void UpdateCodeProps(CancellationOrderVM storeObj, CancellationLineDetail item)
        {
            //Get Cancellation Reason Code Desc
            if (storeObj.CancellationReasonList.Any(c => c.Code.Equals(item.LineCancellationReasonCode)))
            {
                item.LineCancellationReasonDesc = storeObj.CancellationReasonList.First(c => c.Code.Equals(item.LineCancellationReasonCode)).Desc;
            }
            else
            {
                item.LineCancellationReasonDesc = item.LineCancellationReasonCode;
            }
            //Get Recognition Method Code Desc
            if (storeObj.RecognitionMethodCodeList.Any(c => c.Code.Equals(item.LineRecognitionMethodCode)))
            {
                item.LineRecognitionMethodDesc = storeObj.RecognitionMethodCodeList.First(c => c.Code.Equals(item.LineRecognitionMethodCode)).Desc;
            }
            else
            {
                item.LineRecognitionMethodDesc = item.LineRecognitionMethodCode;
            }
        }

        /// <summary>
        /// Copies the DTO's totals onto the view model, each with a string formatted in the DTO's
        /// invoice currency; the write-off total shown is the DTO's default write-off total.
        /// </summary>
        private static void UpdateBalancesAfterSelection(CancellationOrderVM storeObj, CancellationDTO cancelDTO)
        {
            storeObj.TotalInvoicedAmount = cancelDTO.TotalInvoicedAmount;
            storeObj.TotalInvoicedAmountStr = GetFormattedDecimalValue(cancelDTO.TotalInvoicedAmount, cancelDTO.InvoiceCurrency);
            storeObj.TotalPaidAmount = cancelDTO.TotalPaidAmount;
            storeObj.TotalPaidAmountStr = GetFormattedDecimalValue(cancelDTO.TotalPaidAmount, cancelDTO.InvoiceCurrency);
            storeObj.TotalAdjustmentsAmount = cancelDTO.TotalAdjustmentAmount;
            storeObj.TotalWriteOffAmount = cancelDTO.TotalDefaultWriteOffAmount;
            storeObj.TotalWriteOffAmountStr = GetFormattedDecimalValue(cancelDTO.TotalDefaultWriteOffAmount, cancelDTO.InvoiceCurrency);
            storeObj.TotalAdjustmentsAmountStr = GetFormattedDecimalValue(cancelDTO.TotalAdjustmentAmount, cancelDTO.InvoiceCurrency);
            storeObj.TotalTaxAmount = cancelDTO.TotalTaxAmount;
            storeObj.TotalTaxAmountStr = GetFormattedDecimalValue(cancelDTO.TotalTaxAmount, cancelDTO.InvoiceCurrency);
            storeObj.TotalCancellationFeesAmount = cancelDTO.TotalCancellationFeeAmount;
            storeObj.TotalCancellationFeesAmountStr = GetFormattedDecimalValue(cancelDTO.TotalCancellationFeeAmount, cancelDTO.InvoiceCurrency);
            storeObj.TotalAlreadyRefundAmount = cancelDTO.TotalRefundedAmount;
            storeObj.TotalAlreadyRefundAmountStr = GetFormattedDecimalValue(cancelDTO.TotalRefundedAmount, cancelDTO.InvoiceCurrency);
            storeObj.TotalShippingAmountRechargedAmount = cancelDTO.TotalShipAmount;
            storeObj.TotalShippingAmountRechargedAmountStr = GetFormattedDecimalValue(cancelDTO.TotalShipAmount, cancelDTO.InvoiceCurrency);
            storeObj.TotalRecognizedforServiceAmount = cancelDTO.TotalRevenueAmount;
            storeObj.TotalRecognizedforServiceAmountStr = GetFormattedDecimalValue(cancelDTO.TotalRevenueAmount, cancelDTO.InvoiceCurrency);
            storeObj.TotalBalanceAmount = cancelDTO.TotalCancellationBalance;
            storeObj.TotalBalanceAmountStr = GetFormattedDecimalValue(cancelDTO.TotalCancellationBalance, cancelDTO.InvoiceCurrency);
        }



        #endregion
    }
}
