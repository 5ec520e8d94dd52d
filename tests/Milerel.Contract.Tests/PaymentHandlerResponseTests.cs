/*
 * Unit tests for PaymentHandlerResponse's error list and its additional-response lookup; no
 * database or gateway is involved.
 */
using System.Collections.Generic;
using Microsoft.VisualStudio.TestTools.UnitTesting;

namespace Milerel.Contract.Tests
{
    [TestClass]
    public class PaymentHandlerResponseTests
    {
        [TestMethod]
        public void ErrorsKeepLastMessagePerCodeAndIgnoreEmptyCodes()
        {
            var response = new PaymentHandlerResponse();
            response.AddToErrorsList("ERROR_DATE", "first");
            // Repeating a code replaces its message, so Errors keeps one entry per code; with the
            // empty code dropped, the count is 1.
            response.AddToErrorsList("ERROR_DATE", "second");
            response.AddToErrorsList("", "ignored");
            Assert.AreEqual(1, response.Errors.Count);
            Assert.AreEqual("second", response.Errors["ERROR_DATE"]);
            Assert.IsFalse(response.Approved);
        }

        [TestMethod]
        public void AdditionalResponseIsEmptyWhenMissing()
        {
            var response = new PaymentHandlerResponse();
            // A missing key and a null key both give string.Empty rather than null or an
            // exception.
            Assert.AreEqual(string.Empty, response.GetAdditionalResponse("AVS"));
            response.SetAdditionalResponses(new Dictionary<string, string> { { "AVS", "Y" } });
            Assert.AreEqual("Y", response.GetAdditionalResponse("AVS"));
            Assert.AreEqual(string.Empty, response.GetAdditionalResponse(null));
        }
    }
}
