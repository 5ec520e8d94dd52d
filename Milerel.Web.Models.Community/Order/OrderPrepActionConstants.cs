/*
 * Names four order-prep actions as short string codes. Because they are const, each value is
 * copied into calling code when that code is compiled.
 */
using System;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class OrderPrepActionConstants
    {
        public const string ChangeParticipant = "ChangeParti";
        public const string MakeProgramDecisions = "ProgDesi";
        public const string AnswerAllQuestions = "AllQues";
        public const string SetChildcareBilling = "ChildCareBilling";
    }
}
