/*
 * Preferences and question-answer state for one order line. It holds a grade with its choices, the
 * questions and categories, paging through the questions, and flags for the all-questions and
 * order-prep workflows.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class PreferencesVM : BaseSharedViewModel
    {
        public string Description { get; set; }
        public string Participant { get; set; }
        public string MasterCustomerId { get; set; }
        public int SubCustomerId { get; set; }
        public string OrderNumber { get; set; }
        public int OrderLineNumber { get; set; }
        /// <summary>
        /// Grade maps through the dotted ApiMap path DRATATIXPreferences.DRATATIXGrade, while
        /// GradeDesc is unmapped.
        /// </summary>
        [ApiMap("DRATATIXPreferences.DRATATIXGrade")]
        public string Grade { get; set; }
        public string GradeDesc { get; set; }
        public string OrderDateString { get; set; }
        public List<LookUpTypeViewModel> GradeList { get; set; }

        public bool CancelSave { get; set; }
        public string SubSystem { get; set; }
        /// <summary>
        /// QuestionList holds Question items. QuestionAnswerID and QuestionTypeControl also appear
        /// on each Question, so the copies here are separate values.
        /// </summary>
        public List<Question> QuestionList { get; set; }
        public List<LookUpTypeViewModel> CategoryList { get; set; }
        public string CategoryCode { get; set; }
        public bool HasMoreQuestions { get; set; }
        public long QuestionAnswerID { get; set; }
        public QuestionAnswerEnum QuestionTypeControl { get; set; }
        public bool AnswerAllQuestion { get; set; }
        public bool IsAllQuestionAnswerWorkFlow { get; set; }
        public GenericLookUpViewModel GenericLookUpViewModel { get; set; }
        public bool IsOrderPrepWorkFlow { get; set; }
        public string SelectOrderPrepLines { get; set; }
        public string SaveAndContinueBtnTxt { get; set; }
        public string OrderPrepOperation { get; set; }
        /// <summary>
        /// This property is nullable, so null is distinct from false.
        /// </summary>
        public bool? RetrunToOrderPrep { get; set; }
        public int CurrentQuesPageIndex { get; set; }
        public bool DsiplayQuesNotAvailableForAllMsg { get; set; }
    }
}
