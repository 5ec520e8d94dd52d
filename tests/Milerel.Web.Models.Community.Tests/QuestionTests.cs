/*
 * Checks that GetLongAnswerText turns the answer text into a long only for a NUMBER_TEXT_BOX
 * question. The same text "42" on a TEXT_BOX question gives null.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.Web.Models.Community.Order;

namespace Milerel.Web.Models.Community.Tests
{
    [TestClass]
    public class QuestionTests
    {
        [TestMethod]
        public void OnlyANumberQuestionGivesItsAnswerAsANumber()
        {
            Assert.AreEqual(42L, new Question { QuestionTypeControl = QuestionAnswerEnum.NUMBER_TEXT_BOX, AnswerText = "42" }.GetLongAnswerText());
            Assert.IsNull(new Question { QuestionTypeControl = QuestionAnswerEnum.TEXT_BOX, AnswerText = "42" }.GetLongAnswerText());
        }
    }
}
