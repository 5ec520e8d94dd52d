/*
 * Runs the two postbacks of a refund screen whose state lives in the session between requests: the
 * view model, an order-masters collection and a refund DTO, each under one key built from
 * SessionKey and the view model's GUID. ProcessRefund merges the posted data into the saved view
 * model and hands the first order master and the DTO to a RefundHelper. It then either shows the
 * validation issues still unanswered or marks the refund done and clears the session entries.
 * RefreshReceipts reads the same entries and passes them to UpdateSelectedRefundLineBalances. Both
 * return the posted data untouched, apart from VmPath, when no saved view model is found.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Milerel.API.Core;
using TIMSS.Enumerations;
using Milerel.API.Base.OrderInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ProductInfo;

using Milerel.Web.Models.Generated.Order;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.Common;
using Milerel.Web.Models.Core;
using Milerel.API.Community;
using Milerel.Web.Models.Shared.ValidationIssues;
using TIMSS.Configuration;
using OrderMaster = Milerel.API.Base.OrderInfo.OrderMaster;
using OrderMasters = Milerel.API.Base.OrderInfo.OrderMasters;


namespace Milerel.Web.Repositories.Generated.Base
{
    public partial class OrderRepository : BaseControllerRepository, IOrderRepository
    {
        #region Private Properties
        #endregion

        #region CUSTOM - RefundHelper Methods

        /// <summary>
        /// Process refund to save the data on click of refund button.
        /// </summary>
        /// <param name="vmPath"></param>
        /// <param name="persistState"></param>
        /// <param name="contextData"></param>
        /// <returns></returns>
        public RefundOrderVM ProcessRefund(string vmPath, bool persistState, RefundOrderVM contextData)
        {
            // Both methods derive all four session keys from this base key, so the same GUID must
            // be posted on every round of one refund.
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            RefundOrderVM refundOrderVM = null;
            RefundDTO refundDTO = null;
            OrderMasters orderMasters = null;
            OrderMaster orderMaster = null;
            // Holds the keys of issues already answered in earlier rounds, so they are not shown
            // again.
            List<string> respondedIssueKeys = new List<string>();
            RefundHelper refundHelper = Global.GetHelperObject<RefundHelper>(NamespaceEnum.OrderInfo, "RefundHelper");

            if (persistState)
            {
                refundOrderVM = State.Session.Get<RefundOrderVM>(sessionKey);

                // Only the first entry of the saved collection is used as the order to refund.
                orderMasters = State.Session.Get<OrderMasters>(sessionKey + "_APIObj");
                if (orderMasters != null && orderMasters.Count > 0)
                    orderMaster = orderMasters[0] as OrderMaster;

                refundDTO = State.Session.Get<RefundDTO>(sessionKey + "_APIDTO");
                // Falls back to an empty list when nothing has been saved yet, so AddRange below
                // always has a target.
                respondedIssueKeys = State.Session.Get<List<string>>(sessionKey + "_respondedIssueKeys") ?? new List<string>();
            }

            // Everything below depends on the saved view model; with persistState false or an
            // expired session it stays null, and the posted context data is returned instead.
            if (refundOrderVM != null)
            {
                // Runs before contextData.Issues is read, so the answers posted in this request
                // are what go to the API objects.
                Utility.CopyValues(contextData, refundOrderVM); //back up context data -- otherwise we screw up API objects
                sharedRepository.CopyValidationQuestionAnswersToAPI(contextData.Issues, orderMaster.ValidationIssues);
                List<string> keys = sharedRepository.GetRespondedIssueKeys(orderMaster.ValidationIssues);
                // Appends to the list carried over from the session, so answers from every round
                // so far count as responded.
                respondedIssueKeys.AddRange(keys);
                RefundProcessResult refundProcessResult = refundHelper.ProcessRefund(orderMaster, refundDTO);


                // If the helper returns null or no result order, the view model keeps its merged
                // values and is saved again below for another try.
                if (refundProcessResult != null)
                {
                    if (refundProcessResult.ResultOrderMaster != null)
                    {
                        orderMaster = refundProcessResult.ResultOrderMaster;
                        if (orderMaster.ValidationIssues != null && orderMaster.ValidationIssues.Count > 0)
                        {
                            // Any issues remain: the list is rebuilt with only those not yet
                            // answered, so the user sees just the new questions.
                            refundOrderVM.Issues.Clear();
                            sharedRepository.AddNonRespondedVIsToVM(refundOrderVM.Issues, orderMaster.ValidationIssues, respondedIssueKeys);
                        }
                        else
                        {
                            // No issues remain: the refund is treated as done and every session
                            // entry of this view model is removed.
                            refundOrderVM.IsRefundSucessfully = true;
                            refundOrderVM.Issues.Clear();
                            State.Session.Remove(sessionKey);
                            State.Session.Remove(sessionKey + "_APIObj");
                            State.Session.Remove(sessionKey + "_respondedIssueKeys");
                            State.Session.Remove(sessionKey + "_APIDTO");
                        }
                    }
                }

            }

            if (refundOrderVM == null)
            {
                // Dashes in the path become dots, e.g. "Order-Refund" becomes "Order.Refund".
                contextData.VmPath = vmPath.Replace("-", ".");
                return contextData;
            }
            refundOrderVM.VmPath = vmPath.Replace("-", ".");
            //Update session object
            if (persistState && (!refundOrderVM.IsRefundSucessfully.GetValueOrDefault()))
            {
                State.Session.Set<RefundOrderVM>(sessionKey, refundOrderVM);
                // The responded keys are kept only when this post carried issues; otherwise the
                // stored list is dropped.
                if (contextData.Issues.Any())
                    State.Session.Set<List<string>>(sessionKey + "_respondedIssueKeys", respondedIssueKeys);
                else
                    State.Session.Remove(sessionKey + "_respondedIssueKeys");

                // Saves the same collection that was read from the session.
                State.Session.Set<OrderMasters>(sessionKey + "_APIObj", orderMasters);
                State.Session.Set<RefundDTO>(sessionKey + "_APIDTO", refundDTO);
            }

            //Return back
            return refundOrderVM;
        }

        /// <summary>
        /// Refresh Receipts Dropdown list
        /// </summary>
        /// <param name="vmPath"></param>
        /// <param name="persistState"></param>
        /// <param name="contextData"></param>
        /// <returns></returns>
        public RefundOrderVM RefreshReceipts(string vmPath, bool persistState, RefundOrderVM contextData)
        {
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            RefundOrderVM refundOrderVM = null;
            RefundDTO refundDTO = null;
            OrderMasters orderMasters = null;
            OrderMaster orderMaster = null;
            // A fresh helper is fetched on each call; nothing of it is kept in the session.
            RefundHelper refundHelper = Global.GetHelperObject<RefundHelper>(NamespaceEnum.OrderInfo, "RefundHelper");

            if (persistState)
            {
                refundOrderVM = State.Session.Get<RefundOrderVM>(sessionKey);

                orderMasters = State.Session.Get<OrderMasters>(sessionKey + "_APIObj");
                if (orderMasters != null && orderMasters.Count > 0)
                    orderMaster = orderMasters[0] as OrderMaster;

                refundDTO = State.Session.Get<RefundDTO>(sessionKey + "_APIDTO");
            }
            if (refundOrderVM != null)
            {
                Utility.CopyValues(contextData, refundOrderVM); //back up context data -- otherwise we screw up API objects

                // Gets the merged view model plus the DTO, helper and order master read from the
                // session; the issue keys are not used here.
                UpdateSelectedRefundLineBalances(refundOrderVM, refundDTO, refundHelper, orderMaster, true);
            }

            // Like ProcessRefund, this needs the saved view model and returns the posted context
            // data when persistState is false or the session entry is gone.
            if (refundOrderVM == null)
            {
                contextData.VmPath = vmPath.Replace("-", ".");
                return contextData;
            }
            refundOrderVM.VmPath = vmPath.Replace("-", ".");
            //Update session object
            if (persistState)
            {
                // Only the view model is written back; the order and DTO entries stay as
                // ProcessRefund last left them.
                State.Session.Set<RefundOrderVM>(sessionKey, refundOrderVM);
            }

            //Return back
            return refundOrderVM;
        }
        #endregion
    }
}
