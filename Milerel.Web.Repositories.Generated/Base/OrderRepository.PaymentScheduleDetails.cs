/*
 * Edits the payment schedules of an order line, working on two objects kept in session under
 * SessionKey plus a view model GUID: a schedule view model, and the API OrderMasters collection
 * stored under the same key with an "_APIObj" suffix. Schedule detail rows are built from each
 * OrderPaymentSchedule. Edits to a row are pushed into the matching API schedule and read back, so
 * amounts and percentages stay in step. Adding a row creates the API schedule first and then
 * builds the view row from it. SaveOrderLinePayementSchedule sends the whole collection to the
 * shared repository and clears or keeps the session entries depending on the result.
 */
namespace Milerel.Web.Repositories.Generated.Base
{
    using System;
    using System.Collections.Generic;
    using System.Linq;

    // View and Controllers
    using Milerel.Web.Controllers.Core;
    using Milerel.Web.Models.Core;
    using Milerel.Web.Models.Generated.Order;
    using Milerel.Web.Repositories.Generated.Interfaces;
    using Milerel.Web.Repositories.Shared.Interfaces;
    using Milerel.Web.Models.Shared;
    using Milerel.Web.Models.Shared.ValidationIssues;

    // API
    using Milerel.API.Core;
    using Milerel.API.Base.OrderInfo;
    using Milerel.API.Generated.OrderInfo;
    using Milerel.API.Generated.CommunityInfo;
    using OrderMaster = Milerel.API.Base.OrderInfo.OrderMaster;
    using OrderMasters = Milerel.API.Base.OrderInfo.OrderMasters;
    using OrderDetail = Milerel.API.Generated.OrderInfo.OrderDetail;
    using OrderPaymentSchedule = Milerel.API.Generated.OrderInfo.OrderPaymentSchedule;

    // Other Usings
    using Generated;
    using Repositories.Shared;
    using Repositories.Shared.Interfaces;
    using Web.Repositories.Shared.Interfaces;
    using Milerel.Web.Common.Models;
    using Utility = Milerel.Web.Models.Core.Utility;

    public partial class OrderRepository : BaseControllerRepository, IOrderRepository
    {
		/// <summary>
		/// Returns the index in LineAutoPayMethodList that should be preselected and sets
		/// SelectedLineAutoPayMethodText when a match is found. "CC" matches on the card profile id
		/// and receipt type, "DD" matches on the EFT id, and "NONE" picks entry 0. Otherwise, or
		/// when skipFromAPI is true, it matches on storeObj.PaymentTypeId. Example: code "CC",
		/// profile id 12, and the entry at index 2 has Paymenttypeid 12 and the same receipt type,
		/// so it returns 2. If a CC or DD search finds nothing, control falls through to the
		/// PaymentTypeId search.
		/// </summary>
		private int GetAutoPayMethodCodeFromBO(OrderDetail orderDetail, OrderLinePayementScheduleVM storeObj, bool skipFromAPI)
        {
            // If CreditCardInfo
            if (!skipFromAPI && !string.IsNullOrEmpty(orderDetail.AutoPayMethodCode) && orderDetail.AutoPayMethodCode.Equals("CC") && orderDetail.CreditCardInfo != null && orderDetail.CreditCardInfo.CustomerCreditCardProfileId != 0)
            {
                // Entries without ExtraInfo are skipped, so placeholder entries can never match a
                // card profile.
                for (int i = 0; i < storeObj.LineAutoPayMethodList.Count; i++)
                {
                    var lineAutoPayMethod = storeObj.LineAutoPayMethodList[i];
                    if (lineAutoPayMethod.ExtraInfo != null)
                    {
                        // ExtraInfo is read by reflection, so every non-null ExtraInfo must expose
                        // properties named Paymenttypeid and Recipttypecode. The CC case is the
                        // only one that also compares the receipt type.
                        if (Convert.ToInt32(lineAutoPayMethod.ExtraInfo.GetType().GetProperty("Paymenttypeid").GetValue(lineAutoPayMethod.ExtraInfo, null)) == orderDetail.CreditCardInfo.CustomerCreditCardProfileId
                            && Convert.ToString(lineAutoPayMethod.ExtraInfo.GetType().GetProperty("Recipttypecode").GetValue(lineAutoPayMethod.ExtraInfo, null)) == orderDetail.CreditCardInfo.ReceiptTypeCode)
                        {
                            storeObj.SelectedLineAutoPayMethodText = storeObj.LineAutoPayMethodList[i].Desc;
                            return i;
                        }
                    }
                }
            }

            // If EftInfo
            if (!skipFromAPI && !string.IsNullOrEmpty(orderDetail.AutoPayMethodCode) && orderDetail.AutoPayMethodCode.Equals("DD") && orderDetail.EftInfo != null && orderDetail.EftInfo.CustomerEftInfoId != 0)
            {
                // EFT matching compares only the id; the receipt type is not considered here.
                for (int i = 0; i < storeObj.LineAutoPayMethodList.Count; i++)
                {
                    var lineAutoPayMethod = storeObj.LineAutoPayMethodList[i];
                    if (lineAutoPayMethod.ExtraInfo != null)
                    {
                        if (Convert.ToInt32(lineAutoPayMethod.ExtraInfo.GetType().GetProperty("Paymenttypeid").GetValue(lineAutoPayMethod.ExtraInfo, null)) == orderDetail.EftInfo.CustomerEftInfoId)
                        {
                            storeObj.SelectedLineAutoPayMethodText = storeObj.LineAutoPayMethodList[i].Desc;
                            return i;
                        }
                    }
                }
            }

            // If None Selected
            if (!skipFromAPI && !string.IsNullOrEmpty(orderDetail.AutoPayMethodCode) && orderDetail.AutoPayMethodCode.Equals("NONE"))
            {
                // Assumes the list has at least one entry; index 0 is treated as the "none"
                // choice.
                storeObj.SelectedLineAutoPayMethodText = storeObj.LineAutoPayMethodList[0].Desc;
                return 0;
            }

            // Select based on Payment Type
            else
            {
                // A PaymentTypeId of 0 means no type is known, so the search is skipped and the
                // method returns 0 without setting SelectedLineAutoPayMethodText.
                if (storeObj.PaymentTypeId != 0)
                {
                    for (int i = 0; i < storeObj.LineAutoPayMethodList.Count; i++)
                    {
                        var lineAutoPayMethod = storeObj.LineAutoPayMethodList[i];
                        if (lineAutoPayMethod.ExtraInfo != null)
                        {
                            // Same reflected id lookup as above, here compared with the view
                            // model's own PaymentTypeId.
                            if (Convert.ToInt32(lineAutoPayMethod.ExtraInfo.GetType().GetProperty("Paymenttypeid").GetValue(lineAutoPayMethod.ExtraInfo, null)) == storeObj.PaymentTypeId)
                            {
                                storeObj.SelectedLineAutoPayMethodText = storeObj.LineAutoPayMethodList[i].Desc;
                                return i;
                            }
                        }
                    }
                }

                // If there's no match to above then select the first Item from the List
                return 0;
            }
        }

        /// <summary>
        /// Method to set read only fields in OrderLinePayementScheduleVM
        /// </summary>
        /// <param name="storeObj"></param>
        private void SetReadOnlyFields(OrderLinePayementScheduleVM storeObj)
        {
            // Both flags are always set to the same value. Only MANUAL and IMMEDIATE lock the
            // number of payments and the pay date. Every other code, including null or an unknown
            // value through default, leaves them editable.
            switch (storeObj.PayFreqUserEntered)
            {
                case "FIXEDAMT":
                case "MONTHLY":
                case "QUARTERLY":
                case "SEMI_ANNUAL":
                case "WEEKLY":
                case "YEARLY":
                    storeObj.IsLineNoOfPayementsReadOnly = false;
                    storeObj.IsPayDateReadOnly = false;
                    break;
                case "MANUAL":
                case "IMMEDIATE":
                    storeObj.IsLineNoOfPayementsReadOnly = true;
                    storeObj.IsPayDateReadOnly = true;
                    break;
                default:
                    storeObj.IsLineNoOfPayementsReadOnly = false;
                    storeObj.IsPayDateReadOnly = false;
                    break;
            }
        }

        /// <summary>
        /// Rebuilds PaymentScheduleDetailList from the API order line. The list is cleared first,
        /// so a line with no schedules ends with an empty list rather than stale rows.
        /// </summary>
        private void FillOrderLineDetailForPaymentSchedule(OrderLinePayementScheduleVM storeObj, OrderLinePayementScheduleVM contextData, OrderDetail orderDetail)
        {
            storeObj.PaymentScheduleDetailList.Clear();
            // Expand() is used only to test for emptiness; a null collection is checked first so
            // no exception occurs.
            if (orderDetail.PaymentSchedules != null && orderDetail.PaymentSchedules.Expand().Count > 0)
            {
                int i = 0;
                // Rows are ordered by DueDate and numbered in that order. Example: schedules due
                // Mar, Jan, Feb get Index values Jan 0, Feb 1, Mar 2. OrderBy is stable, so equal
                // dates keep their stored order.
                foreach (OrderPaymentSchedule payScedule in orderDetail.PaymentSchedules.OrderBy(p => ((OrderPaymentSchedule)p).DueDate))
                {
                    
                    // AmountDueStr is formatted with the order line's currency, while Currency is
                    // copied from the schedule itself.
                    PaymentScheduleDetail paymentScheduleDetail = new PaymentScheduleDetail()
                    {
                        Index = i++,
                        GUID = payScedule.Guid,
                        OrderNumber = orderDetail.OrderNumber,
                        OrderDate = orderDetail.OrderDate,
                        BillToLabelName = storeObj.BillToLabelName,
                        OrderPaymentScheduleNumber = payScedule.OrderPaymentScheduleNumber,
                        OrderPaymentScheduleSequence = payScedule.OrderPaymentScheduleSequence,
                        DueDate = payScedule.DueDate,
                        PerDue = payScedule.PercentageDue,
                        AmountDue = payScedule.ActualDueAmount,
                        AmountDueStr = GetFormattedDecimalValue(payScedule.ActualDueAmount, orderDetail.CurrencyCode),
                        Currency = payScedule.CurrencyCode,
                        PaymentStatusCode = payScedule.PaymentStatusCode,
                        PaymentStatusDesc = payScedule.GetCodeDetail("PaymentStatusCode").Description,
                        ProcessDate = payScedule.ProcessDate
                    };
                    // DateTime.MinValue marks a schedule that has not been processed, and it is
                    // shown as an empty string rather than 01/01/0001.
                    paymentScheduleDetail.ProcessDateStr = payScedule.ProcessDate != DateTime.MinValue ? payScedule.ProcessDate.ToString("MM/dd/yyyy") : "";
                    paymentScheduleDetail.OrderLineNumber = payScedule.OrderLineNumber;
                    paymentScheduleDetail.CallerViewModelGuid = storeObj.ViewModelGuid;
                    // Every row points at the detail editor view and starts in Percentage mode.
                    // That mode decides which field UpdateOrderDetailBOForPayementDetails applies
                    // when the row is saved.
                    paymentScheduleDetail.VmPath = "AddOrEditOrderLinePayementScheduleDetailView";
                    paymentScheduleDetail.CalculationMethod = "Percentage";
                    paymentScheduleDetail.RejectedFlag = payScedule.RejectedPaymentFlag;
                    bool canEdit = payScedule.CanEditSchedule;
                    // Falls back to the raw status code when the code table has no description for
                    // it.
                    if (string.IsNullOrEmpty(paymentScheduleDetail.PaymentStatusDesc))
                    {
                        paymentScheduleDetail.PaymentStatusDesc = paymentScheduleDetail.PaymentStatusCode;
                    }

                    // Rows can be deleted only when the line's pay frequency is not SCHEDULE and
                    // the API allows editing. The non-short-circuit & evaluates both sides, so
                    // PayFrequencyCode must be non-null.
                    paymentScheduleDetail.CanDelete = !orderDetail.PayFrequencyCode.Equals("SCHEDULE") & canEdit;
                    paymentScheduleDetail.CanEdit = canEdit;

                    storeObj.PaymentScheduleDetailList.Add(paymentScheduleDetail);
                }
            }
        }

        /// <summary>
        /// Rebuilds the schedule view model, picks the row whose GUID equals
        /// contextData.SelectedGUID, and marks it for editing. Returns null when the model cannot
        /// be built or no row matches.
        /// </summary>
        public PaymentScheduleDetail SaveOrderLinePayementScheduleAndLoadPaymentScheduleDetail(string vmPath, bool persistState, OrderLinePayementScheduleVM contextData)
        {
            var linePayementScheduleModel = GetOrderLinePayementSchedule(vmPath, persistState, contextData);
            PaymentScheduleDetail paymentScheduleDetailModel = null;
            if (linePayementScheduleModel != null)
            {
                // First runs only after Any has confirmed a match, so it cannot throw for a
                // missing GUID.
                if (linePayementScheduleModel.PaymentScheduleDetailList.Any(line => line.GUID.Equals(contextData.SelectedGUID)))
                {
                    paymentScheduleDetailModel = linePayementScheduleModel.PaymentScheduleDetailList.First(line => line.GUID.Equals(contextData.SelectedGUID));
                    paymentScheduleDetailModel.IsEditMode = true; // Set the IsEditMode to True
                }
            }

            if (paymentScheduleDetailModel == null)
                return null;

            // The row is cached under its own ViewModelGuid; SavePaymentScheduleDetail reads it
            // back with the same key form.
            var sessionKey = SessionKey + "." + paymentScheduleDetailModel.ViewModelGuid;

            if (persistState)
                this.State.Session.Set(sessionKey, paymentScheduleDetailModel);

            return paymentScheduleDetailModel;
        }

        /// <summary>
        /// Applies an edited row. It finds the cached row, or rebuilds the parent and finds the row
        /// by GUID, and flags the parent for refresh. The edit is written into the API schedule in
        /// session, then contextData is copied onto the row and the row is cached again. Returns
        /// null if the row cannot be found.
        /// </summary>
        public PaymentScheduleDetail SavePaymentScheduleDetail(string vmPath, bool persistState, PaymentScheduleDetail contextData)
        {
            var sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            PaymentScheduleDetail storeObj = null;
            OrderLinePayementScheduleVM linePayementScheduleModel = null;
            OrderMasters orderMasters = null;
            OrderMaster orderMaster = null;

            if (persistState)
                storeObj = this.State.Session.Get<PaymentScheduleDetail>(sessionKey);

            if (storeObj == null)
            {
                // The parent view model is keyed by the row's CallerViewModelGuid, not by the
                // row's own GUID.
                linePayementScheduleModel = GetOrderLinePayementSchedule("OrderLinePayementScheduleView", persistState: true, contextData: new OrderLinePayementScheduleVM() { ViewModelGuid = contextData.CallerViewModelGuid });
                if (linePayementScheduleModel != null)
                {
                    if (linePayementScheduleModel.PaymentScheduleDetailList.Any(line => line.GUID.Equals(contextData.GUID)))
                    {
                        storeObj = linePayementScheduleModel.PaymentScheduleDetailList.First(line => line.GUID.Equals(contextData.GUID));
                    }

                }
                if (storeObj == null)
                    return null;

                // Adopts the caller's ViewModelGuid so the row is stored under the same sessionKey
                // computed at the top.
                storeObj.ViewModelGuid = contextData.ViewModelGuid;
            }

            // Hyphens in the incoming path become dots, e.g. "a-b" becomes "a.b".
            storeObj.VmPath = vmPath.Replace("-", ".");

            var sessionKeyForOLPSVm = SessionKey + "." + storeObj.CallerViewModelGuid;
            // Reuses the parent rebuilt above if there is one; otherwise loads it from session
            // under the caller's key.
            if (linePayementScheduleModel == null)
            {
                linePayementScheduleModel = this.State.Session.Get<OrderLinePayementScheduleVM>(sessionKeyForOLPSVm);
            }

            if (linePayementScheduleModel != null)
            {
                // Marks the parent schedule view model for refresh and writes it back under the
                // caller's key.
                linePayementScheduleModel.RefreshPaymentSchedule = true;
                this.State.Session.Set(sessionKeyForOLPSVm, linePayementScheduleModel);
            }

            var apiBusinessObjectKey = SessionKey + "." + storeObj.CallerViewModelGuid + "_APIObj";

            orderMasters = this.State.Session.Get<OrderMasters>(apiBusinessObjectKey);
            if (orderMasters != null)
            {
                // Only the first OrderMaster in the collection is used.
                orderMaster = (OrderMaster)orderMasters[0];
                //Savings
                OrderDetail orderLine = orderMaster.Details.Find(line => line.OrderLineNumber.Equals(storeObj.OrderLineNumber));
                // The line is located with storeObj's OrderLineNumber, and the API schedule is
                // located by storeObj's GUID. Both are read before Utility.CopyValues is called
                // with contextData.
                UpdateOrderDetailBOForPayementDetails(orderLine, contextData, storeObj);

                //Persisting in session
                this.State.Session.Set(apiBusinessObjectKey, orderMasters);
            }

            // Runs after the API update, so storeObj's identity fields are used for the lookups
            // before this copy.
            Utility.CopyValues(contextData, storeObj);

            if (persistState)
                this.State.Session.Set(sessionKey, storeObj);

            return storeObj;
        }

        /// <summary>
        /// Registers the selected auto-pay method on the order master for this one line. The first
        /// two characters of LineAutoPayMethod give the method kind, e.g. "CC…" passes "CC". Empty
        /// or "NONE" selections register nothing. Any other value must be at least two characters
        /// long.
        /// </summary>
        private void FillCCandDDInfo(OrderLinePayementScheduleVM orderLinePayementScheduleVM, OrderMaster orderMaster)
        {
            if (!string.IsNullOrEmpty(orderLinePayementScheduleVM.LineAutoPayMethod) && !orderLinePayementScheduleVM.LineAutoPayMethod.Equals("NONE"))
                orderMaster.AddDDCCInfo(orderLinePayementScheduleVM.LineAutoPayMethod.Substring(0, 2), orderLinePayementScheduleVM.PaymentTypeId, orderLinePayementScheduleVM.ReceiptTypeCode, new int[] { orderLinePayementScheduleVM.OrderLineNumber });
        }

        /// <summary>
        /// Writes one row's edits into the matching API schedule, found by storeObj.GUID, and reads
        /// the derived values back into storeObj. If no schedule has that GUID, nothing changes.
        /// </summary>
        private void UpdateOrderDetailBOForPayementDetails(OrderDetail orderLine, PaymentScheduleDetail contextData, PaymentScheduleDetail storeObj)
        {
            OrderPaymentSchedule paymentSchedule = orderLine.PaymentSchedules.Find(p => p.Guid == storeObj.GUID);
            if (paymentSchedule != null)
            {
                //API Save
                if (contextData.DueDate != DateTime.MinValue && paymentSchedule.DueDate != contextData.DueDate)
                {
                    // A MinValue due date in the request means the date was not supplied, so the
                    // stored date is kept.
                    paymentSchedule.DueDate = storeObj.DueDate = contextData.DueDate;
                }

                // In Percentage mode the API object derives the amount. For example, setting 25
                // percent calls SetPercentage(25), and the resulting ActualDueAmount is copied
                // back and reformatted. CalculationMethod is read only once a difference is found,
                // so it must be set whenever a value changed.
                if (paymentSchedule.PercentageDue != contextData.PerDue && contextData.CalculationMethod.Equals("Percentage"))
                {
                    storeObj.PerDue = contextData.PerDue;
                    paymentSchedule.SetPercentage(storeObj.PerDue);
                    storeObj.AmountDue = paymentSchedule.ActualDueAmount;
                    storeObj.AmountDueStr = GetFormattedDecimalValue(paymentSchedule.ActualDueAmount, orderLine.CurrencyCode);
                }

                // Amount mode is the mirror case: SetAmount lets the API object work out
                // PercentageDue. The two branches are exclusive because CalculationMethod cannot
                // equal both strings.
                if (paymentSchedule.ActualDueAmount != contextData.AmountDue && contextData.CalculationMethod.Equals("Amount"))
                {
                    storeObj.AmountDue = contextData.AmountDue;
                    paymentSchedule.SetAmount(storeObj.AmountDue);
                    storeObj.AmountDueStr = GetFormattedDecimalValue(paymentSchedule.ActualDueAmount, orderLine.CurrencyCode);
                    storeObj.PerDue = paymentSchedule.PercentageDue;
                }
            }
        }

        /// <summary>
        /// Method to Add Payment Schedule and return PaymentScheduleDetail
        /// </summary>
        /// <param name="vmPath"></param>
        /// <param name="persistState"></param>
        /// <returns></returns>
        public PaymentScheduleDetail AddPaymentScheduleDetail(string vmPath, bool persistState, PaymentScheduleDetail contextData)
        {
            // Opens a row for editing or creates a new one. It uses a cached row first, then an
            // existing row with the same GUID in edit mode. Otherwise it adds a new schedule to
            // the API order line, builds a row from it, appends the row to the parent list, and
            // saves the API object back to session.
            var sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            PaymentScheduleDetail storeObj = null;
            OrderLinePayementScheduleVM linePayementScheduleModel = null;
            OrderMasters orderMasters = null;
            OrderMaster orderMaster = null;

            if (persistState)
                storeObj = this.State.Session.Get<PaymentScheduleDetail>(sessionKey);

            if (storeObj == null)
            {
                linePayementScheduleModel = GetOrderLinePayementSchedule("OrderLinePayementScheduleView", persistState: true, contextData: new OrderLinePayementScheduleVM() { ViewModelGuid = contextData.CallerViewModelGuid });
                if (linePayementScheduleModel != null)
                {
                    if (linePayementScheduleModel.PaymentScheduleDetailList.Any(line => line.GUID.Equals(contextData.GUID)))
                    {
                        storeObj = linePayementScheduleModel.PaymentScheduleDetailList.First(line => line.GUID.Equals(contextData.GUID));
                        storeObj.IsEditMode = true;
                    }
                    else
                    {
                        /* Filling API BO OrderDetail */
                        var apiBusinessObjectKey = SessionKey + "." + contextData.CallerViewModelGuid;

                        orderMasters = this.State.Session.Get<OrderMasters>(apiBusinessObjectKey + "_APIObj");
                        if (orderMasters != null && orderMasters.Count > 0)
                        {
                            orderMaster = (OrderMaster)orderMasters[0];
                        }


                        // Without an API order master in session no schedule can be created, so
                        // null is returned.
                        if (orderMaster == null)
                            return null;

                        // The line is matched on contextData.OrderLineNumber.
                        OrderDetail orderLine = orderMaster.Details.Expand().Find(line => line.OrderLineNumber.Equals(contextData.OrderLineNumber));

                        // The schedule is created in the API object first, and the new row takes
                        // its GUID and default values from it.
                        OrderPaymentSchedule orderPaymentSchedule = orderLine.PaymentSchedules.Add();

                        // The next index is the largest existing index plus one, so gaps cannot
                        // cause a collision. Example: indexes 0, 1, 3 give 4; an empty list gives
                        // 0.
                        int maxIndex = linePayementScheduleModel.PaymentScheduleDetailList.Count > 0 ? linePayementScheduleModel.PaymentScheduleDetailList.Max(p => p.Index) + 1 : 0;

                        PaymentScheduleDetail newPaymentScheduleModel = new PaymentScheduleDetail()
                        {
                            Index = maxIndex,
                            GUID = orderPaymentSchedule.Guid,
                            OrderNumber = orderLine.OrderNumber,
                            OrderDate = orderLine.OrderDate,
                            BillToLabelName = linePayementScheduleModel.BillToLabelName,
                            DueDate = orderPaymentSchedule.DueDate,
                            PerDue = orderPaymentSchedule.PercentageDue,
                            AmountDue = orderPaymentSchedule.ActualDueAmount,
                            AmountDueStr = GetFormattedDecimalValue(orderPaymentSchedule.ActualDueAmount, orderLine.CurrencyCode),
                            Currency = orderPaymentSchedule.CurrencyCode,
                            PaymentStatusCode = orderPaymentSchedule.PaymentStatusCode,
                            PaymentStatusDesc = orderPaymentSchedule.GetCodeDetail("PaymentStatusCode").Description,
                            ProcessDate = orderPaymentSchedule.ProcessDate
                        };
                        newPaymentScheduleModel.ProcessDateStr = orderPaymentSchedule.ProcessDate != DateTime.MinValue ? orderPaymentSchedule.ProcessDate.ToString("MM/dd/yyyy") : "";
                        newPaymentScheduleModel.OrderLineNumber = orderPaymentSchedule.OrderLineNumber;
                        newPaymentScheduleModel.OrderPaymentScheduleNumber = orderPaymentSchedule.OrderPaymentScheduleNumber;
                        newPaymentScheduleModel.OrderPaymentScheduleSequence = orderPaymentSchedule.OrderPaymentScheduleSequence;
                        newPaymentScheduleModel.CallerViewModelGuid = linePayementScheduleModel.ViewModelGuid;
                        newPaymentScheduleModel.VmPath = "AddOrEditOrderLinePayementScheduleDetailView";
                        newPaymentScheduleModel.CalculationMethod = "Percentage";
                        storeObj = newPaymentScheduleModel;

                        // A new schedule with no due date is shown with the current date; only the
                        // view row gets this date, not the API schedule.
                        if (storeObj.DueDate == DateTime.MinValue)
                        {
                            storeObj.DueDate = DateTime.Now;
                        }

                        // IsEditMode false marks the row as newly added, unlike the existing-row
                        // branch above.
                        storeObj.IsEditMode = false;
                        // The cache key is rebuilt from the new row's own ViewModelGuid, so the
                        // new row is stored under its own key.
                        sessionKey = SessionKey + "." + storeObj.ViewModelGuid;

                        linePayementScheduleModel.PaymentScheduleDetailList.Add(storeObj);

                        // A newly created row always opens in the detail editor, whatever path was
                        // requested.
                        vmPath = "AddOrEditOrderLinePayementScheduleDetailView";

                        this.State.Session.Set(apiBusinessObjectKey + "_APIObj", orderMasters);
                    }
                }
            }
            storeObj.VmPath = vmPath.Replace("-", ".");

            if (persistState)
                this.State.Session.Set(sessionKey, storeObj);

            return storeObj;
        }

        /// <summary>
        /// Method to Save OrderLinePayementSchedule using the Model
        /// </summary>
        /// <param name="model"></param>
        /// <returns></returns>
        public bool SaveOrderLinePayementSchedule(OrderLinePayementScheduleVM model, OrderLinePayementScheduleVM contextData)
        {
            // Saves the whole order through the shared repository. The API object under the
            // "_APIObj" key must already be in session, since element 0 is read without a check.
            var sessionKey = SessionKey + "." + model.ViewModelGuid;
            var businessObject = this.State.Session.Get<OrderMasters>(sessionKey + "_APIObj");
            // Issue keys already answered by the user are carried between attempts so the save can
            // take them into account.
            var responedIssueKeys = this.State.Session.Get<List<string>>(sessionKey + "_respondedIssueKeys") ?? new List<string>();
            OrderMaster orderMaster = (OrderMaster)businessObject[0];
            OrderLinePayementScheduleVM storeObj = this.State.Session.Get<OrderLinePayementScheduleVM>(sessionKey);
            // The auto-pay choice comes from the cached view model, not from the posted model.
            FillCCandDDInfo(storeObj, orderMaster);
            OrderDetail orderLine = orderMaster.Details.FirstOrDefault(o => (o as OrderDetail).OrderLineNumber == model.OrderLineNumber) as OrderDetail;
            orderLine.RenewToCCFlag = contextData.IsAutoRenewCC; // Sets the renew to CC flag
            if (orderLine.EftInfo != null)
            {
                // A missing last installment amount is saved as 0.
                orderLine.EftInfo.BaseLastInstallmentAmount = contextData.LastInstallmentAmount ?? 0;
                orderLine.EftInfo.PrenoteRequiredFlag = contextData.IsPrenoteRequired;
                orderLine.EftInfo.LastInstallmentDate = contextData.LastInstallmentDate; // Sets the Last Installment Date

            }
            // On success the API object and answered issue keys are dropped from session, so the
            // next edit starts from fresh data.
            if (this.sharedRepository.SaveBusinessObjectCollection(model, businessObject, responedIssueKeys))
            {
                this.State.Session.Remove(sessionKey + "_APIObj");
                this.State.Session.Remove(sessionKey + "_respondedIssueKeys");
                return true;
            }
            else
            {
                // On failure the posted model and API object are kept for another attempt.
                // Answered issue keys are kept only while the model still reports issues.
                this.State.Session.Set(sessionKey, model);
                this.State.Session.Set(sessionKey + "_APIObj", businessObject);
                if (model.Issues.Any())
                {
                    this.State.Session.Set(sessionKey + "_respondedIssueKeys", responedIssueKeys);
                }
                else
                {
                    this.State.Session.Remove(sessionKey + "_respondedIssueKeys");
                }

                return false;
            }
        }
    }
}
