/*
 * Serves the order-preparation screen's action menu. It builds the list of action codes, sends a
 * chosen code to the handler that prepares the next partial view's model, and narrows the order
 * lines by participant and by product class and subsystem. OrderPrepGetActions returns that model
 * and sets the view name through an out parameter. When no selected line qualifies, the childcare
 * and questionnaire handlers fall back to the "OrderPrep" view with a message set on OrderPrepVM.
 * Those two flows carry the qualifying order line numbers as a comma-separated string, and each
 * call of their public step methods moves on by one line; FilterOrderPrepLines and
 * OrderPrepResetFilter share OrderPrepLines, and clearing it forces a rebuild.
 */
using Milerel.Web.Common;
using Milerel.Web.Common.Models;

using Milerel.Web.Models.Community.Order;
using Milerel.Web.Models.Core;
using Milerel.Web.Repositories.Community.Interfaces;
using Milerel.Web.Repositories.Shared;
using Milerel.Web.UI.Action;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace Milerel.Web.Repositories.Community
{
    public partial class OrderRepository : Repositories.Generated.OrderRepository, Repositories.Community.Interfaces.IOrderRepository
    {
        #region OrderPrep
        /// <summary>
        /// OrderPrep Partial View Methods
        /// </summary>
        /// <param name="vmPath"></param>
        /// <param name="context"></param>
        /// <param name="viewName"></param>
        /// <returns></returns>
        public object OrderPrepGetActions(string vmPath, OrderPrepVM context, out string viewName)
        {
            // An action code that matches no case returns null and leaves viewName empty; the
            // codes offered are the ones added by OrederPrepUpdateActionList.
            viewName = string.Empty;
            OrderPrepVM orderPrepData = GetOrderPrepModel(vmPath, context);
            // The cache key joins SessionKey with the caller's view-model GUID, so each open view
            // model gets its own entry; only the ProgDesi case uses it.
            string cacheKey = SessionKey + "." + context.ViewModelGuid;
            dynamic vm = null;
            switch (orderPrepData.OrderPrepAction)
            {
                case "ChangeParti":
                    viewName = "Chooser/GenericLookUpControl";
                    vm = OrderPrepGetParticipantChooser(vmPath, orderPrepData, context);
                    break;
                case "ProgDesi":
                    viewName = "MakeProgramDecisions";
                    // vm holds null at this point, and the object returned here becomes the model
                    // that the lines below fill in.
                    vm = FillOrderPrepAdditionalData(orderPrepData.OrderPrepAction, cacheKey, (OrderPrepAdditionalInfo)vm, orderPrepData);
                    ((OrderPrepAdditionalInfo)vm).SelectedLines = (from x in orderPrepData.OrderPrepLines
                                                                  where x.IsSelected
                                                                  select x).ToList();
                    // Only lines that are both selected and flagged as a childcare product count
                    // toward this flag.
                    vm.IsChildCareLineExists = (from x in orderPrepData.OrderPrepLines
                                                where x.IsSelected &&
                                                x.ChildCareProduct == true
                                                select x).Any();
                    vm.IsSavedOrder = orderPrepData.IsSavedOrder;
                    vm.MasterCustomerId = orderPrepData.BillToMCID;
                    vm.SubCustomerId = orderPrepData.BillToSCID;

                    // Auto-pay methods are looked up for the bill-to customer only when a bill-to
                    // master id exists; otherwise the list is set to null.
                    if (!String.IsNullOrEmpty(orderPrepData.BillToMCID))
                    {
                        vm.DRATATIXAutoPayMethodList = base.PopulateAutoPayList(orderPrepData.BillToMCID, orderPrepData.BillToSCID, context.ORGID, context.ORGUNITID);
                    }
                    else
                    {
                        vm.DRATATIXAutoPayMethodList = null;
                    }
                    //Setup the viewpath to make it work when " action link returns partial view" is checked on link.
                    vm.VmPath = vmPath + "." + viewName;
                    AddApiAttributes(vm);
                    break;
                case "AllQues":
                    vm = OrderPrepInitQuestionare(vmPath, orderPrepData, out viewName);
                    break;
                case "ChildCareBilling":
                    vm = OrderPrepInitChildcareBilling(vmPath, orderPrepData, out viewName);
                    break;
                default:
                    break;
            }

            return vm;
        }

        private object OrderPrepInitChildcareBilling(string vmpath, OrderPrepVM orderPrepVm, out string viewName)
        {
            // Default view; both early exits below switch it back to OrderPrep.
            viewName = "ChildCareParticipationDetailEdit";
            var orderLinesToChangeCC = new StringBuilder();
            var hasNewLines = false;
            foreach (var row in orderPrepVm.AllOrderPrepLines)
            {
                // A line qualifies when it is selected, is flagged IsCCC and has subsystem MTG in
                // any letter case.
                if (row.IsSelected && row.IsCCC && string.Equals(row.Subsystem, "MTG", StringComparison.CurrentCultureIgnoreCase))
                {
                    // A qualifying line that is not yet saved ends the scan at once, so the whole
                    // action is refused rather than that one line being skipped.
                    if (row.IsNewLine)
                    {
                        hasNewLines = true;
                        break;
                    }
                    orderLinesToChangeCC.AppendFormat(",{0}", row.OrderLineNumber.ToString());
                }
            }
            if (hasNewLines)
            {
                viewName = "OrderPrep";
                orderPrepVm.DsiplayActionNotAvailableMsg = true;
                orderPrepVm.ActionNotAvailableMsg = "Please select \"Save Order\" to continue.";
                return orderPrepVm;
            }
            else if (orderLinesToChangeCC.Length == 0)
            {
                viewName = "OrderPrep";
                orderPrepVm.DsiplayActionNotAvailableMsg = true;
                orderPrepVm.ActionNotAvailableMsg = "Set Childcare Billing is not available for all selected order lines.";
                return orderPrepVm;
            }
            // Strips the leading comma, so ",2,5" becomes "2,5"; the list is non-empty here, so a
            // comma is always there to remove.
            orderLinesToChangeCC.Remove(0, 1);

            var inputVm = new ChildCareParticipationInfo();
            inputVm.OrderNo = orderPrepVm.OrderNumber;
            inputVm.ViewModelGuid = orderPrepVm.ViewModelGuid;
            inputVm.CallerViewModelGuid = orderPrepVm.ViewModelGuid;
            inputVm.SelectOrderPrepLines = orderLinesToChangeCC.ToString();
            // Flags that some selected lines were left out, e.g. 3 selected lines with "2,5"
            // qualifying give 3 - 2 = 1 > 0, so the message shows.
            inputVm.DsiplayCCNotAvailableForAllMsg = orderPrepVm.AllOrderPrepLines.Count(x => x.IsSelected) - orderLinesToChangeCC.ToString().Split(',').ToList().Count > 0;
            var result = OrderPrepGetChildcareBilling(vmpath, inputVm);
            // The returned model's VmPath is fixed to this path whatever vmpath was passed in.
            result.VmPath = "Order.OrderPrep.ChildCareParticipationDetailEdit";
            return result;
        }

        public ChildCareParticipationInfo OrderPrepGetChildcareBilling(string vmpath, ChildCareParticipationInfo inputVM)
        {
            inputVM.IsOrderPrepWorkFlow = true;
            inputVM.OrderNo = inputVM.OrderNo;

            List<string> orderLinesToChange = inputVM.SelectOrderPrepLines.Split(',').ToList();

            // Takes the first queued line as the one to edit and keeps the rest for later steps,
            // e.g. "2,5" gives OrderLineNo 2, leaves "5" and the button reads "Save and Continue
            // (1)".
            if (orderLinesToChange.Count > 0)
            {
                // Convert.ToInt16 needs each queued line number to fit in a 16-bit integer.
                inputVM.OrderLineNo = Convert.ToInt16(orderLinesToChange[0]);
                orderLinesToChange.RemoveAt(0);
            }
            inputVM.SelectOrderPrepLines = string.Join(",", orderLinesToChange);
            inputVM.SaveAndContinueBtnTxt = string.Format("Save and Continue ({0})", orderLinesToChange.Count);

            return GetChildCareParticipationInfo(vmpath, inputVM, true);
        }

        private object OrderPrepInitQuestionare(string vmpath, OrderPrepVM orderPrepVm, out string viewName)
        {
            // Default view; it is reset to OrderPrep below when no selected line has questions.
            viewName = "GradeAdditionalInfo";
            var orderLinesToChange = new StringBuilder();
            foreach (var row in orderPrepVm.AllOrderPrepLines)
            {
                // Only selected lines that have questions are queued.
                if (row.IsSelected && row.IsQuestionExists)
                {
                    orderLinesToChange.AppendFormat(",{0}", row.OrderLineNumber.ToString());
                }
            }
            if (orderLinesToChange.Length == 0)
            {
                viewName = "OrderPrep";
                orderPrepVm.DsiplayActionNotAvailableMsg = true;
                orderPrepVm.ActionNotAvailableMsg = "Answer All Questions is not available for all selected order lines.";
                return orderPrepVm;
            }
            // Strips the leading comma added by the loop, e.g. ",3,7,9" becomes "3,7,9".
            orderLinesToChange.Remove(0, 1);

            var inputVm = new PreferencesVM();
            inputVm.ViewModelGuid = orderPrepVm.ViewModelGuid;
            inputVm.CallerViewModelGuid = orderPrepVm.ViewModelGuid;
            inputVm.OrderNumber = orderPrepVm.OrderNumber;
            inputVm.SelectOrderPrepLines = orderLinesToChange.ToString();
            // Starts at -1 because OrderPrepGetQuestionare increments the index before using it,
            // so the first step reads position 0.
            inputVm.CurrentQuesPageIndex = -1;
            // True when more lines are selected than have questions, e.g. 4 selected against
            // "3,7,9" gives 4 - 3 = 1 > 0.
            inputVm.DsiplayQuesNotAvailableForAllMsg = orderPrepVm.AllOrderPrepLines.Count(x => x.IsSelected) - orderLinesToChange.ToString().Split(',').ToList().Count > 0;

            return OrderPrepGetQuestionare(vmpath, inputVm);
        }

        public PreferencesVM OrderPrepGetQuestionare(string vmpath, PreferencesVM inputVM)
        {
            inputVM.IsAllQuestionAnswerWorkFlow = true;
            inputVM.IsOrderPrepWorkFlow = true;
            inputVM.OrderNumber = inputVM.OrderNumber;

            // Unlike the childcare flow, the list is not shortened here; CurrentQuesPageIndex
            // tracks the position, so each call must carry the index left by the previous step.
            List<string> orderLinesToChange = inputVM.SelectOrderPrepLines.Split(',').ToList();

            if (orderLinesToChange.Count > 0)
            {
                inputVM.CurrentQuesPageIndex = inputVM.CurrentQuesPageIndex + 1;
                inputVM.OrderLineNumber = Convert.ToInt16(orderLinesToChange[inputVM.CurrentQuesPageIndex]);
            }
            // Rejoins the unchanged list, so SelectOrderPrepLines keeps every queued line across
            // steps.
            inputVM.SelectOrderPrepLines = string.Join(",", orderLinesToChange);
            inputVM.SaveAndContinueBtnTxt = string.Format("Save and Continue ({0})", orderLinesToChange.Count - (inputVM.CurrentQuesPageIndex + 1));
            return GradeAdditionalInfo(null, inputVM);
        }

        private GenericLookUpViewModel OrderPrepGetParticipantChooser(string vmPath, OrderPrepVM orderPrepVm, OrderPrepVM context)
        {
            // The two pipe-separated lists name the grid columns and the target fields in matching
            // order: MasterCustomerId, SubCustomerId and LabelName against the participant fields.
            var model = new GenericLookUpViewModel()
            {
                TargetEventName = "OrderPrepCustomerChooserRefresh",
                TargetFieldNames = "ParticipantMCID|ParticipantSCID|ParticinpantLabelName",
                SourceGridColNames = "MasterCustomerId|SubCustomerId|LabelName",
                BackLinkText = "Go Back",
                TitleText = "Choose a Customer",
                ChooserName = "FamilyChooser",
                VmPath = "Order.OrderPrep.GenericLookUpControlView",
                CallerViewModelGuid = context.ViewModelGuid
            };
            // This is the same object as model, not a copy, so the form values added below go onto
            // the model passed to the lookup.
            var genericLookUpDataModel = model;
            // With a ship-to customer, the lookup form is filled in advance with its master and
            // sub ids and LoadResults is set to true.
            if (!String.IsNullOrEmpty(orderPrepVm.ShipToMCID))
            {
                genericLookUpDataModel.FormCollection.Add("MasterCustomerId", orderPrepVm.ShipToMCID);
                genericLookUpDataModel.FormCollection.Add("SubCustomerId", Convert.ToString(orderPrepVm.ShipToSCID));
                genericLookUpDataModel.LoadResults = true;
            }
            // Without a vmPath the lookup path is just GenericLookUpControlView; otherwise it is
            // appended, e.g. "Order.OrderPrep" gives "Order.OrderPrep.GenericLookUpControlView".
            model = GetXMLGenericLookUpViewModel(String.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : vmPath + ".GenericLookUpControlView", false, genericLookUpDataModel);
            return model;
        }

        private void OrederPrepUpdateActionList(OrderPrepVM viewModel)
        {
            // The list is rebuilt from scratch on each call; its codes must match the case labels
            // in OrderPrepGetActions.
            viewModel.OrderPrepActionList = new List<LookUpTypeViewModel>();
            viewModel.OrderPrepActionList.Add(new LookUpTypeViewModel() { Code = "ChangeParti", Desc = "Change Participant" });
            viewModel.OrderPrepActionList.Add(new LookUpTypeViewModel() { Code = "ProgDesi", Desc = "Make Program Decisions" });
            viewModel.OrderPrepActionList.Add(new LookUpTypeViewModel() { Code = "AllQues", Desc = "Answer All Questions" });

            // Childcare billing is offered only for saved orders, in line with the refusal of
            // unsaved lines in OrderPrepInitChildcareBilling.
            if (viewModel.IsSavedOrder)
            {
                viewModel.OrderPrepActionList.Add(new LookUpTypeViewModel() { Code = "ChildCareBilling", Desc = "Set Childcare Billing" });
            }
        }

        private void OrderPrepResetFilter(OrderPrepVM viewModel, OrderPrepVM context)
        {
            // Only when the incoming context has neither filter are the stored filters and
            // filtered lines cleared; the null OrderPrepLines then makes FilterOrderPrepLines
            // rebuild the list.
            if (context.FilterByParticipant == null && context.FilterByProductClassAndSubsystem == null)
            {
                viewModel.FilterByParticipant = null;
                viewModel.FilterByProductClassAndSubsystem = null;
                viewModel.OrderPrepLines = null;
            }
        }

        private void FilterOrderPrepLines(OrderPrepVM context, OrderPrepVM viewModel, out string productIds)
        {
            // Stays empty when the list is not rebuilt, and viewModel.ProductIds then keeps its
            // previous value.
            productIds = string.Empty;
            // Rebuilds only when no filtered list exists yet or either filter in the context
            // differs from the one stored on the view model.
            if ((viewModel.OrderPrepLines == null) || (context.FilterByParticipant != viewModel.FilterByParticipant) || (context.FilterByProductClassAndSubsystem != viewModel.FilterByProductClassAndSubsystem))
            {
                var idList = new StringBuilder();
                viewModel.OrderPrepLines = new List<OrderPrepLineItemVM>();
                var itemIndex = 0;
                foreach (var x in viewModel.AllOrderPrepLines)
                {
                    var condition = true;
                    if (!string.IsNullOrEmpty(context.FilterByProductClassAndSubsystem))
                    {
                        // The filter text is "class|subsystem", e.g. "ABC|MTG" keeps lines with
                        // Subsystem MTG and ProductClassCode ABC; both parts must match.
                        var splitString = context.FilterByProductClassAndSubsystem.Split('|');
                        condition = x.Subsystem == splitString[1];
                        if (condition)
                        {
                            condition = x.ProductClassCode == splitString[0];
                        }
                    }
                    // The participant filter narrows the lines further only when it is set; with
                    // both filters empty every line is kept.
                    if (condition && !string.IsNullOrEmpty(context.FilterByParticipant))
                    {
                        condition = x.Participant == context.FilterByParticipant;
                    }
                    if (condition)
                    {
                        // Index is renumbered from 0 over the kept lines; the line objects are
                        // shared with AllOrderPrepLines, so their Index changes there too.
                        x.Index = itemIndex;
                        viewModel.OrderPrepLines.Add(x);
                        idList.AppendFormat(",{0}", x.ProductId);
                        itemIndex++;
                    }
                }
                // Drops the leading comma, e.g. ",11,12" becomes "11,12"; when no line is kept the
                // result is empty.
                productIds = idList.Length > 1 ? idList.Remove(0, 1).ToString() : idList.ToString();
                viewModel.ProductIds = productIds;
            }
        }
        #endregion
    }
}
