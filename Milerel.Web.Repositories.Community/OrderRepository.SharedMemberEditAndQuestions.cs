/*
 * Loads, edits and converts data for several order screens: the status and classification of a
 * shared membership associate, single order-line question answers, all answers for a line, and
 * school/employer preferences. State lives in session under keys built from SessionKey plus a
 * caller view-model guid and a customer or order id. API business objects are loaded once, cached,
 * and then changed in place across requests. Shared-member edits are written by calling Save on
 * the cached collection, and the matching row of the shared member list is refreshed. Question
 * answers are converted both ways between the stored form (comma-separated, subcodes) and the view
 * form (pipes, descriptions, a "$" prefix).
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Web;
using Milerel.Web.Repositories.Generated;
using TIMSS.Enumerations;
using Milerel.Web.Common;
using Milerel.Web.Models.Core;
using Milerel.API.Core;
using Milerel.Web.UI.Action;
using Milerel.API.Generated.ApplicationInfo;
using Milerel.API.Generated.OrderInfo;
using System.Xml.Linq;
using Milerel.API.Generated;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Models.Community.Order;
using Milerel.Web.Repositories.Community.Interfaces;
using Milerel.Logging;
using Milerel.Web.Models.Shared.ValidationIssues;
using System.Web.Configuration;
using System.Dynamic;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Community;
using Milerel.Web.Models.Generated;
using Milerel.Web.Repositories.Shared;
using Utility = Milerel.Web.Models.Core.Utility;
using GlobalDataCacheInfo = Milerel.API.Generated.GlobalDataCacheInfo;


namespace Milerel.Web.Repositories.Community
{
    public partial class OrderRepository : Milerel.Web.Repositories.Generated.OrderRepository, Milerel.Web.Repositories.Community.Interfaces.IOrderRepository
    {      
        /// <summary>
        /// Uses two session entries keyed by caller guid plus MasterCustomerId: the associates API
        /// collection and a cached edit view model. In edit mode it first applies the posted Status
        /// and Classification. When that produces no issues, it clears both entries and returns a
        /// nearly empty view model that carries only CallerViewModelGuid. Otherwise it builds or
        /// reuses a form view model that carries the issues.
        /// </summary>
        public OrderMembershipAssociateVM CustomerSharedMembershipEdit(string vmpath, OrderMembershipAssociateVM contextData)
        {
            //Init ViewModel DataContainer
            OrderMembershipAssociateVM viewModel = new OrderMembershipAssociateVM();
            if (string.IsNullOrEmpty(vmpath))//if vmpath is null.
                vmpath = "Order.CustomerSharedMembershipEdit";    
           
            // The guid is copied before anything else so that the early return after a successful
            // edit still hands the caller its guid.
            viewModel.CallerViewModelGuid = contextData.CallerViewModelGuid;//Set ViewModel Guid to ContextData ViewModel Guid.            
            //Get APIObject from Session.         
            string sKeyOrderMembershipAssociatesAPIObj = this.SessionKey + "." + contextData.CallerViewModelGuid + contextData.MasterCustomerId + "_OrderMembershipAssociates_APIObj";
            // Null here means nothing is cached for this caller and customer yet. The key joins
            // guid and MasterCustomerId with no separator between them.
            OrderMembershipAssociates OrderMembershipAssociatesAPIObj = State.Session.Get<OrderMembershipAssociates>(sKeyOrderMembershipAssociatesAPIObj);
            //Defaulting OrderMembershipAssociate
            OrderMembershipAssociate oOrderMembershipAssociate = null;
            //Get ViewModel from Session.         
            string sKeyOrderMembershipAssociateVM = this.SessionKey + "." + contextData.CallerViewModelGuid + contextData.MasterCustomerId + "_OrderMembershipAssociate_VMObj";
            OrderMembershipAssociateVM SharedMemberInfosVMObj = State.Session.Get<OrderMembershipAssociateVM>(sKeyOrderMembershipAssociateVM);
            //Check if the APIObject is null. This occurs first time i.e. when Priority leads or Click on Manage Members is clicked for the first time, populate from database.
            if (OrderMembershipAssociatesAPIObj == null)
            {
                // The read-only collection is created under the context's user, org and org unit.
                // The keyed Fill (order, line, master and sub customer ids) is called before the
                // parameterless Fill.
                OrderMembershipAssociates oOrderMembershipAssociates = (OrderMembershipAssociates)Global.GetCollectionReadOnly(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), NamespaceEnum.OrderInfo, "OrderMembershipAssociates");
                oOrderMembershipAssociates.Fill(contextData.OrderNumber, contextData.OrderLineNumber, contextData.MasterCustomerId, contextData.SubCustomerId);
                oOrderMembershipAssociates.Fill();

                // Caching the collection lets the later edit-mode request work on the same object,
                // so in-place changes survive until the session entries are removed.
                OrderMembershipAssociatesAPIObj = oOrderMembershipAssociates;

                //Set the association in session
                State.Session.Set(sKeyOrderMembershipAssociatesAPIObj, oOrderMembershipAssociates);
            }

            //Set the order detail from session            
            oOrderMembershipAssociate = (OrderMembershipAssociate)OrderMembershipAssociatesAPIObj.FirstOrDefault();
           
            //Update the data when Ok button is clicked from ui to session data, that later is saved to database when Save button is clicked on the screen.
            if (contextData.IsEditMode)
            {
                // Writes the posted codes into the first associate and calls Save on the
                // collection. Failures are copied into viewModel.Issues.
                CustomerSharedMembershipUpdate(oOrderMembershipAssociate, OrderMembershipAssociatesAPIObj, contextData, viewModel);

                // A save with no issues removes both session entries, so the next open reloads
                // from the database. A failure falls through, so the form is shown again with its
                // issues.
                if (viewModel.Issues.Count() == 0)
                {
                    //Remove the Session                    
                    State.Session.Remove(sKeyOrderMembershipAssociatesAPIObj);
                    State.Session.Remove(sKeyOrderMembershipAssociateVM);
                    return viewModel;
                }
            }


            //Populate ViewModel from Session
            if (SharedMemberInfosVMObj == null)
            {
                //Populate the Status and Classification
                viewModel.StatusList = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "OrderInfo.OrderMembershipAssociates.AssociateStatusCode").Collection;
                // These code lists use the logged-in user's org context from Utils, not the ids
                // carried in contextData.
                viewModel.ClassificationList = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "OrderInfo.OrderMembershipAssociates.AssociateClassCode").Collection;

                // Every field comes from the first associate in the collection. On a failed edit
                // it already holds the posted codes, because the update wrote them in place before
                // Save.
                viewModel.Name = oOrderMembershipAssociate.AssociateName;
                viewModel.JobTitle = oOrderMembershipAssociate.AssociateJobTitle;
                viewModel.Classification = oOrderMembershipAssociate.AssociateClassCode;
                viewModel.Status = oOrderMembershipAssociate.AssociateStatusCode;
                viewModel.OrderNumber = oOrderMembershipAssociate.OrderNumber;
                // The order date comes through the OrderDetail navigation property and is shown as
                // a short date in the current culture.
                viewModel.OrderDateString = oOrderMembershipAssociate.OrderDetail.OrderDate.ToShortDateString();
                viewModel.OrderLineNumber = oOrderMembershipAssociate.OrderLineNumber;
                viewModel.MasterCustomerId = oOrderMembershipAssociate.MasterCustomerId;
                viewModel.SubCustomerId = oOrderMembershipAssociate.SubCustomerId;

                // DateTime.MinValue means no date and is shown as an empty string. The end date on
                // the next line follows the same rule.
                viewModel.StatusDateString = oOrderMembershipAssociate.AssociateStatusDate != DateTime.MinValue ? oOrderMembershipAssociate.AssociateStatusDate.ToShortDateString() : string.Empty;
                viewModel.StatusEndDateString = oOrderMembershipAssociate.DRATATIXCycleEndDate != DateTime.MinValue ? oOrderMembershipAssociate.DRATATIXCycleEndDate.ToShortDateString() : string.Empty;

                // VmPath is set only on this first-population branch. On the reuse branch it keeps
                // whatever the cached view model holds.
                viewModel.VmPath = vmpath;
            }
            else
            {
                // Reaching here in edit mode means the save reported issues, because success
                // returned earlier. The cached list is cleared first so issues from an earlier
                // attempt are not shown again.
                if (contextData.IsEditMode)
                {
                    SharedMemberInfosVMObj.Issues.Clear();
                    SharedMemberInfosVMObj.Issues.AddRange(viewModel.Issues);
                }
                // From here on viewModel is the session instance itself, so later assignments
                // change the cached object directly.
                viewModel = SharedMemberInfosVMObj;

                //For the error case, thus populate the Status and Classification from ContextData
                if (contextData.IsEditMode && viewModel.Issues.Count() > 0)
                {
                    // After a failed save the form shows the user's posted selections rather than
                    // the cached values.
                    viewModel.Status = contextData.Status;
                    viewModel.Classification = contextData.Classification;
                }
            }
            //Update the data to ViewModel from BusinessObject
            CommonHelper.UpdateViewModel(oOrderMembershipAssociate, viewModel, true);
            // This flag always comes from the current request, even when the view model was reused
            // from session.
            viewModel.CalledFromOrderEntry = contextData.CalledFromOrderEntry;

            return viewModel;
        }

        /// <summary>
        /// Sets the classification and status codes on the first associate of the cached collection
        /// and calls Save on the whole collection. When Save returns false, the validation issues
        /// go into viewModel.Issues. When it succeeds, the matching row of the shared member list
        /// view model in session is refreshed.
        /// </summary>
        private void CustomerSharedMembershipUpdate(OrderMembershipAssociate oOrderMembershipAssociate, OrderMembershipAssociates OrderMembershipAssociatesAPIObj, OrderMembershipAssociateVM contextData, OrderMembershipAssociateVM viewModel)
        {
            // The associate argument is replaced by the first item of the collection, so the value
            // the caller passed is not used.
            oOrderMembershipAssociate = (OrderMembershipAssociate)OrderMembershipAssociatesAPIObj.FirstOrDefault();          
            oOrderMembershipAssociate.AssociateClassCode = contextData.Classification;
            oOrderMembershipAssociate.AssociateStatusCode = contextData.Status;

            // ValidationIssues is read by index over 0..Count-1. Each item is converted with
            // SharedRepository.ConvertValidationIssue.
            if (!OrderMembershipAssociatesAPIObj.Save())
            {
                // Clearing first means only this save's issues are reported.
                viewModel.Issues.Clear();
                viewModel.Issues.AddRange(
                    Enumerable.Range(0, OrderMembershipAssociatesAPIObj.ValidationIssues.Count).Select(i => OrderMembershipAssociatesAPIObj.ValidationIssues[i])
                   .Select(validationIssue => new SharedRepository().ConvertValidationIssue(validationIssue))); //SharedRepository.ConvertValidationIssue
            }
            else
            {       

                //Get SharedMemberInfos ViewModel
                var sSharedMemberInfosVMObj = GetSharedMemberInfosSessionKey(contextData.CallerViewModelGuid);
                // The list view model is found through GetSharedMemberInfosSessionKey using the
                // caller guid. If no list is cached, nothing is refreshed.
                CustomerSharedMemberInfosVM viewModelSharedMemberInfos = State.Session.Get<CustomerSharedMemberInfosVM>(sSharedMemberInfosVMObj);
                if (viewModelSharedMemberInfos != null)
                {
                    // A row must match on both master and sub customer id. With no match, the
                    // session list is left unchanged.
                    var modified = viewModelSharedMemberInfos.SharedMemberInfos.Where(x => x.MasterCustomerId == contextData.MasterCustomerId && x.SubCustomerId == contextData.SubCustomerId).FirstOrDefault();
                    if (modified != null)
                    {
                        //Update the view model with Classification and Status Description
                        modified.Status = oOrderMembershipAssociate.GetCodeDetail("AssociateStatusCode").Description;
                        modified.Classification = oOrderMembershipAssociate.GetCodeDetail("AssociateClassCode").Description;

                        // Uses the same MinValue-means-empty rule as the edit form.
                        if (oOrderMembershipAssociate.DRATATIXCycleEndDate != DateTime.MinValue)
                            modified.MemberStatusEndDateString = oOrderMembershipAssociate.DRATATIXCycleEndDate.ToShortDateString();
                        else
                            modified.MemberStatusEndDateString = string.Empty;

                        //Set the updated Customer Shared MemberInfos ViewModel
                        State.Session.Set(sSharedMemberInfosVMObj, viewModelSharedMemberInfos);
                    }
                }               
            }

        }

        /// <summary>
        /// Builds one Question view model for the question answer whose id is
        /// contextData.QuestionAnswerID on the selected order line. If the line or the answer is
        /// not found, the result holds only the guid and VmPath. Answers are converted from stored
        /// form into display form, depending on the answer type.
        /// </summary>
        public Question GetQuestionData(string vmpath, PreferencesVM contextData)
        {
            Question viewModel = new Question();
            viewModel.ViewModelGuid = contextData.ViewModelGuid;

            if (string.IsNullOrEmpty(vmpath))//if vmpath is null.
                vmpath = "Order.GradeAdditionalInfo";
            viewModel.VmPath = vmpath;

            //Populate Order Detail order line item
            OrderDetail order = GetSelectedOrderLineItemForGrade(contextData);
            // Used only in the text-like branch, where it feeds the PickListMulti description
            // lookup.
            string answerSubCode = string.Empty;

            if (order != null)
            {
                //Get Question Answer
                ApplicationQuestionAnswer questionAnswer = order.OrderQuestions.Cast<ApplicationQuestionAnswer>().Where(a => a.ApplicationQuestionAnswerId == contextData.QuestionAnswerID).FirstOrDefault();
                // Question fields, including order number, line and date, are filled only when the
                // answer exists. They are copied from contextData rather than from the order.
                if (questionAnswer != null)
                {
                    viewModel.QuestionAnswerID = contextData.QuestionAnswerID;
                    viewModel.RequiredQuestion = questionAnswer.DRATATIXAnswerRequiredMilerel360Flag;
                    viewModel.QuestionText = questionAnswer.QuestionText;
                    viewModel.OrderLineNumber = contextData.OrderLineNumber;
                    viewModel.OrderNumber = contextData.OrderNumber;
                    viewModel.OrderDateString = contextData.OrderDateString;
                    if (!string.IsNullOrEmpty(questionAnswer.DRATATIXQuestionCategoryCode))
                    {
                        // The category description comes from cached application codes under the
                        // order's subsystem and the "QUESTION_CATEGORY" type. It is looked up only
                        // when a category code is present.
                        viewModel.Category = GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(
                            new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
                            order.Subsystem, "QUESTION_CATEGORY", questionAnswer.DRATATIXQuestionCategoryCode).Description;
                    }
                    // The type string is parsed by member name with Enum.Parse, which is
                    // case-sensitive and throws ArgumentException on an unknown name. Types not
                    // listed below, such as TextBox, leave QuestionTypeControl and AnswerText
                    // unset.
                    switch ((QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), questionAnswer.DRATATIXAnswerTypeCodeString))
                    {
                        case QuestionAnswerEnum.Text:
                        case QuestionAnswerEnum.LongText:
                        case QuestionAnswerEnum.Number:
                        case QuestionAnswerEnum.Decimal:
                        case QuestionAnswerEnum.PickListMulti:
                        case QuestionAnswerEnum.Currency:
                        case QuestionAnswerEnum.ExpDate:
                        case QuestionAnswerEnum.Phone:
                            viewModel.QuestionTypeControl = (QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), questionAnswer.DRATATIXAnswerTypeCodeString);
                            // This changes AnswerText on the business object itself. Pipes become
                            // commas, so "A|B" becomes "A,B", and a blank answer becomes an empty
                            // string.
                            if (!string.IsNullOrWhiteSpace(questionAnswer.AnswerText))
                            {
                                questionAnswer.AnswerText = questionAnswer.AnswerText.Replace("|", ",");
                            }
                            else
                            {
                                questionAnswer.AnswerText = string.Empty;
                            }

                            if (!string.IsNullOrWhiteSpace(questionAnswer.AnswerSubcode))
                            {
                                // The subcode copy is upper-cased and its pipes become commas, so
                                // "red|blue" becomes "RED,BLUE". The stored subcode is not
                                // changed.
                                answerSubCode = questionAnswer.AnswerSubcode.ToUpper().Replace("|", ",");
                            }
                            else
                            {
                                answerSubCode = string.Empty;
                            }

                            //Get AnswerTypes and check for the phone country code
                            if (string.Equals(viewModel.QuestionTypeControl.ToString(), QuestionAnswerEnum.Phone.ToString(), StringComparison.CurrentCultureIgnoreCase))
                            {
                                // Phone answers also get a country code derived from the partly
                                // filled view model.
                                viewModel.PhoneCountryCode = GetAnswerPhoneCountryCode(viewModel);
                            }

                            //Read the descriptions of the selected choices
                            if (string.Equals(viewModel.QuestionTypeControl.ToString(), QuestionAnswerEnum.PickListMulti.ToString(), StringComparison.CurrentCultureIgnoreCase))
                            {
                                // For PickListMulti, the text is replaced by the descriptions of
                                // the selected subcodes. The lookup passes "MTG", the validation
                                // code and a comma separator.
                                questionAnswer.AnswerText = GetAnswerSubCodeDesc("MTG", viewModel, answerSubCode, questionAnswer.DRATATIXAnswerValidationCode, ',');
                            }


                            // When multiple answers are allowed, commas go back to pipes for the
                            // view, so "A,B" becomes "A|B".
                            if (questionAnswer.DRATATIXAllowMultipleAnswersFlag)
                                viewModel.AnswerText = questionAnswer.AnswerText.Replace(",", "|");
                            else
                                viewModel.AnswerText = questionAnswer.AnswerText;

                            // The Currency prefix is built from questionAnswer.AnswerText, so it
                            // replaces the value set just above. For example "12.50" becomes
                            // "$12.50", and an empty answer gets no prefix.
                            if (string.Equals(viewModel.QuestionTypeControl.ToString(), QuestionAnswerEnum.Currency.ToString(), StringComparison.CurrentCultureIgnoreCase))
                            {
                                if (questionAnswer.AnswerText.Length > 0)
                                    viewModel.AnswerText = "$" + questionAnswer.AnswerText;
                            }
                            break;
                        case QuestionAnswerEnum.Date:
                            viewModel.QuestionTypeControl = (QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), questionAnswer.DRATATIXAnswerTypeCodeString);
                            // An AnswerDate of MinValue is shown as empty. Any other date is shown
                            // as a short date in the current culture.
                            viewModel.AnswerText = questionAnswer.AnswerDate != DateTime.MinValue ? questionAnswer.AnswerDate.ToShortDateString() : string.Empty;
                            break;
                        case QuestionAnswerEnum.Time:
                            viewModel.QuestionTypeControl = (QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), questionAnswer.DRATATIXAnswerTypeCodeString);
                            // Time answers are already stored as text and are passed through
                            // unchanged.
                            viewModel.AnswerText = questionAnswer.AnswerText;
                            break;
                        case QuestionAnswerEnum.Pricelist:
                        case QuestionAnswerEnum.MultiPriceList:
                            viewModel.QuestionTypeControl = (QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), questionAnswer.DRATATIXAnswerTypeCodeString);
                            // Price-list answers show the stored text, which SaveAllAnswerInfo
                            // fills from the chosen name.
                            viewModel.AnswerText = questionAnswer.AnswerText;
                            break;
                        case QuestionAnswerEnum.DropList:
                        case QuestionAnswerEnum.MultiDropList:
                            viewModel.QuestionTypeControl = (QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), questionAnswer.DRATATIXAnswerTypeCodeString);
                            // Drop lists look up descriptions from the raw stored subcode, not
                            // from the upper-cased, comma-converted copy.
                            viewModel.AnswerText = GetAnswerSubCodeDesc("MTG", viewModel, questionAnswer.AnswerSubcode, questionAnswer.DRATATIXAnswerValidationCode, ',');
                            break;
                    }
                }
            }
            return viewModel;
        }

        /// <summary>
        /// Restores the PreferencesVM cached under SessionKey + "." + OrderNumber + ViewModelGuid,
        /// or starts a new one. It then copies the posted context values over it, fixes the
        /// ExtraInfo flags of PickListMulti questions, normalises the view-model paths and updates
        /// the chooser view models.
        /// </summary>
        public Milerel.Web.Models.Community.Order.PreferencesVM GetSchoolEmployerView(string vmpath, PreferencesVM context)
        {
            PreferencesVM preferencesVM = null;
            //Get the ViewModel from session
            string key = SessionKey + "." + context.OrderNumber + context.ViewModelGuid;


            preferencesVM = State.Session.Get<PreferencesVM>(key);

            if (preferencesVM != null)
            {
                preferencesVM.ViewModelGuid = context.ViewModelGuid;
            }
            else
                preferencesVM = new PreferencesVM();
            // The guid always comes from the posted context, whether or not a cached view model
            // was found.
            preferencesVM.ViewModelGuid = context.ViewModelGuid;
            //Copy the values from Context Data to ViewModel         
            Utility.CopyValues(context, preferencesVM, false);

            //Overcome the view model bind issues where the "Field value issue" with dropdown is populated for boolean
            if (context.QuestionList != null)
            {
                // Walks the posted list and uses the same index into preferencesVM.QuestionList.
                // It relies on CopyValues having left the two lists aligned.
                for (int i = 0; i < context.QuestionList.Count; i++)
                {
                    Question question = preferencesVM.QuestionList[i];
                    if (question.QuestionTypeControl == QuestionAnswerEnum.PickListMulti)
                    {
                        if (context.QuestionList[i].AnswerSubCodeList != null)
                        {
                            for (int j = 0; j < context.QuestionList[i].AnswerSubCodeList.Count; j++)
                            {
                                // Model binding delivers ExtraInfo as a string array. Only its
                                // first element is parsed as a bool, so ["true"] becomes true, and
                                // values that do not parse are left as they are.
                                var items = context.QuestionList[i].AnswerSubCodeList[j].ExtraInfo as string[];
                                if (items != null && items.Length > 0)
                                {
                                    bool answerSubCode;
                                    if (bool.TryParse(items[0], out answerSubCode))
                                    {
                                        preferencesVM.QuestionList[i].AnswerSubCodeList[j].ExtraInfo = answerSubCode;
                                    }
                                }
                            }
                        }
                    }
                }
            }



            // Hyphens and underscores become dots, so "Order-Grade_Info" becomes
            // "Order.Grade.Info". An empty vmpath leaves VmPath as copied from the context.
            if (!string.IsNullOrEmpty(vmpath))
                preferencesVM.VmPath = vmpath.Replace("-", ".").Replace("_", ".");

            // The chooser update receives the raw vmpath, not the normalised one, along with a 0
            // argument.
            UpdateSchoolEmployerChooserVMs(vmpath, preferencesVM, context, 0);

            // The lookup path is normalised after the chooser update, so any path that update
            // assigns is normalised too.
            if (!string.IsNullOrEmpty(preferencesVM.GenericLookUpViewModel.VmPath))
                preferencesVM.GenericLookUpViewModel.VmPath = preferencesVM.GenericLookUpViewModel.VmPath.Replace("-", ".").Replace("_", ".");

            return preferencesVM;
        }


        /// <summary>
        /// Builds a fresh view model from the posted context and finds the selected order line. On
        /// cancel it drops a newly created DRATATIXPreferences child, and then InitGrade fills the
        /// view model from the line.
        /// </summary>
        public PreferencesVM GradeAdditionalInfo(string vmpath, PreferencesVM contextData)
        {
            PreferencesVM viewModel = new PreferencesVM();
            if (string.IsNullOrEmpty(vmpath))//if vmpath is null.
                vmpath = "Order.GradeAdditionalInfo";
            viewModel.VmPath = vmpath;
            Utility.CopyValues(contextData, viewModel, false);
            viewModel.ViewModelGuid = contextData.ViewModelGuid;

            //Populate Order Detail order line item
            OrderDetail order = GetSelectedOrderLineItemForGrade(contextData);

            //If the context data from the ui is Cancel Then remove CMYT_Peferences that is added in the 
            //GetSelectedOrderLineItemForGrade methods if it is a new child
            if (contextData.CancelSave)
            {
                // Only a preferences child flagged as new is removed. An existing one stays
                // attached even on cancel.
                if (order.DRATATIXPreferences != null && order.DRATATIXPreferences.IsNewObjectFlag)
                {
                    order.Children["DRATATIXPreferences"].Remove(order.DRATATIXPreferences);
                }
            }
            // InitGrade runs after the removal, so the view model reflects the line without the
            // discarded child.
            InitGrade(order, viewModel);

            return viewModel;
        }

        /// <summary>
        /// Writes the posted answers into the selected line's question answers in stored form, then
        /// validates the first order master cached in session. The returned view model carries only
        /// order number, line, guid, VmPath and the return flag, not the answers.
        /// </summary>
        public PreferencesVM SaveAllAnswerInfo(string vmpath, PreferencesVM contextData)
        {
            PreferencesVM viewModel = new PreferencesVM { OrderNumber = contextData.OrderNumber, OrderLineNumber = contextData.OrderLineNumber };
            viewModel.ViewModelGuid = contextData.ViewModelGuid;
            viewModel.VmPath = string.IsNullOrWhiteSpace(vmpath) ? "Order.GradeAdditionalInfo.SaveAllAnswerInfo" : vmpath;
            viewModel.RetrunToOrderPrep = contextData.RetrunToOrderPrep;
            // Both names refer to the same instance. The line lookup uses its order number, line
            // and guid.
            PreferencesVM viewModelToSave = viewModel;
            OrderDetail orderDetail = GetSelectedOrderLineItemForGrade(viewModelToSave);

            // Nothing is written unless there are posted questions and the line's expanded
            // question collection is non-empty.
            if (contextData != null 
                && contextData.QuestionList != null 
                && contextData.QuestionList.Count > 0
                && orderDetail != null && orderDetail.OrderQuestions.Expand() != null && orderDetail.OrderQuestions.Count > 0)
            {

                ApplicationQuestionAnswer[] effectedQuestions;
                // In the all-questions workflow, the line's questions are sorted by
                // DRATATIXQuestionCategoryDesc and their ids are assigned to the posted questions
                // by position. The posted list therefore has to come in that same order.
                if (contextData.IsAllQuestionAnswerWorkFlow)
                {
                    effectedQuestions = orderDetail.OrderQuestions.Cast<ApplicationQuestionAnswer>().OrderBy(aqa => aqa.DRATATIXQuestionCategoryDesc).ToArray();
                    for (int i = 0; i < effectedQuestions.Count(); i++)
                    {
                        contextData.QuestionList[i].QuestionAnswerID = effectedQuestions[i].ApplicationQuestionAnswerId;
                    }
                }
                else
                {
                    // In the single-question case, only the first posted question is tied to
                    // contextData.QuestionAnswerID.
                    contextData.QuestionList[0].QuestionAnswerID = contextData.QuestionAnswerID;
                }


                foreach (Question oQuestion in contextData.QuestionList)
                {
                    // Posted questions are matched to stored answers by id. A posted question with
                    // no matching answer is skipped.
                    ApplicationQuestionAnswer oOrderQuestion = (ApplicationQuestionAnswer)orderDetail.OrderQuestions.Expand().Where(a => ((ApplicationQuestionAnswer)a).ApplicationQuestionAnswerId == oQuestion.QuestionAnswerID).FirstOrDefault();
                    if (oOrderQuestion != null)
                    {
                        // Same name-based parse as in GetQuestionData. Here TextBox is also
                        // treated as plain text.
                        switch ((QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), oOrderQuestion.DRATATIXAnswerTypeCodeString))
                        {
                            case QuestionAnswerEnum.Text:
                            case QuestionAnswerEnum.LongText:
                            case QuestionAnswerEnum.Number:
                            case QuestionAnswerEnum.Decimal:
                            case QuestionAnswerEnum.PickListMulti:
                            case QuestionAnswerEnum.Currency:
                            case QuestionAnswerEnum.ExpDate:
                            case QuestionAnswerEnum.Phone:
                            case QuestionAnswerEnum.TextBox:
                                if (!string.IsNullOrWhiteSpace(oQuestion.AnswerText))
                                {
                                    // View pipes are stored as commas, so "A|B" becomes "A,B". A
                                    // blank answer is stored as an empty string.
                                    oOrderQuestion.AnswerText = oQuestion.AnswerText.Replace("|", ",");
                                }
                                else
                                {
                                    oOrderQuestion.AnswerText = string.Empty;
                                }
                                break;
                            case QuestionAnswerEnum.Pricelist:
                            case QuestionAnswerEnum.MultiPriceList:
                                // Price-list answers store the chosen customer's master and sub
                                // ids, and the posted Name as the answer text.
                                oOrderQuestion.DRATATIXAnswerMcid = oQuestion.AnswerMasterCustomerId;
                                oOrderQuestion.DRATATIXAnswerScid = oQuestion.AnswerSubCustomerId;
                                oOrderQuestion.AnswerText = oQuestion.Name;
                                break;

                            case QuestionAnswerEnum.Date:                         
                                // A null date is stored as MinValue, which GetQuestionData shows
                                // as empty.
                                oOrderQuestion.AnswerDate = oQuestion.AnswerDateTime ?? DateTime.MinValue;
                                break;

                            case QuestionAnswerEnum.Time:
                                if (oQuestion.AnswerDateTime != null && oQuestion.AnswerDateTime != DateTime.MinValue)
                                {
                                    // The time is stored as text in "h:mm tt" format, so 14:05
                                    // becomes "2:05 PM" under a culture with AM/PM designators.
                                    // Null or MinValue is stored as empty.
                                    oOrderQuestion.AnswerText = (DateTime)oQuestion.AnswerDateTime != DateTime.MinValue ? ((DateTime)oQuestion.AnswerDateTime).ToString("h:mm tt") : string.Empty;
                                }
                                else
                                {
                                    oOrderQuestion.AnswerText = string.Empty;
                                }
                                break;

                            case QuestionAnswerEnum.DropList:
                            case QuestionAnswerEnum.MultiDropList:
                                if (!string.IsNullOrWhiteSpace(oQuestion.AnswerSubcode))
                                {
                                    // Drop-list subcodes are stored with commas in place of pipes.
                                    // A blank subcode is stored as empty.
                                    oOrderQuestion.AnswerSubcode = oQuestion.AnswerSubcode.Replace("|", ",");
                                }
                                else
                                {
                                    oOrderQuestion.AnswerSubcode = string.Empty;
                                }
                                break;
                        }
                    }
                }

                // The order masters are cached under SessionKey + "." + guid + "_APIObj".
                string sOrderCacheCKey = SessionKey + "." + contextData.ViewModelGuid;
                OrderMasters APIObj = State.Session.Get<OrderMasters>(sOrderCacheCKey + "_APIObj");

                // Only the first order master is validated, and only when the collection is cached
                // and non-empty. The result is not read, and nothing is saved here.
                if (APIObj != null && APIObj.Count > 0)
                {
                    ((Milerel.API.Generated.OrderInfo.OrderMaster)APIObj.ElementAt(0)).Validate();
                }

            }
            return viewModelToSave;
        }
    }
}
