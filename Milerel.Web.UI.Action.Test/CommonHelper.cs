/*
 * Tests CommonHelper against live data through UnitTestContext.Context, which the assembly
 * initializer builds before any test runs. One test only requires the SQL job call to return true.
 * The UpdateViewModel tests load customer 000000000078 with sub id 0 and copy it onto view models
 * whose properties carry dotted ApiMap paths. The three view model classes differ only in those
 * paths: one has all-valid paths, and two each have one bad path that must raise
 * PropertyNotFoundException. The class, test initialize and cleanup hooks only write start and end
 * markers, so tests share no state beyond the static context.
 */
using System;

namespace Milerel.Web.UI.Action.Test
{
	[Microsoft.VisualStudio.TestTools.UnitTesting.TestClass]
	public class CommonHelperTests
	{
		[Microsoft.VisualStudio.TestTools.UnitTesting.ClassInitialize]
		public static void ClassInit(Microsoft.VisualStudio.TestTools.UnitTesting.TestContext context)
		{
			// Code to execute during class initialize
			Console.WriteLine("CommonHelper UI Action Test - Class Initialize - Start");
			Console.WriteLine("CommonHelper UI Action Test - Class Initialize - End");
		}

		[Microsoft.VisualStudio.TestTools.UnitTesting.TestInitialize]
		public void TestInit()
		{
			// Code to execute during test initialize
			Console.WriteLine("CommonHelper UI Action Test - Test Initialize - Start");
			Console.WriteLine("CommonHelper UI Action Test - Test Initialize - End");
		}
	
		/// <summary>
		/// Passes only when the helper returns true for customer "COTTONWOOD", sub id 0; a false
		/// result fails with the message, and an exception fails the test outright.
		/// </summary>
		[Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod]
		public void ExecuteCRM360_SQLJob_Test()
		{
			Console.WriteLine("ExecuteCRM360_SQLJob_Test - Start");
			// Calling the API Method to be tested		
			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(CommonHelper.ExecuteCRM360_SQLJob(UnitTestContext.Context, "COTTONWOOD", 0), "ExecuteCRM360_SQLJob faild due to error");
            Console.WriteLine("ExecuteCRM360_SQLJob_Test - End"); 			
		}


		[Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod]
		public void IndividualCustomer_DetailViewModel_UpdateViewModel()
		{
			Console.WriteLine("IndividualCustomer_DetailViewModel_UpdateViewModel - Start");
			// A fresh view model starts with ApiAttributes null, and this is asserted first so
			// that the later Count check proves UpdateViewModel filled the collection.
			TestViewModel testVM = new TestViewModel();
			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsNull(testVM.ApiAttributes, "ApiAttributes should be nothing");
			//Creating BOC object
			Milerel.API.Core.BusinessObjectCollection individualCustomers = Milerel.Global.GetCollection(UnitTestContext.Context, TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "IndividualCustomers");
			// Both filter values are strings, including the sub id "0"; Fill runs the query, and
			// the indexing below relies on this customer existing in the database.
			individualCustomers.Filter.Add("MasterCustomerId", "000000000078");
			individualCustomers.Filter.Add("SubCustomerId", "0");
			individualCustomers.Fill(); // Fill data
			//Invoke UpdateViewModel with applyAttributes = true
			CommonHelper.UpdateViewModel(individualCustomers[0], testVM, true);
			//The ApiAttributes of the TestVM should not be nothing. Because we set applyAttributes = true
			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(testVM.ApiAttributes.Count>0, "ApiAttributes of VM should be greater than zero");
			//Using a plain base view model for the second call
			Milerel.Web.Common.Models.BaseViewModel baseVM = new Milerel.Web.Common.Models.BaseViewModel();
			//Invoke UpdateViewModel with applyAttributes = false
			CommonHelper.UpdateViewModel(individualCustomers[0], baseVM, false);
			//The ApiAttributes of the base VM should be empty. Because we set applyAttributes = false
			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(baseVM.ApiAttributes.Count == 0, "ApiAttributes of VM should be zero");
			Console.WriteLine("IndividualCustomer_DetailViewModel_UpdateViewModel - End");
			
		}


		/// <summary>
		/// With ExpectedException the test passes only when PropertyNotFoundException escapes; no
		/// exception or any other type fails it, so the closing log line below is not expected to
		/// print.
		/// </summary>
		[Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod]
		[Microsoft.VisualStudio.TestTools.UnitTesting.ExpectedException(typeof(Milerel.Exceptions.PropertyNotFoundException))]
		public void UpdateViewModel_ApiMapPath_Incorrect_Exception_1()
		{
			Console.WriteLine("ApiMapPath_Incorrect_Exception - Start");
			// The valid FirstName and LastName paths come before Address1, whose nested path has a
			// middle segment that names no property.
			TestViewModelException1 testVM = new TestViewModelException1();
			//Creating BOC object
			Milerel.API.Core.BusinessObjectCollection individualCustomers = Milerel.Global.GetCollection(UnitTestContext.Context, TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "IndividualCustomers");
			individualCustomers.Filter.Add("MasterCustomerId", "000000000078");
			individualCustomers.Filter.Add("SubCustomerId", "0");
			individualCustomers.Fill(); // Fill data
			//Invoke UpdateViewModel to throw PropertyNotFoundException becuase ApiMapPath is incorrect
			CommonHelper.UpdateViewModel(individualCustomers[0], testVM, true);

			Console.WriteLine("ApiMapPath_Incorrect_Exception - End");

		}


		/// <summary>
		/// The same flow as the previous test, but the bad path is a single top-level name on
		/// LastName rather than a nested Address1 path.
		/// </summary>
		[Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod]
		[Microsoft.VisualStudio.TestTools.UnitTesting.ExpectedException(typeof(Milerel.Exceptions.PropertyNotFoundException))]
		public void UpdateViewModel_ApiMapPath_Incorrect_Exception_2()
		{
			Console.WriteLine("ApiMapPath_Incorrect_Exception - Start");
			TestViewModelException2 testVM = new TestViewModelException2();
			//Creating BOC object
			Milerel.API.Core.BusinessObjectCollection individualCustomers = Milerel.Global.GetCollection(UnitTestContext.Context, TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "IndividualCustomers");
			individualCustomers.Filter.Add("MasterCustomerId", "000000000078");
			individualCustomers.Filter.Add("SubCustomerId", "0");
			individualCustomers.Fill(); // Fill data
			//Invoke UpdateViewModel to throw PropertyNotFoundException becuase ApiMapPath is incorrect
			CommonHelper.UpdateViewModel(individualCustomers[0], testVM, true);

			Console.WriteLine("ApiMapPath_Incorrect_Exception - End");

		}

		/// <summary>
		/// Runs after every test, whether it passed or failed, and only logs markers.
		/// </summary>
		[Microsoft.VisualStudio.TestTools.UnitTesting.TestCleanup]
		public void TestCleanup()
		{
			// Code to execute during test cleanup
			Console.WriteLine("CommonHelper UI Action Test- Test Cleanup - Start");
			Console.WriteLine("CommonHelper UI Action Test - Test Cleanup - End");
		}
	}

	/// <summary>
	/// Each ApiMap string is a dotted path into the business object:
	/// "PrimaryAddress.Address.Address1" walks three levels to reach the address line.
	/// </summary>
	public class TestViewModel : Milerel.Web.Common.Models.BaseViewModel
	{
		[Milerel.Web.Common.Attributes.ApiMap("FirstName")]
		public string FirstName { get; set; }
		[Milerel.Web.Common.Attributes.ApiMap("LastName")]
		public string LastName { get; set; }
		[Milerel.Web.Common.Attributes.ApiMap("PrimaryAddress.Address.Address1")]
		public string Address1 { get; set; }
	}

	/// <summary>
	/// Matches TestViewModel except that the Address1 path has a bad middle segment.
	/// </summary>
	public class TestViewModelException1 : Milerel.Web.Common.Models.BaseViewModel
	{
		[Milerel.Web.Common.Attributes.ApiMap("FirstName")]
		public string FirstName { get; set; }
		[Milerel.Web.Common.Attributes.ApiMap("LastName")]
		public string LastName { get; set; }
		[Milerel.Web.Common.Attributes.ApiMap("PrimaryAddress.WrongProperty.Address1")]
		public string Address1 { get; set; }
	}

	/// <summary>
	/// Matches TestViewModel except that LastName maps to a top-level name the customer object does
	/// not have.
	/// </summary>
	public class TestViewModelException2 : Milerel.Web.Common.Models.BaseViewModel
	{
		[Milerel.Web.Common.Attributes.ApiMap("FirstName")]
		public string FirstName { get; set; }
		[Milerel.Web.Common.Attributes.ApiMap("WrongProperty")]
		public string LastName { get; set; }
		[Milerel.Web.Common.Attributes.ApiMap("PrimaryAddress.Address.Address1")]
		public string Address1 { get; set; }
	}
}
