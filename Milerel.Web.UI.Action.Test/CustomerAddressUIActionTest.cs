/*
 * Tests CustomerAddressAction.MakeAddressBadAndSave on customer 000000000078, sub id 0, with the
 * arguments 72 and "BUSINESS". The first test takes a single pass, supplying an issue collection
 * before the call with the Replace response already chosen. The second takes two passes: it calls
 * with no issues, gives each returned issue a Replace response, then resubmits through
 * MakeAddressBadAndSaveWithResponse using the first result's SessionKey. Both tests require
 * Success on the last result.
 */
using Milerel.API.Base;
using Milerel.API.Base.CustomerInfo;
using Milerel.API.Core.Validation;
using System;
using System.IO.Compression;
using TIMSS.Enumerations;

namespace Milerel.Web.UI.Action.Test
{
    [Microsoft.VisualStudio.TestTools.UnitTesting.TestClass]
    public class CustomerAddressUIActionTest
    {

        [Microsoft.VisualStudio.TestTools.UnitTesting.ClassInitialize]
		public static void ClassInit(Microsoft.VisualStudio.TestTools.UnitTesting.TestContext context) {
            // Code to execute during class initialize
            Console.WriteLine("CustomerAddress UI Action Test - Class Initialize - Start");
            Console.WriteLine("CustomerAddress UI Action Test - Class Initialize - End");
        }

		[Microsoft.VisualStudio.TestTools.UnitTesting.TestInitialize]
		public void TestInit() {
            // Code to execute during test initialize
            Console.WriteLine("CustomerAddress UI Action Test - Test Initialize - Start");
            Console.WriteLine("CustomerAddress UI Action Test - Test Initialize - End");
        }

        [Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod]
        public void MakeAddressBadAndSave_DefaultValidationIssueResponseTest()
        {
            Console.WriteLine("CustomerAddress UI Action Test - MakeAddressBadAndSave_DefaultValidationIssueResponseTest - Start");

            CustomerAddressAction action = new CustomerAddressAction(UnitTestContext.Context);

            IssuesCollection issueCol = new IssuesCollection();
            // The issue is built with Replace preselected before the save, so this flow expects
            // success without a second call.
            Milerel.API.Core.Validation.IssueBase issue1 = new API.Core.Validation.IssueBase("BAD_ADDRESS_ISSUE", null, string.Empty);
            issue1.Responses.SelectedResponse = new API.Core.Validation.IssueResponse(StandardResponseEnum.Replace);
            issueCol.Add(issue1);
            ActionResult actionResult = action.MakeAddressBadAndSave("000000000078", 0, 72, "BUSINESS", issueCol);
            Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(actionResult.Success, "Save operation is not sucessful.");

            Console.WriteLine("CustomerAddress UI Action Test- MakeAddressBadAndSave_DefaultValidationIssueResponseTest - End");
        }

        [Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod]
        public void MakeAddressBadAndSaveAfterUserResponse_test()
        {
            Console.WriteLine("CustomerAddress UI Action Test - MakeAddressBadAndSave_AfterValidationIssueTest - Start");

            CustomerAddressAction action = new CustomerAddressAction(UnitTestContext.Context);
            ActionResult actionResult = action.MakeAddressBadAndSave("000000000078", 0, 72, "BUSINESS",null);

            // Responses are set only when the first save failed and returned issues; if it
            // succeeded, the loop is skipped but the resubmit below still runs with whatever
            // SessionKey and IssueCollection came back.
            if(!actionResult.Success && actionResult.IssueCollection.Count >0)
            {
                foreach(API.Core.Validation.IssueBase issue in actionResult.IssueCollection)
                {
                    issue.Responses.SelectedResponse = new API.Core.Validation.IssueResponse(StandardResponseEnum.Replace);
                }
            }
            // The SessionKey from the first result is passed back with the answered issues, so
            // this call depends on the state recorded by the first.
            actionResult = action.MakeAddressBadAndSaveWithResponse(actionResult.SessionKey, actionResult.IssueCollection);
            Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(actionResult.Success, "Save operation is not sucessful.");

            Console.WriteLine("CustomerAddress UI Action Test - MakeAddressBadAndSave_AfterValidationIssueTest - End");
        }

		[Microsoft.VisualStudio.TestTools.UnitTesting.TestCleanup]
		public void TestCleanup() {
            // Code to execute during test cleanup
            Console.WriteLine("CustomerAddress UI Action Test- Test Cleanup - Start");
            Console.WriteLine("CustomerAddress UI Action Test - Test Cleanup - End");
        }
    }

    
}
