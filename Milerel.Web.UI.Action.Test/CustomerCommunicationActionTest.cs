/*
 * Checks that CustomerCommunicationAction.GetPhoneStructureMask returns a non-empty mask for the
 * country arguments "USA" and "ALL". Each test builds its own action on the shared
 * UnitTestContext.Context and asserts only on the length, never on the mask's content. A null
 * return would throw on the Length access, so the test would fail with an exception rather than
 * with the assertion message. The initialize and cleanup hooks only log markers.
 */
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using System;
using TIMSS.Enumerations;

namespace Milerel.Web.UI.Action.Test
{
    [Microsoft.VisualStudio.TestTools.UnitTesting.TestClass]
    public class CustomerCommunicationActionTest
    {

		[Microsoft.VisualStudio.TestTools.UnitTesting.ClassInitialize]
		public static void ClassInit(Microsoft.VisualStudio.TestTools.UnitTesting.TestContext context) {
            // Code to execute during class initialize
            Console.WriteLine("CustomerCommunicationActionTest - Class Initialize - Start");
            Console.WriteLine("CustomerCommunicationActionTest - Class Initialize - End");
        }

		[Microsoft.VisualStudio.TestTools.UnitTesting.TestInitialize]
		public void TestInit() {
            // Code to execute during test initialize
            Console.WriteLine("CustomerCommunicationActionTest - Test Initialize - Start");
            Console.WriteLine("CustomerCommunicationActionTest - Test Initialize - End");
        }
		
		[Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod]
		public void GetPhoneStructureMaskTest_ForUSA()
		{
			Console.WriteLine("CustomerCommunicationActionTest - GetPhoneStructureMaskTest_TestForUSA - Start");

			// Calling the API Method to be tested
			CustomerCommunicationAction testAction = new CustomerCommunicationAction(UnitTestContext.Context);
			// Any non-empty string passes; the format of the mask is not checked.
			string phoneStructureMask = testAction.GetPhoneStructureMask("USA");
			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(phoneStructureMask.Length>0, "PhoneStructureMask has not been returned");

			Console.WriteLine("CustomerCommunicationActionTest - GetPhoneStructureMaskTest_TestForUSA - End");
		}

		[Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod]
		public void GetPhoneStructureMaskTest_ForALL()
		{
			Console.WriteLine("CustomerCommunicationActionTest - GetPhoneStructureMaskTest_TestForALL - Start");

			// Calling the API Method to be tested
			CustomerCommunicationAction testAction = new CustomerCommunicationAction(UnitTestContext.Context);
			// "ALL" goes through the same call as a country code, so this test shows that the
			// method also returns a mask for that value.
			string phoneStructureMask = testAction.GetPhoneStructureMask("ALL");
			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(phoneStructureMask.Length > 0, "PhoneStructureMask has not been returned");

			Console.WriteLine("CustomerCommunicationActionTest - GetPhoneStructureMaskTest_TestForALL - End");
		}

		[Microsoft.VisualStudio.TestTools.UnitTesting.TestCleanup]
		public void TestCleanup() {
            // Code to execute during test cleanup
            Console.WriteLine("CustomerCommunicationActionTest - Test Cleanup - Start");
            Console.WriteLine("CustomerCommunicationActionTest - Test Cleanup - End");
        }
    }
}
