/*
 * Builds view models for one order line's grade and answered questions, for the linked and
 * non-linked associates screen, and for split-bill co-payor details. Each builder first looks in
 * session for a cached order or view model, using a key made from SessionKey and a view model
 * guid, and loads the order when nothing is cached. It then copies the posted context over the
 * result. Most builders also attach a lookup chooser view model through
 * GetXMLGenericLookUpViewModel. The associates and split-bill results are written back to session
 * so that later requests with the same guid reuse them.
 */
using Milerel.API.Generated.OrderInfo;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Community.Order;
using Milerel.Web.Repositories.Community.Interfaces;
using Milerel.Web.Repositories.Shared.Interfaces;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Milerel.Web.Repositories.Community
{
    public partial class OrderRepository : Milerel.Web.Repositories.Generated.OrderRepository, Milerel.Web.Repositories.Community.Interfaces.IOrderRepository
    {
        /// <summary>
        /// Writes the posted grade onto the selected order detail, then rebuilds the result from
        /// that detail through InitGrade. When no detail has the requested line number, the result
        /// carries only the values copied from contextData and the defaulted path.
        /// </summary>
        public Milerel.Web.Models.Community.Order.PreferencesVM GradeAdditionalInfoUpdate(string vmpath, Milerel.Web.Models.Community.Order.PreferencesVM contextData)
        {
            Milerel.Web.Models.Community.Order.PreferencesVM storeObj = new Milerel.Web.Models.Community.Order.PreferencesVM();
            if (string.IsNullOrEmpty(vmpath)) vmpath = "Order.GradeAdditionalInfo";
            storeObj.VmPath = vmpath;

            // The guid is assigned directly after the copy, so the result always carries
            // contextData's guid.
            Milerel.Web.Models.Core.Utility.CopyValues<Milerel.Web.Models.Community.Order.PreferencesVM>(contextData, storeObj);
            storeObj.ViewModelGuid = contextData.ViewModelGuid;
            Milerel.API.Generated.OrderInfo.OrderDetail OrderDetailAPIObj = GetSelectedOrderLineItemForGrade(contextData);
            if (OrderDetailAPIObj != null)
            {
                // The grade goes to both the preferences object and the detail. InitGrade reads it
                // back only from the preferences object, so when that object is null the returned
                // grade is empty even though the detail was set.
                if (OrderDetailAPIObj.DRATATIXPreferences != null)
                    OrderDetailAPIObj.DRATATIXPreferences.DRATATIXGrade = contextData.Grade;
                OrderDetailAPIObj.DRATATIXGrade = contextData.Grade;
                InitGrade(OrderDetailAPIObj, storeObj);
            }
            return storeObj;
        }

        /// <summary>
        /// Uses the cached order under "&lt;SessionKey&gt;.&lt;guid&gt;_APIObj" when present and
        /// otherwise fills one by order number. It takes the first order master and returns its
        /// first detail whose line number equals contextData.OrderLineNumber, or null when none
        /// matches. For example, SessionKey "Ord" and guid "abc" give the key "Ord.abc_APIObj".
        /// </summary>
        private Milerel.API.Generated.OrderInfo.OrderDetail GetSelectedOrderLineItemForGrade(Milerel.Web.Models.Community.Order.PreferencesVM contextData)
        {
            // Initializing order collection
            string orderNumberSessionKey = SessionKey + "." + contextData.ViewModelGuid;
            Milerel.API.Generated.OrderInfo.OrderMasters OrderMasterCollection = State.Session.Get<Milerel.API.Generated.OrderInfo.OrderMasters>(orderNumberSessionKey + "_APIObj");
            if (OrderMasterCollection == null)
            {
                // A collection filled here is used for this call only; this method does not store
                // it in session. The indexing below expects at least one order master.
                OrderMasterCollection = GetOrderMasterCollection(contextData.OrderNumber, contextData.UserID, contextData.ORGID, contextData.ORGUNITID);
            }

            // Getting Order Master
            Milerel.API.Generated.OrderInfo.OrderMaster OrderMasterAPIObj = OrderMasterCollection[0];
            // Getting Order Detail
            return OrderMasterAPIObj.Details.Expand().Cast<Milerel.API.Generated.OrderInfo.OrderDetail>().Where(d => d.OrderLineNumber == contextData.OrderLineNumber).FirstOrDefault();
        }

        /// <summary>
        /// Fills the view model from one order detail: grade, grade description, participant, order
        /// date, subsystem, category list and the list of answered questions. The question list is
        /// filtered by answer type and by the view model's category code.
        /// </summary>
        private void InitGrade(Milerel.API.Generated.OrderInfo.OrderDetail OrderDetailAPIObj, Milerel.Web.Models.Community.Order.PreferencesVM viewModel)
        {

            if (OrderDetailAPIObj.DRATATIXPreferences != null)
            {
                viewModel.Grade = OrderDetailAPIObj.DRATATIXPreferences.DRATATIXGrade;
                // The description comes from the code detail for the DRATATIXGrade property, not
                // from the grade string itself.
                viewModel.GradeDesc = OrderDetailAPIObj.DRATATIXPreferences.GetCodeDetail("DRATATIXGrade").Description;
                Milerel.Web.UI.Action.CommonHelper.UpdateViewModel(OrderDetailAPIObj, viewModel);
            }
            else
            {
                viewModel.Grade = string.Empty;
                viewModel.GradeDesc = string.Empty;
            }

            viewModel.Description = OrderDetailAPIObj.Description;
            // With no ship customer, the participant is empty rather than null.
            viewModel.Participant = OrderDetailAPIObj.ShipCustomer != null ? OrderDetailAPIObj.ShipCustomer.LabelName : string.Empty;
            // This runs before the loop below reads OrderQuestions.
            OrderDetailAPIObj.SynchProductClassQuestions();
            viewModel.OrderDateString = OrderDetailAPIObj.OrderDate.ToShortDateString();
            viewModel.SubSystem = OrderDetailAPIObj.Subsystem;
            // Lists the QUESTION_CATEGORY codes of the detail's subsystem.
            viewModel.CategoryList = GetCodeList(new Dictionary<string, object> { { "Subsystem", OrderDetailAPIObj.Subsystem }, { "Type", "QUESTION_CATEGORY" } });
            // The list is recreated on every call, so repeated calls do not add questions twice.
            viewModel.QuestionList = new List<Milerel.Web.Models.Community.Order.Question>();
            //Getting collection of Application Question Answers
            foreach (Milerel.API.Core.BusinessObject orderQuestionItem in OrderDetailAPIObj.OrderQuestions)
            {
                // Each entry is cast directly, so an entry of another type throws
                // InvalidCastException.
                Milerel.API.Generated.ApplicationInfo.ApplicationQuestionAnswer item = (Milerel.API.Generated.ApplicationInfo.ApplicationQuestionAnswer)orderQuestionItem;
                // Check QuestionAnswer's AQC with ViewModel's AQC
                if (string.IsNullOrWhiteSpace(item.DRATATIXAnswerTypeCodeString) || (!string.IsNullOrEmpty(viewModel.CategoryCode)
                    && viewModel.CategoryCode != item.DRATATIXQuestionCategoryCode))
                {
                    // A question with a blank answer type is skipped. When the view model has a
                    // category code, only questions in that category are kept. For example, with
                    // CategoryCode "A", an item in category "B" is skipped; with an empty
                    // CategoryCode every item that has an answer type is kept.
                    continue;
                }

                Milerel.Web.Models.Community.Order.Question question = new Milerel.Web.Models.Community.Order.Question();
                question.RequiredQuestion = item.DRATATIXAnswerRequiredMilerel360Flag;
                // The category description is looked up only when the item has a category code, so
                // Category stays unset otherwise.
                if(!string.IsNullOrEmpty(item.DRATATIXQuestionCategoryCode))
                    question.Category = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(new Milerel.API.Core.BusinessContext(viewModel.UserID, viewModel.ORGID, viewModel.ORGUNITID), OrderDetailAPIObj.Subsystem, "QUESTION_CATEGORY", item.DRATATIXQuestionCategoryCode).Description;
                question.QuestionText = item.QuestionText;
                question.QuestionAnswerID = item.ApplicationQuestionAnswerId;
                question.OrderNumber = viewModel.OrderNumber;
                question.OrderLineNumber = viewModel.OrderLineNumber;

                // Perform the action based on the answer type
                switch ((Milerel.Web.Models.Community.Order.QuestionAnswerEnum)Enum.Parse(typeof(Milerel.Web.Models.Community.Order.QuestionAnswerEnum), item.DRATATIXAnswerTypeCodeString))
                {
                    // The answer type string is parsed by member name. Enum.Parse throws when the
                    // string is not a member name. Types with no case below still add a question,
                    // but without a control type or answer text.
                    case QuestionAnswerEnum.MemberTypeGroup:
                    case QuestionAnswerEnum.Membership:
                    case QuestionAnswerEnum.Chapter:
                    case QuestionAnswerEnum.Committee:
                    case QuestionAnswerEnum.Section:
                    case QuestionAnswerEnum.MiscCharge:
                    case QuestionAnswerEnum.OtherProduct:
                    case QuestionAnswerEnum.Survey:
                        {
                            // Pipes in the item's answer are turned into commas on the API object
                            // itself. orgValue keeps the original text, except for
                            // MemberTypeGroup, where it becomes the descriptions looked up for the
                            // answer's codes.
                            question.QuestionTypeControl = (Milerel.Web.Models.Community.Order.QuestionAnswerEnum)Enum.Parse(typeof(Milerel.Web.Models.Community.Order.QuestionAnswerEnum), item.DRATATIXAnswerTypeCodeString);
                            string orgValue = item.AnswerText;
                            item.AnswerText = item.AnswerText.Replace('|', ',');
                            if (string.Equals(question.QuestionTypeControl.ToString(), QuestionAnswerEnum.MemberTypeGroup.ToString(), StringComparison.CurrentCultureIgnoreCase))
                            {
                                orgValue = GetAnswerSubCodeDesc("MTG", question, item.AnswerText.Replace('|', ',').ToUpper(), item.DRATATIXAnswerValidationCode, ',');
                            }
                            // Multi-answer questions show orgValue with commas turned into pipes.
                            // A single answer is shown whole when the comma-converted text is
                            // under 50 characters. Otherwise the first 50 characters of orgValue
                            // are shown, followed by "...". For example, a 60-character answer
                            // shows 50 characters and "...".
                            if (item.DRATATIXAllowMultipleAnswersFlag)
                                question.AnswerText = orgValue.Replace(",", "|");
                            else if (item.AnswerText.Length < 50)
                                question.AnswerText = orgValue;
                            else question.AnswerText = orgValue.Substring(0, 50) + "...";

                            // MiscCharge replaces any text set above with "$" in front of the
                            // converted answer, so "25.00" becomes "$25.00". An empty answer keeps
                            // the earlier text.
                            if (string.Equals(question.QuestionTypeControl.ToString(), QuestionAnswerEnum.MiscCharge.ToString(), StringComparison.CurrentCultureIgnoreCase))
                            {
                                if(item.AnswerText.Length > 0)
                                    question.AnswerText = "$" + item.AnswerText;
                            }
                            break;
                        }
                    case QuestionAnswerEnum.Date:
                        question.QuestionTypeControl = (Milerel.Web.Models.Community.Order.QuestionAnswerEnum)Enum.Parse(typeof(Milerel.Web.Models.Community.Order.QuestionAnswerEnum), item.DRATATIXAnswerTypeCodeString);
                        // DateTime.MinValue stands for no answer and is shown as an empty string.
                        question.AnswerText = item.AnswerDate != DateTime.MinValue ? item.AnswerDate.ToShortDateString() : string.Empty;
                        break;
                    case QuestionAnswerEnum.YesNo:
                        {
                            question.QuestionTypeControl = (Milerel.Web.Models.Community.Order.QuestionAnswerEnum)Enum.Parse(typeof(Milerel.Web.Models.Community.Order.QuestionAnswerEnum), item.DRATATIXAnswerTypeCodeString);
                            question.AnswerText = item.AnswerText;
                            break;
                        }
                    case QuestionAnswerEnum.CllPIN:
                    case QuestionAnswerEnum.TextBox:
                        {
                            question.QuestionTypeControl = (Milerel.Web.Models.Community.Order.QuestionAnswerEnum)Enum.Parse(typeof(Milerel.Web.Models.Community.Order.QuestionAnswerEnum), item.DRATATIXAnswerTypeCodeString);
                            // Free-text answers are copied to both Name and AnswerText.
                            question.Name = item.AnswerText;
                            question.AnswerText = item.AnswerText;
                            break;
                        }
                    case QuestionAnswerEnum.Event:
                    case QuestionAnswerEnum.DropdownYesNo:
                        {
                            // The shown answer is the description looked up for the item's
                            // subcode, with the same lookup arguments as the MemberTypeGroup case.
                            question.AnswerText = GetAnswerSubCodeDesc("MTG", question, item.AnswerSubcode, item.DRATATIXAnswerValidationCode, ',');
                            question.QuestionTypeControl = (Milerel.Web.Models.Community.Order.QuestionAnswerEnum)Enum.Parse(typeof(Milerel.Web.Models.Community.Order.QuestionAnswerEnum), item.DRATATIXAnswerTypeCodeString);
                            break;
                        }
                }
                // Every question that passed the filter is added, whatever its answer type.
                viewModel.QuestionList.Add(question);
            }
        }


        /// <summary>
        /// Gets a new OrderMasters collection from Global, filters it by order number and fills it.
        /// The result is null, with no fill attempted, when Global returns no collection.
        /// </summary>
        private Milerel.API.Generated.OrderInfo.OrderMasters GetOrderMasterCollection(string OrderNumber, string UserId, string OrgID, string OrgUnitId)
        {
            string orderMasterCollectionKey = "OrderMasters";
            Milerel.API.Generated.OrderInfo.OrderMasters OrderMasters = (Milerel.API.Generated.OrderInfo.OrderMasters)Global.GetCollection(new Milerel.API.Core.BusinessContext(UserId, OrgID, OrgUnitId), TIMSS.Enumerations.NamespaceEnum.OrderInfo, orderMasterCollectionKey);

            if (OrderMasters != null)
            {
                OrderMasters.Filter.Add("OrderNumber", OrderNumber);
                OrderMasters.Fill();
            }

            return OrderMasters;
        }

        /// <summary>
        /// Removes the shared member infos entry keyed by the caller guid. It then reuses the
        /// associates view model cached under "&lt;SessionKey&gt;.&lt;guid&gt;" or starts a new
        /// one. The posted context is copied over it, its path is normalized, its lookup chooser is
        /// rebuilt and it is saved.
        /// </summary>
        public Milerel.Web.Models.Community.Order.LinkedNonLinkedMemberAssociatesViewModel GetNonLinkedAssociatesView(string vmpath,
            Milerel.Web.Models.Community.Order.LinkedNonLinkedMemberAssociatesViewModel context)
        {
            Milerel.Web.Models.Community.Order.LinkedNonLinkedMemberAssociatesViewModel viewModel = null;
            string sessionKey = SessionKey + "." + context.ViewModelGuid;
            string sessionKeyForMemberInfos = GetSharedMemberInfosSessionKey(context.CallerViewModelGuid);//SharedMemberInfos is not used any where as per now. So removing it.
            State.Session.Remove(sessionKeyForMemberInfos);
            viewModel = State.Session.Get<Milerel.Web.Models.Community.Order.LinkedNonLinkedMemberAssociatesViewModel>(sessionKey);
            if (viewModel != null)
            {
                viewModel.ViewModelGuid = context.ViewModelGuid;
            }
            else
                viewModel = new Milerel.Web.Models.Community.Order.LinkedNonLinkedMemberAssociatesViewModel();

            viewModel.ViewModelGuid = context.ViewModelGuid;
            Milerel.Web.Models.Core.Utility.CopyValues<Milerel.Web.Models.Community.Order.LinkedNonLinkedMemberAssociatesViewModel>(context, viewModel);

            // Dashes and underscores both become dots, so "Order-Assoc_View" becomes
            // "Order.Assoc.View". The chooser below still gets the raw vmPath.
            if (!string.IsNullOrEmpty(vmpath)) viewModel.VmPath = vmpath.Replace("-", ".").Replace("_", ".");
            UpdateChooserVMs(vmpath, viewModel, context.MasterCustomerId, context.SubCustomerId, context);

            // The lookup's own path gets the same normalization after UpdateChooserVMs has set it.
            if (!string.IsNullOrEmpty(viewModel.GenericLookUpViewModel.VmPath))
                viewModel.GenericLookUpViewModel.VmPath = viewModel.GenericLookUpViewModel.VmPath.Replace("-", ".").Replace("_", ".");
            //New changes introduced to handle infinite looping when switching to order entry.
            if (context.CallerType != "MakeMember" || context.SharedViewModelGuid != context.ViewModelGuid)
                State.Session.Set<Milerel.Web.Models.Community.Order.LinkedNonLinkedMemberAssociatesViewModel>(sessionKey, viewModel);
            // The model was saved above except when the caller type is MakeMember and the shared
            // guid equals this view model's guid.
            return viewModel;
        }

        /// <summary>
        /// Builds the lookup view model under the parent of vmPath at the given level, followed by
        /// ".GenericLookUpControlView", or under "GenericLookUpControlView" when vmPath is empty.
        /// Persistence is off, so no session entry is read or written.
        /// </summary>
        private void UpdateSchoolEmployerChooserVMs(string vmPath, Milerel.Web.Models.Community.Order.PreferencesVM storeObj, Milerel.Web.Models.Community.Order.PreferencesVM contextData,int level=0)
        {
            //This is for auto populating of Company search control
            storeObj.GenericLookUpViewModel = GetXMLGenericLookUpViewModel(string.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : Milerel.Web.Models.Core.Utility.GetParentVMPath(vmPath, level) + ".GenericLookUpControlView", false, contextData.GenericLookUpViewModel);
            storeObj.GenericLookUpViewModel.CallerViewModelGuid = contextData.ViewModelGuid;
        }

        /// <summary>
        /// Uses the same path rule as UpdateSchoolEmployerChooserVMs, applied to the associates
        /// view model. The chooser's caller guid points back to the context's view model.
        /// </summary>
        private void UpdateChooserVMs(string vmPath,
            Milerel.Web.Models.Community.Order.LinkedNonLinkedMemberAssociatesViewModel storeObj, 
            string masterCustomerId, 
            int subCustoemerId, 
            Milerel.Web.Models.Community.Order.LinkedNonLinkedMemberAssociatesViewModel contextData,
            int level = 0)
        {
            storeObj.GenericLookUpViewModel = GetXMLGenericLookUpViewModel(string.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : Milerel.Web.Models.Core.Utility.GetParentVMPath(vmPath, level) + ".GenericLookUpControlView", false, contextData.GenericLookUpViewModel);
            storeObj.GenericLookUpViewModel.CallerViewModelGuid = contextData.ViewModelGuid;            
        }

        /// <summary>
        /// Returns an empty lookup model when there is no context or no chooser name. Otherwise,
        /// when persistState is set, it reads the model cached under
        /// "&lt;SessionKey&gt;.&lt;vmPath&gt;.&lt;guid&gt;"; when nothing is cached, the chooser
        /// repository builds one. The context is then copied over, and the path keeps vmPath with
        /// dashes turned into dots while underscores stay, so "Order-A_B" becomes "Order.A_B".
        /// </summary>
        private Milerel.Web.Common.Models.GenericLookUpViewModel GetXMLGenericLookUpViewModel(string vmPath, bool persistState, Milerel.Web.Common.Models.GenericLookUpViewModel contextData)
        {
            if (contextData == null || (contextData != null && string.IsNullOrEmpty(contextData.ChooserName)))
            {
                return new Milerel.Web.Common.Models.GenericLookUpViewModel();
            }

            string chooserControlKey = SessionKey + "." + vmPath + "." + contextData.ViewModelGuid;


            Milerel.Web.Common.Models.GenericLookUpViewModel viewModelGLU = null;
            if (persistState)
                viewModelGLU = State.Session.Get<Milerel.Web.Common.Models.GenericLookUpViewModel>(chooserControlKey);

            if (viewModelGLU == null)
            {
                // The chooser repository gets this repository's State when it has none, so it
                // works against the same session.
                if (chooserRepostiory.State == null) { chooserRepostiory.State = State; }
                viewModelGLU = chooserRepostiory.GetGenericLookUpViewModel(vmPath, true, true, contextData);
                viewModelGLU.ViewModelGuid = contextData.ViewModelGuid;

                // This path is replaced after the copy below by the normalized vmPath.
                viewModelGLU.VmPath = contextData.VmPath;

            }
            


            Milerel.Web.Models.Core.Utility.CopyValues<Milerel.Web.Common.Models.GenericLookUpViewModel>(contextData, viewModelGLU);
            viewModelGLU.VmPath = vmPath.Replace("-", ".");

            //New changes introduced to handle infinite looping when switching to order entry.
            if (persistState)
                State.Session.Set<Milerel.Web.Common.Models.GenericLookUpViewModel>(chooserControlKey, viewModelGLU);
            return viewModelGLU;
        }

        /// <summary>
        /// Takes one of three paths. With no cached view model, it builds one from the order line
        /// and its split-billing row and caches the view model and the order. With a cached model
        /// and either a refresh request or a chosen co-payor, it updates the payment details.
        /// Otherwise it returns the cached model unchanged. The lookup chooser is rebuilt on every
        /// call.
        /// </summary>
        public SplitBillCoPayorVM GetSplitBillCoPayor(string vmPath, SplitBillCoPayorVM contextData)
        {

            // The order key has no dot between SessionKey and the guid, unlike the view model key.
            // With "Ord" and "abc", the order key is "Ordabc_APIObj" and the view model key is
            // "Ord.abc".
            string EBKSingleServiceOrderApiObjSessionKey = SessionKey + contextData.ViewModelGuid + "_APIObj";
            string orderNumberOrderlineNoSessionKey = SessionKey + "." + contextData.ViewModelGuid;
            Milerel.Web.Models.Community.Order.SplitBillCoPayorVM viewModel = State.Session.Get<Milerel.Web.Models.Community.Order.SplitBillCoPayorVM>(orderNumberOrderlineNoSessionKey);
            if (string.IsNullOrEmpty(vmPath)) vmPath = "Order.SplitBillCoPayor";
            if (viewModel == null)
            {
                viewModel = new Milerel.Web.Models.Community.Order.SplitBillCoPayorVM();
                Milerel.Web.Models.Generated.Order.PayMethodExtraInfo CCExtraInfo = new Milerel.Web.Models.Generated.Order.PayMethodExtraInfo();
                viewModel.PaymentMethodExtraInfo = CCExtraInfo;
                viewModel.LastServiceDateString = string.Empty;
                viewModel.VmPath = vmPath;
                // The copy runs after the defaults above, so posted values can replace them. The
                // guid is then set directly.
                Milerel.Web.Models.Core.Utility.CopyValues<Milerel.Web.Models.Community.Order.SplitBillCoPayorVM>(contextData, viewModel);
                viewModel.ViewModelGuid = contextData.ViewModelGuid;

                //Getting Applications collection
                Milerel.API.Base.OrderInfo.OrderMasters OrderMasters = State.Session.Get<Milerel.API.Base.OrderInfo.OrderMasters>(EBKSingleServiceOrderApiObjSessionKey);
                if (OrderMasters == null)
                {
                    // The read-only collection is filled by the order number's text.
                    OrderMasters = (Milerel.API.Base.OrderInfo.OrderMasters)Global.GetCollectionReadOnly(new Milerel.API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderMasters");
                    ((Milerel.API.Generated.OrderInfo.OrderMasters)OrderMasters).Fill(contextData.OrderNo.ToString());
                }
                // An empty order collection leaves the view model at its defaults, and it is still
                // cached below.
                if (OrderMasters.Count > 0)
                {
                    Milerel.API.Generated.OrderInfo.OrderMaster orderBO = ((Milerel.API.Generated.OrderInfo.OrderMasters)OrderMasters)[0];
                    orderBO.Details.Expand();
                    // The first detail with the requested line number is used. The following lines
                    // read it without a null check.
                    Milerel.API.Generated.OrderInfo.OrderDetail orderLineItem = orderBO.Details.Cast<Milerel.API.Generated.OrderInfo.OrderDetail>().Where(od => od.OrderLineNumber == contextData.OrderLineNo).FirstOrDefault();

                    viewModel.BillToLabelName = orderBO.BillToCustomer.LabelName;
                    viewModel.BillToMCID = orderBO.BillMasterCustomerId;
                    viewModel.Description = orderLineItem.Description;
                    viewModel.ShipToLabelName = orderLineItem.ShipCustomer.LabelName;
                    viewModel.ShipToMCID = orderLineItem.ShipCustomer.MasterCustomerId;
                    // With no co-payor customer, the label is empty rather than null.
                    if (orderLineItem.DRATATIXCoPayorCustomer != null)
                    {
                        viewModel.CoPayorLabelName = orderLineItem.DRATATIXCoPayorCustomer.LabelName;
                    }
                    else
                    {
                        viewModel.CoPayorLabelName = string.Empty;
                    }
                    viewModel.CoPayorMCID = orderLineItem.DrataTixSplitBillMasterCustomerId;
                    viewModel.CoPayorSCID = orderLineItem.DrataTixSplitBillSubCustomerId;

                    //Fill DRATATIXOrderAttendance
                    orderLineItem.DRATATIXOrderAttendance.Expand();
                    if (orderLineItem.DRATATIXOrderAttendance.Count > 0)
                    {
                        // The latest attendance date becomes the last service date. A null or
                        // MinValue result leaves the field empty.
                        DateTime? date = orderLineItem.DRATATIXOrderAttendance.Cast<Milerel.API.Generated.CommunityInfo.DRATATIXCccOrderAttendance>().Select(oa => oa.CmtDate).Max();
                        if (date != null && date != DateTime.MinValue)
                        {
                            viewModel.LastServiceDateString = date.GetValueOrDefault().ToShortDateString();
                        }
                    }

                    orderLineItem.DRATATIXSplitBilling.Expand();
                    Milerel.API.Generated.CommunityInfo.DRATATIXCccOrdsplitBilling SplitBilling;
                    // With a begin date, the split-billing row whose effective begin date equals
                    // it exactly is used. Without one, a new row is added to the line's collection
                    // and its values fill the view model.
                    if (contextData.BeginDate != null && contextData.BeginDate.GetValueOrDefault() != DateTime.MinValue)
                    {
                        SplitBilling = orderLineItem.DRATATIXSplitBilling.Cast<Milerel.API.Generated.CommunityInfo.DRATATIXCccOrdsplitBilling>().Where(oSplitBilling => oSplitBilling.DRATATIXEffectiveBeginDate == contextData.BeginDate.GetValueOrDefault()).FirstOrDefault();
                    }
                    else
                    {
                        SplitBilling = orderLineItem.DRATATIXSplitBilling.Add();
                    }

                    // A MinValue begin date is not copied, so the view model's own begin date
                    // stays.
                    if (SplitBilling.DRATATIXEffectiveBeginDate != DateTime.MinValue)
                    {
                        viewModel.BeginDate = SplitBilling.DRATATIXEffectiveBeginDate;
                    }
                    viewModel.EndDate = SplitBilling.DRATATIXEffectiveEndDate;
                    viewModel.SplitBillPercentage = SplitBilling.DRATATIXPercentageDue;
                    viewModel.SplitBillAmountDue = SplitBilling.DRATATIXDueAmount;
                    viewModel.SplitBillMaxAmount = SplitBilling.DRATATIXSplitBillMax;
                    viewModel.BillToCoPayPaymentType = SplitBilling.DRATATIXPrimaryCopayTypeCode;
                    viewModel.BillToCoPayAmount = SplitBilling.DRATATIXPrimaryCopayAmount;
                    viewModel.PaymentMethodExtraInfo.Bankaccountnumber = SplitBilling.DRATATIXBankAccountNumber;
                    viewModel.PaymentMethodExtraInfo.Bankname = SplitBilling.DRATATIXBankName;
                    viewModel.PaymentMethodExtraInfo.Routingnumber = SplitBilling.DRATATIXRoutingNumber;
                    viewModel.PaymentMethodExtraInfo.Paymenttypeid = SplitBilling.DRATATIXCustomerCreditCardProfileId;
                    viewModel.PaymentMethodExtraInfo.Recipttypecode = SplitBilling.DRATATIXReceiptTypeCode;
                    viewModel.UniqueKey = SplitBilling.UniqueKey;
                    viewModel.CalculationMethod = SplitBilling.DRATATIXCalcMethodCode;
                    Milerel.Web.UI.Action.CommonHelper.UpdateViewModel(SplitBilling, viewModel);
                    // An empty payment method becomes "NONE".
                    if (string.IsNullOrEmpty(viewModel.PaymentMethod)) viewModel.PaymentMethod = "NONE";
                    viewModel.BillToCoPayPaymentTypes = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CommunityInfo.DRATATIXCccOrdsplitBillings.DRATATIXPrimaryCopayTypeCode").Collection;
                    // Auto-pay methods are listed only when a co-payor master customer id is set.
                    if (!string.IsNullOrEmpty(viewModel.CoPayorMCID))
                    {
                        viewModel.PaymentMethods = PopulateAutoPayList(viewModel.CoPayorMCID, viewModel.CoPayorSCID, contextData.ORGID, contextData.ORGUNITID);
                    }
                    // This runs after the auto-pay list is filled. It resets the method to "NONE"
                    // when no stored method matches the saved bank or card details.
                    CheckAutoPayMethodInSplitBilling(viewModel);
                    viewModel.OrderDateString = orderLineItem.OrderDate.ToShortDateString();
                }
                // Both entries are cached, so the next call with this guid skips the build branch.
                State.Session.Set<Milerel.Web.Models.Community.Order.SplitBillCoPayorVM>(orderNumberOrderlineNoSessionKey, viewModel);
                State.Session.Set<Milerel.API.Base.OrderInfo.OrderMasters>(EBKSingleServiceOrderApiObjSessionKey, OrderMasters);
            }
            else if (contextData.IsRefreshPayMethod ||
                (!string.IsNullOrEmpty(contextData.CoPayorMCID) && !string.IsNullOrEmpty(contextData.CoPayorLabelName)))
            {
                // Details from the card editor, when present, go into the extra info before the
                // posted context is copied over.
                if (contextData.ViewEditCustomerCreditCardVM != null)
                {
                    viewModel.PaymentMethodExtraInfo.Recipttypecode = contextData.ViewEditCustomerCreditCardVM.ReceiptType;
                    viewModel.PaymentMethodExtraInfo.Paymenttypeid = contextData.ViewEditCustomerCreditCardVM.CCProfileId;
                    viewModel.PaymentMethodExtraInfo.Routingnumber = contextData.ViewEditCustomerCreditCardVM.Routingnumber;
                    viewModel.PaymentMethodExtraInfo.Bankname = contextData.ViewEditCustomerCreditCardVM.Bankname;
                    viewModel.PaymentMethodExtraInfo.Bankaccountnumber = contextData.ViewEditCustomerCreditCardVM.Bankaccountnumber;
                }
                Milerel.Web.Models.Core.Utility.CopyValues<Milerel.Web.Models.Community.Order.SplitBillCoPayorVM>(contextData, viewModel);
                // The list is rebuilt from the co-payor ids after the copy, so a newly chosen
                // co-payor gets its own methods.
                viewModel.PaymentMethods = PopulateAutoPayList(viewModel.CoPayorMCID, viewModel.CoPayorSCID, contextData.ORGID, contextData.ORGUNITID);

                State.Session.Set<Milerel.Web.Models.Community.Order.SplitBillCoPayorVM>(orderNumberOrderlineNoSessionKey, viewModel);
                CheckAutoPayMethodInSplitBilling(viewModel);
            }

            // The lookup uses a fixed path and is not persisted, so it is built again from the
            // posted lookup context on each call.
            viewModel.GenericLookUpViewModel = GetXMLGenericLookUpViewModel("Order.SplitBillCoPayor.GenericLookUpControlView", false, contextData.GenericLookUpViewModel);
            viewModel.GenericLookUpViewModel.CallerViewModelGuid = contextData.ViewModelGuid;
            return viewModel;
        }
    }
}
