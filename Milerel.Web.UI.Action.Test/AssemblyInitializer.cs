using System.Linq;

namespace Milerel.Web.UI.Action.Test 
{
    [Microsoft.VisualStudio.TestTools.UnitTesting.TestClass()]
    internal class AssemblyInitializer
    {

        [Microsoft.VisualStudio.TestTools.UnitTesting.AssemblyInitialize]
        public static void Initialize(Microsoft.VisualStudio.TestTools.UnitTesting.TestContext context)
        {
			// A missing AppPath, or the value WEB, means the current directory is used and the
			// context is built from the Config folder two levels above it.
			string appPath = null;

			//First check the configuration file for AppPath entry
			appPath = System.Configuration.ConfigurationManager.AppSettings.Get("AppPath");
			if (string.IsNullOrEmpty(appPath) || string.Compare(appPath, "WEB") == 0)
			{
				//If this DLL is invoked from a web application, the CurrentDirectory will be set to WEB
				appPath = System.Environment.CurrentDirectory;

				//Initialize a configuration manager source to read config values
				TIMSS.Configuration.Manager.Instance.AddSource(
						"Config",
						System.IO.Path.GetFullPath(System.IO.Path.Combine(appPath,
						@"..\..\Config")),
						TIMSS.Enumerations.Configuration.ConfigurationSourceType.XML,
						TIMSS.Enumerations.Configuration.ConfigurationLayerType.General);


				string orgId = (string)TIMSS.Configuration.Settings.GetValue("OrganizationId.Value",TIMSS.Enumerations.Configuration.SettingsPropertyTypeEnum.Context); 
				string orgUnitId = (string)TIMSS.Configuration.Settings.GetValue("OrganizationUnitId.Value",TIMSS.Enumerations.Configuration.SettingsPropertyTypeEnum.Context);
				string seatInfoLogin = (string)TIMSS.Configuration.Settings.GetValue("SeatInformation.Login",TIMSS.Enumerations.Configuration.SettingsPropertyTypeEnum.Context);
				// The constructor stores the context in a static field, which is how tests reach
				// it; when AppPath is set to any other value this never runs and Context stays
				// null.
				new UnitTestContext(seatInfoLogin, orgId, orgUnitId);
				}

			// Any initialization failure is logged and rethrown so the whole test run fails
			// instead of running tests without a context.
			try
			{
				//Initialize Milerel
				bool init_ok = Milerel.API.Base.MilerelInitializer.Initialize(appPath, new TIMSS.Client.Implementation.Security.Authentication.ImmediateSeatInformationProvider());

				//Initialize the state configuration in deisgner so that we can return state lov
				Milerel.Web.Common.Infrastructure.StateConfiguration.Initialize();
				
			}
			catch (System.Exception tex)
			{
				System.Console.WriteLine("Exception in Milerel.API.Test.AssemblyInitializer.Initialize(): {0}", tex);
				//Propagate the error
				throw;
			}
		}	
    }

	public class UnitTestContext
	{
		/// <summary>
		/// Static, so the last constructed UnitTestContext replaces the context for every test.
		/// </summary>
		static Milerel.API.Core.BusinessContext _context;
		public UnitTestContext(string userId, string orgId, string orgUnitId)
		{
			_context = new Milerel.API.Core.BusinessContext(userId, orgId, orgUnitId);
		}
		public static Milerel.API.Core.BusinessContext Context
		{
			get
			{
				return _context;
			}
		}
	}

}
