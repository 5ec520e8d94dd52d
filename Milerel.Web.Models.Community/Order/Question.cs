/*
 * One question and its answer on an order line, with the answering customer, the answer control
 * type and a list of answer subcodes. GetLongAnswerText reads numeric answers.
 */
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    
    public class Question : BaseViewModel
    {
        public bool? RequiredQuestion { get; set; }
        public string Category { get; set; }
        public string QuestionText { get; set; }
        public string AnswerText { get; set; }
        /// <summary>
        /// Returns null unless QuestionTypeControl is NUMBER_TEXT_BOX and AnswerText is not empty;
        /// in that case Convert.ToInt64 parses the text. For example, "42" gives 42, "4.2" or
        /// whitespace throws FormatException, and values beyond the long range throw
        /// OverflowException. QuestionTypeControl must be set before this is called.
        /// </summary>
        public long? GetLongAnswerText()
        {
            long? longAnswerText = null;
            if (this.QuestionTypeControl == QuestionAnswerEnum.NUMBER_TEXT_BOX && !string.IsNullOrEmpty(AnswerText))
            {
                longAnswerText = Convert.ToInt64(AnswerText);
            }
            return longAnswerText;
        }
        public string OrderNumber { get; set; }
        public int OrderLineNumber { get; set; }
        public long QuestionAnswerID { get; set; }
        public string OrderDateString { get; set; }
        public DateTime? AnswerDateTime { get; set; }
        public string AnswerMasterCustomerId { get; set; }
        public int AnswerSubCustomerId { get; set; }
        public QuestionAnswerEnum QuestionTypeControl { get; set; }
        public List<LookUpTypeViewModel> AnswerSubCodeList { get; set; }
        public string AnswerSubcode { get; set; }
        public bool IsAllQuestionAnswerWorkFlow { get; set; }
        public int Index { get;set; }

        public string Name { get; set; }
        public bool HideCategoryLabel { get; set; }
        public string PhoneCountryCode { get; set; }
    }
}
