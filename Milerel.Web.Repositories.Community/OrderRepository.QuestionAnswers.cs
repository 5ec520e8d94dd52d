/*
 * Builds the question-and-answer view models for one order line from the order's application
 * question answers, then stores the result in session. GetAllQuestionAnswerInfo is the public
 * entry point. It calls SetAllQuestionAnswerInfo, which finds the order line through
 * GetSelectedOrderLineItemForGrade and passes each question it needs to SetQuestionAnswer.
 * Depending on the workflow flag, that is every question sorted by category description or only
 * the one matching QuestionAnswerID. SetQuestionAnswer picks a Question subclass by the answer
 * type code, copies the shared fields, fills the sub-code choices from the cached lookup data and
 * appends the result to contextData.QuestionList. SetQuestionAnswerInfo fills an existing Question
 * in place for a single question, using the same sub-code and MaxLength helpers.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Web.UI;
using System.Web.UI.WebControls;
using Milerel.API.Community;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Community.Order;
using Milerel.Web.Models.Generated;
using Milerel.Web.UI.Action;
using Milerel.Web.Models.Core;
using Milerel.Web.Repositories.Community.Interfaces;
using Milerel.Web.Repositories.Generated;
using Milerel.Web.Repositories.Community;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ApplicationInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Core;
namespace Milerel.Web.Repositories.Community
{
    public partial class OrderRepository : Milerel.Web.Repositories.Generated.OrderRepository, IOrderRepository
    {

        /// <summary>
        /// Fills the given Question in place for the question whose ApplicationQuestionAnswerId
        /// equals contextData.QuestionAnswerID on the selected order line. If either the order line
        /// or the question is not found, only ViewModelGuid is set and the rest of the model is
        /// left as it was.
        /// </summary>
        private void SetQuestionAnswerInfo(Question QuestionAnswer, PreferencesVM contextData)
        {
            string SelCodes = string.Empty;

            // The guid is set before the lookup, so it reaches the model even when nothing else
            // does.
            QuestionAnswer.ViewModelGuid = contextData.ViewModelGuid;

            // Changes made to cater for more than one Grade selection within the session
            OrderDetail oOrderDetail = GetSelectedOrderLineItemForGrade(contextData);

            // A null order line means no line item is selected for the grade, and the question is
            // left unfilled.
            if (oOrderDetail != null)
            {
                // Get the specific question
                ApplicationQuestionAnswer oApplicationQuestionAnswer = (ApplicationQuestionAnswer)oOrderDetail.OrderQuestions.Expand().Where(a => ((ApplicationQuestionAnswer)a).ApplicationQuestionAnswerId == contextData.QuestionAnswerID).FirstOrDefault();
                // Cast each item to the app specific version.
                if (oApplicationQuestionAnswer != null)
                {
                    QuestionAnswer.QuestionAnswerID = contextData.QuestionAnswerID;
                     QuestionAnswer.RequiredQuestion = oApplicationQuestionAnswer.DRATATIXAnswerRequiredMilerel360Flag;
                    QuestionAnswer.QuestionText = oApplicationQuestionAnswer.QuestionText;
                    QuestionAnswer.OrderLineNumber = contextData.OrderLineNumber;
                    QuestionAnswer.OrderNumber = contextData.OrderNumber;
                    QuestionAnswer.OrderDateString = oOrderDetail.OrderDate.ToShortDateString();
                    // The category is read from the cached QUESTION_CATEGORY codes under the order
                    // line's subsystem, with a BusinessContext built from the page's user and org
                    // ids. Description is read straight off the result, so the cache needs an
                    // entry for the code. When the code is empty, Category keeps its previous
                    // value.
                    if(!string.IsNullOrEmpty( oApplicationQuestionAnswer.DRATATIXQuestionCategoryCode))
                    QuestionAnswer.Category = CachedApplicationCode.GetCachedData(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), oOrderDetail.Subsystem, "QUESTION_CATEGORY", oApplicationQuestionAnswer.DRATATIXQuestionCategoryCode).Description;

                    // The three list-style types are compared ignoring case, and only these get
                    // their selectable sub-code list built before the switch.
                    if ((string.Equals(oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString, QuestionAnswerEnum.DropDownList.ToString(), StringComparison.CurrentCultureIgnoreCase)) 
                          ||
                        (string.Equals(oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString, QuestionAnswerEnum.CheckboxList.ToString(), StringComparison.CurrentCultureIgnoreCase))
                          ||
                        (string.Equals(oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString, QuestionAnswerEnum.RadioButton.ToString(), StringComparison.CurrentCultureIgnoreCase))
                    )
                    {
                        // Turns the stored selection into the comma form that SetAnswerSubCodeList
                        // splits on. For example, AnswerSubcode "a|b" becomes "A|B" and then
                        // "A,B", so the cached sub-codes A and B are marked selected.
                        SelCodes = oApplicationQuestionAnswer.AnswerSubcode.ToUpper();
                        SelCodes = SelCodes.Replace("|", ",");
                        SetAnswerSubCodeList(oOrderDetail.Subsystem, QuestionAnswer, SelCodes, oApplicationQuestionAnswer.DRATATIXAnswerValidationCode, ',');
                    }

                    // Enum.Parse is called without ignoreCase, so the type code must exactly match
                    // a QuestionAnswerEnum member name. A member not listed below leaves
                    // QuestionTypeControl and the answer fields unset here.
                    switch ((QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString))
                    {
                        case QuestionAnswerEnum.TextBox:
                        case QuestionAnswerEnum.EmailBox:
                        case QuestionAnswerEnum.PasswordBox:
                        case QuestionAnswerEnum.ConfirmationPasswordBox:
                        case QuestionAnswerEnum.TextArea:
                        case QuestionAnswerEnum.PhoneText:
                        case QuestionAnswerEnum.PostalCodeText:

                            // Of the seven text-like types, only these four get a MaxLength
                            // attribute. EmailBox, ConfirmationPasswordBox and PhoneText get none.
                            if ((oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString == QuestionAnswerEnum.TextBox.ToString())
                                || (oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString == QuestionAnswerEnum.TextArea.ToString())
                                || (oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString == QuestionAnswerEnum.PostalCodeText.ToString())
                                || (oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString == QuestionAnswerEnum.PasswordBox.ToString()))
                            {						
								// Update Hashtable with additional properties; in this case texbox MaxLength
                                UpdateViewModelWithAdditionalProperty(QuestionAnswer, oApplicationQuestionAnswer.DRATATIXMaxTextLength);
                            }
                                
                            QuestionAnswer.QuestionTypeControl = (QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString);
                            QuestionAnswer.AnswerText = oApplicationQuestionAnswer.AnswerText;
                            
                            break;

                        // The DateTimePicker answer is kept as text and parsed with
                        // Convert.ToDateTime, which uses the current culture. Empty text gives a
                        // null AnswerDateTime.
                        case QuestionAnswerEnum.DateTimePicker:
                            QuestionAnswer.QuestionTypeControl = (QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString);
                            if (!string.IsNullOrEmpty(oApplicationQuestionAnswer.AnswerText))
                            {
                                QuestionAnswer.AnswerDateTime = Convert.ToDateTime(oApplicationQuestionAnswer.AnswerText);
                            }
                            else
                            {
                                QuestionAnswer.AnswerDateTime = null;
                            }
                            break;

                        // DatePicker reads the typed AnswerDate field instead of the text, and
                        // DateTime.MinValue counts as "no answer", which gives null.
                        case QuestionAnswerEnum.DatePicker:
                            QuestionAnswer.QuestionTypeControl = (QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString);
                            if (oApplicationQuestionAnswer.AnswerDate != DateTime.MinValue)
                            {
                                QuestionAnswer.AnswerDateTime = oApplicationQuestionAnswer.AnswerDate;
                            }
                            else
                            {
                                QuestionAnswer.AnswerDateTime = null;
                            }
                            break;
                        // School and employer answers carry a master and sub customer id pair, and
                        // AnswerText serves as both the display name and the answer.
                        case QuestionAnswerEnum.SchoolDropdown:
                        case QuestionAnswerEnum.Employers:
                            QuestionAnswer.QuestionTypeControl =    (QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString);
                            QuestionAnswer.AnswerMasterCustomerId = oApplicationQuestionAnswer.DRATATIXAnswerMcid;
                            QuestionAnswer.AnswerSubCustomerId = oApplicationQuestionAnswer.DRATATIXAnswerScid;
                            QuestionAnswer.Name = oApplicationQuestionAnswer.AnswerText;
                            QuestionAnswer.AnswerText = oApplicationQuestionAnswer.AnswerText;
                            QuestionAnswer.AnswerMasterCustomerId = oApplicationQuestionAnswer.DRATATIXAnswerMcid;
                            QuestionAnswer.AnswerSubCustomerId = oApplicationQuestionAnswer.DRATATIXAnswerScid;
                            QuestionAnswer.Name = oApplicationQuestionAnswer.AnswerText;
                            QuestionAnswer.AnswerText = oApplicationQuestionAnswer.AnswerText;
							
                            break;
                        // The selectable sub-code list was already built above, so these types
                        // only copy the raw AnswerSubcode here.
                        case QuestionAnswerEnum.CheckboxList:
                        case QuestionAnswerEnum.DropDownList:
                        case QuestionAnswerEnum.RadioButton:
                            QuestionAnswer.QuestionTypeControl = (QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString);
                            QuestionAnswer.AnswerSubcode = oApplicationQuestionAnswer.AnswerSubcode;
                            break;
                    }
                }
            }
        }
        
        #region -- GetAllQuestionAnswerInfo --

        /// <summary>
        /// Call the method and update the viewmodel for all question.		
        /// </summary>
        private void SetAllQuestionAnswerInfo(PreferencesVM contextData)
        {
            ApplicationQuestionAnswers oApplicationQuestionAnswers;
            ApplicationQuestionAnswer oApplicationQuestionAnswer;

            // Changes made to cater for more than one Grade selection within the session
            OrderDetail oOrderDetail = GetSelectedOrderLineItemForGrade(contextData);
            // Indexer is the question's position in the order questions are built, and it is
            // stored on each Question as Index.
            int Indexer = 0;
            // QuestionList is replaced on every call, so questions from an earlier call are
            // dropped. It stays empty when no order line is selected.
            contextData.QuestionList = new List<Question>();

            if (oOrderDetail != null)
            {
                // The page-level OrderDateString uses ToShortDateString, so its format follows the
                // current culture.
                contextData.OrderDateString = oOrderDetail.OrderDate.ToShortDateString();
                // The workflow flag chooses between building every question on the order line and
                // building only the one matching QuestionAnswerID.
                if (contextData.IsAllQuestionAnswerWorkFlow)
                {
                    //Added order by for  category
                    oApplicationQuestionAnswers = oOrderDetail.OrderQuestions.Expand();
                    // LINQ OrderBy is stable, so questions with the same category description keep
                    // their stored order. For example, category descriptions B, A, A become A, A,
                    // B and receive Index 0, 1 and 2 in that order.
                    var iOrdQuestList = oApplicationQuestionAnswers.Cast<ApplicationQuestionAnswer>().OrderBy(aqa => aqa.DRATATIXQuestionCategoryDesc);
                    foreach (ApplicationQuestionAnswer oAppQuestAns in iOrdQuestList)
                    {
                        SetQuestionAnswer(contextData, oAppQuestAns, oOrderDetail, Indexer);
                        Indexer++;
                    }
                }
                else
                {
                    // FirstOrDefault gives null when no question has the id. SetQuestionAnswer
                    // reads the type code straight away, so the id must exist on the order line.
                    oApplicationQuestionAnswer = (ApplicationQuestionAnswer)oOrderDetail.OrderQuestions.Expand().Where(a => ((ApplicationQuestionAnswer)a).ApplicationQuestionAnswerId == contextData.QuestionAnswerID).FirstOrDefault();
                    SetQuestionAnswer(contextData, oApplicationQuestionAnswer, oOrderDetail, Indexer);
                }
            }
        }

        /// <summary>
        /// Creates a new Question subclass that fits the answer type, fills it and appends it to
        /// contextData.QuestionList. Unlike SetQuestionAnswerInfo, it takes the category
        /// description directly from the answer rather than from the code cache.
        /// </summary>
        private void SetQuestionAnswer(PreferencesVM contextData, ApplicationQuestionAnswer oApplicationQuestionAnswer, OrderDetail oOrderDetail, Int32 Indexer)
        {
            Milerel.Web.Models.Community.Order.Question oQuestion = null;

            string SelCodes = string.Empty;
            // Cast each item to the app specific version.
            switch ((QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString))
            {
                case QuestionAnswerEnum.TextBox:
                case QuestionAnswerEnum.EmailBox:
                case QuestionAnswerEnum.PasswordBox:
                case QuestionAnswerEnum.ConfirmationPasswordBox:
                case QuestionAnswerEnum.TextArea:
                case QuestionAnswerEnum.PhoneText:
                case QuestionAnswerEnum.PostalCodeText:

                    // All seven text-like types share AnswerTextBoxInfo, and QuestionTypeControl
                    // is what tells them apart.
                    oQuestion = new AnswerTextBoxInfo();
                    
                    if ((oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString == QuestionAnswerEnum.TextBox.ToString())
                        ||
                        (oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString == QuestionAnswerEnum.TextArea.ToString())
                        ||
                        (oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString == QuestionAnswerEnum.PostalCodeText.ToString())
                        ||
                        (oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString == QuestionAnswerEnum.PasswordBox.ToString())
                        )
                    {
                        UpdateViewModelWithAdditionalProperty(oQuestion, oApplicationQuestionAnswer.DRATATIXMaxTextLength);
                    }

                    oQuestion.QuestionTypeControl = (QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString);
                    oQuestion.AnswerText = oApplicationQuestionAnswer.AnswerText;

                    if (oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString == QuestionAnswerEnum.PhoneText.ToString())
                    {
                        // A phone question gets its country code from the cached PHONE answer-type
                        // entry, or "USA" when that entry is missing.
                        oQuestion.PhoneCountryCode = GetAnswerPhoneCountryCode(oQuestion);
                    }
                    break;

                // Checkbox answers are stored pipe-separated and shown comma-separated. For
                // example, "A|B" becomes "A,B", and null or whitespace becomes an empty string.
                case QuestionAnswerEnum.CheckboxList:
                    oQuestion = new AnswerCheckboxInfo();
                    oQuestion.QuestionTypeControl = (QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString);
                    if (!string.IsNullOrWhiteSpace(oApplicationQuestionAnswer.AnswerText))
                    {
                        oQuestion.AnswerText = oApplicationQuestionAnswer.AnswerText.Replace("|", ",");
                    }
                    else
                    {
                        oQuestion.AnswerText = string.Empty;
                    }
                    break;

                case QuestionAnswerEnum.DatePicker:
                    oQuestion = new AnswerDateTimeInfo();
                    oQuestion.QuestionTypeControl = (QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString);
                    if (oApplicationQuestionAnswer.AnswerDate != DateTime.MinValue)
                    {
                        oQuestion.AnswerDateTime = oApplicationQuestionAnswer.AnswerDate;
                    }
                    else
                    {
                        oQuestion.AnswerDateTime = null;
                    }
                    break;

                case QuestionAnswerEnum.DateTimePicker:
                    oQuestion = new AnswerDateTimeInfo();
                    oQuestion.QuestionTypeControl = (QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString);
                    if (!string.IsNullOrWhiteSpace(oApplicationQuestionAnswer.AnswerText))
                    {
                        oQuestion.AnswerDateTime = Convert.ToDateTime(oApplicationQuestionAnswer.AnswerText);
                    } 
                    else
                    {
                        oQuestion.AnswerDateTime = null;
                    }
                    ((AnswerDateTimeInfo)oQuestion).IsDateTimeFormat = true;
                    break;

                case QuestionAnswerEnum.SchoolDropdown:
                case QuestionAnswerEnum.Employers:
                    oQuestion = new AnswerSchoolEmployerInfo();
                    oQuestion.QuestionTypeControl = (QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString);
                    oQuestion.AnswerMasterCustomerId = oApplicationQuestionAnswer.DRATATIXAnswerMcid;
                    oQuestion.AnswerSubCustomerId = oApplicationQuestionAnswer.DRATATIXAnswerScid;
                    oQuestion.Name = oApplicationQuestionAnswer.AnswerText;
                    oQuestion.AnswerText = oApplicationQuestionAnswer.AnswerText;
                    oQuestion.AnswerMasterCustomerId = oApplicationQuestionAnswer.DRATATIXAnswerMcid;
                    oQuestion.AnswerSubCustomerId = oApplicationQuestionAnswer.DRATATIXAnswerScid;
                    oQuestion.Name = oApplicationQuestionAnswer.AnswerText;
                    oQuestion.AnswerText = oApplicationQuestionAnswer.AnswerText;

                    break;

                case QuestionAnswerEnum.DropDownList:
                    oQuestion = new AnswerDropDownInfo();
                    oQuestion.QuestionTypeControl = (QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString);
                    oQuestion.AnswerSubcode = oApplicationQuestionAnswer.AnswerSubcode;
                    break;

                case QuestionAnswerEnum.RadioButton:
                    oQuestion = new AnswerRadioButtonInfo();
                    oQuestion.QuestionTypeControl = (QuestionAnswerEnum)Enum.Parse(typeof(QuestionAnswerEnum), oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString);
                    oQuestion.AnswerSubcode = oApplicationQuestionAnswer.AnswerSubcode;
                    break;
            }

            // These shared fields are copied after the switch, so every type built above receives
            // them.
            oQuestion.ViewModelGuid = contextData.ViewModelGuid;
            oQuestion.QuestionAnswerID = oApplicationQuestionAnswer.ApplicationQuestionAnswerId;
            oQuestion.RequiredQuestion = oApplicationQuestionAnswer.DRATATIXAnswerRequiredMilerel360Flag;
            oQuestion.QuestionText = oApplicationQuestionAnswer.QuestionText;
            oQuestion.OrderLineNumber = contextData.OrderLineNumber;            
            oQuestion.OrderNumber = contextData.OrderNumber;            
            oQuestion.OrderDateString = oOrderDetail.OrderDate.ToShortDateString();
            // Index comes from the caller's position, so the list order and Index agree.
            oQuestion.Index = Indexer;
            Indexer++;
            // Category is the description stored on the answer itself, not a cache lookup by code
            // as in SetQuestionAnswerInfo.
            oQuestion.Category = oApplicationQuestionAnswer.DRATATIXQuestionCategoryDesc;
                        

            // For DropDownList and RadioButton, the selected codes come from AnswerSubcode in
            // upper case. SetAnswerSubCodeList splits them on ',' only.
            if ((string.Equals(oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString, QuestionAnswerEnum.DropDownList.ToString(), StringComparison.CurrentCultureIgnoreCase))
                      ||
                (string.Equals(oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString, QuestionAnswerEnum.RadioButton.ToString(), StringComparison.CurrentCultureIgnoreCase))
                      )
            {
                SelCodes = oApplicationQuestionAnswer.AnswerSubcode.ToUpper();
                SetAnswerSubCodeList(oOrderDetail.Subsystem, oQuestion, SelCodes, oApplicationQuestionAnswer.DRATATIXAnswerValidationCode, ',');
            }
            else if (string.Equals(oApplicationQuestionAnswer.DRATATIXAnswerTypeCodeString, QuestionAnswerEnum.CheckboxList.ToString(), StringComparison.CurrentCultureIgnoreCase))
            {
                // Checkbox selections come from AnswerText in upper case. When that is empty and a
                // default sub-code exists, the default is used unchanged. For example, an empty
                // answer with default "X" marks X as selected.
                string strAnswerText = oApplicationQuestionAnswer.AnswerText.ToUpper();
                if (string.IsNullOrEmpty(strAnswerText) && !string.IsNullOrEmpty(oApplicationQuestionAnswer.DRATATIXDefaultAnswerSubcode))
                {
                    strAnswerText = oApplicationQuestionAnswer.DRATATIXDefaultAnswerSubcode;
                }
                SetAnswerSubCodeList(oOrderDetail.Subsystem, oQuestion, strAnswerText, oApplicationQuestionAnswer.DRATATIXAnswerValidationCode, ',');
            }

            // Questions are appended in call order, so QuestionList follows the category sort from
            // SetAllQuestionAnswerInfo.
            contextData.QuestionList.Add(oQuestion);
        }

        /// <summary>
        /// Adds a MaxLength entry only when ApiAttributes is null, which gives { "AnswerText": {
        /// "MaxLength": n } }. A dictionary that already exists is left untouched, so MaxLength is
        /// not added to it.
        /// </summary>
        private void UpdateViewModelWithAdditionalProperty(Question model, int MaxLength)
        {
            // Update additional property in viewmodel for particular fields.
            if (model.ApiAttributes == null)
            {
                System.Collections.Hashtable oHashTable = new System.Collections.Hashtable();
                oHashTable.Add("MaxLength", MaxLength);

                model.ApiAttributes = new Dictionary<String, System.Collections.Hashtable>();
                model.ApiAttributes.Add("AnswerText", oHashTable);
            }


        }
        /// <summary>
        /// Builds the questions into the same PreferencesVM object it was given, since retVM is
        /// that same reference. It then sets VmPath and stores the model in session before
        /// returning it.
        /// </summary>
        public PreferencesVM GetAllQuestionAnswerInfo(string vmpath, PreferencesVM contextData)
        {
            PreferencesVM retVM = contextData;
            // The session key is SessionKey, a dot, the order number and the guid, with no
            // separator between the last two. For example, SessionKey "S", order "100" and guid
            // "g" give "S.100g".
            String stateKey = SessionKey + '.' + contextData.OrderNumber + retVM.ViewModelGuid;
            SetAllQuestionAnswerInfo(retVM);
            // A null or empty vmpath falls back to the default all-questions path.
            if (string.IsNullOrEmpty(vmpath))
                vmpath = "Order.GradeAdditionalInfo.AllQuestionAnswerInfo";
            retVM.VmPath = vmpath;
            // The model is stored only after SetAllQuestionAnswerInfo has run, so the session copy
            // includes the built QuestionList and VmPath.
            State.Session.Set(stateKey, retVM);

            return retVM;
        }
        #endregion

        #region --Set AnswerSubCode List--

        /// <summary>
        /// Lists every cached QUESTION_ANSWER sub-code for the validation code and subsystem, and
        /// marks ExtraInfo true for those in the selected codes. Matching uses array Contains, an
        /// exact case-sensitive comparison. For example, selected "A,C" against cached A, B and C
        /// gives true, false and true.
        /// </summary>
        private void SetAnswerSubCodeList(string Subsystem, Question viewModel, string SelectedCodes, string AnswerTypeCode, char Separator)
        {
            BusinessContext oContext = new BusinessContext(viewModel.UserID, viewModel.ORGID, viewModel.ORGUNITID);
            List<CachedApplicationSubCode> CachedSubCodes = CachedApplicationSubCode.GetCachedData(oContext, AnswerTypeCode, Subsystem, "QUESTION_ANSWER");
            string[] Codes = SelectedCodes.Split(Separator);
            // The list is replaced on every call, so earlier selections do not carry over.
            viewModel.AnswerSubCodeList = new List<LookUpTypeViewModel>();
            foreach (CachedApplicationSubCode CachedApplicationSubCode in CachedSubCodes)
            {
                viewModel.AnswerSubCodeList.Add(new LookUpTypeViewModel() { Code = CachedApplicationSubCode.SubCode, Desc = CachedApplicationSubCode.Description, ExtraInfo = Codes.Contains(CachedApplicationSubCode.SubCode)});
            }
        }

        /// <summary>
        /// Turns selected codes into a comma-joined list of their cached descriptions. Codes are
        /// matched ignoring case, codes with no cache entry are skipped, and the order follows the
        /// selected codes. For example, "b,x,A" with A = Alpha and B = Beta gives "Beta,Alpha".
        /// </summary>
        private string GetAnswerSubCodeDesc(string Subsystem, Question viewModel, string SelectedCodes, string AnswerTypeCode, char Separator)
        {
            BusinessContext oContext = new BusinessContext(viewModel.UserID, viewModel.ORGID, viewModel.ORGUNITID);
            List<CachedApplicationSubCode> CachedSubCodes = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationSubCode.GetCachedData(oContext, AnswerTypeCode, Subsystem, "QUESTION_ANSWER");
            CachedApplicationSubCode CachedApplicationSubCode;
            string[] Codes = SelectedCodes.Split(Separator);
            string Description = string.Empty;
            foreach (string SubCode in Codes)
            {
                CachedApplicationSubCode = CachedSubCodes.Where(x => string.Equals(x.SubCode, SubCode, StringComparison.CurrentCultureIgnoreCase)).FirstOrDefault();
                if (CachedApplicationSubCode != null)
                {
                    // The comma is added only between entries, so the result never starts with
                    // one.
                    if (Description.Length > 0)
                    {
                        Description = Description + ',' + CachedApplicationSubCode.Description;
                    }
                    else
                    {
                        Description = CachedApplicationSubCode.Description;
                    }
                }
            }

            return Description;
        }

        /// <summary>
        /// Reads the PHONE entry of the cached QUESTION_ANSWER_TYPE codes under the APP subsystem
        /// and returns its DRATATIXClOption1 value. When no entry is cached, it falls back to
        /// "USA".
        /// </summary>
        private string GetAnswerPhoneCountryCode(Question viewModel)
        {
            BusinessContext oContext = new BusinessContext(viewModel.UserID, viewModel.ORGID, viewModel.ORGUNITID);
            CachedApplicationCode CachedApplicationCode = CachedApplicationCode.GetCachedData(oContext, "APP", "QUESTION_ANSWER_TYPE", "PHONE");
            String countryCode = "USA";
            if (CachedApplicationCode != null)
            {
                // An entry that exists replaces the default even if its option value is empty.
                countryCode = CachedApplicationCode.DRATATIXClOption1;
            }
            return countryCode;
        }

        #endregion
    }
}
