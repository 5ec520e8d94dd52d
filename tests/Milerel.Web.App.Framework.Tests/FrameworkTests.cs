using System;
using System.Collections.Specialized;
using System.Configuration;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Web;
using System.Web.Hosting;
using System.Web.Mvc;
using System.Web.Routing;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.Web.App.Framework.Infrastructure;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Shared.ValidationIssues;

namespace Milerel.Web.App.Framework.Tests
{
    /// <summary>
    /// Milerel.Web.App.Framework's start-up, controller factory and model binder, with this assembly as a controller
    /// and repository layer (Data/Environment.xml) and the API on the database that db/pg.sh starts.
    /// </summary>
    [TestClass]
    public class FrameworkTests
    {
        private static HttpContext Http;

        /// <summary>
        /// A request whose virtual paths map into the test's output folder, so that
        /// HostingEnvironment.MapPath works without a web server.
        /// </summary>
        private sealed class Request : SimpleWorkerRequest
        {
            private static readonly string Root = AppDomain.CurrentDomain.BaseDirectory;
            public Request() : base("/", Root, "", "", TextWriter.Null) { }
            public override string MapPath(string virtualPath) { return Path.Combine(Root, virtualPath.TrimStart('/')); }
        }

        /// <summary>
        /// Starting System.Web outside a web server swaps Mono's configuration system for the web
        /// one, which finds no Web.config here; the test's own configuration is put back.
        /// </summary>
        [ClassInitialize]
        public static void StartUp(TestContext testContext)
        {
            var configSystem = typeof(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic | BindingFlags.Static);
            var exeConfig = configSystem.GetValue(null);
            AppDomain.CurrentDomain.SetData(".appVPath", "/");
            HttpContext.Current = Http = new HttpContext(new Request());
            configSystem.SetValue(null, exeConfig);
            InfrastructureInitializer.Initialize();
            StateConfigInitializer.Initialize();
        }

        [TestMethod]
        public void FactoryGivesALayerControllerItsStateAndTheRepositoryNamedAfterIt()
        {
            var requestContext = new RequestContext(new HttpContextWrapper(Http), new RouteData());

            var controller = (BaseController)new MilerelControllerFactory().CreateController(requestContext, "Sample");

            Assert.IsInstanceOfType(controller, typeof(Layer.SampleController));
            Assert.IsInstanceOfType(controller.Repository, typeof(Layer.SampleRepository));
            Assert.AreSame(controller.State, controller.Repository.State);
            Assert.IsTrue(Milerel.API.Base.MilerelInitializer.SystemWasInitialized);
        }

        [TestMethod]
        public void BinderMakesTheValidationIssueThePostedIssueTypeNames()
        {
            var values = new NameValueCollection { { "issue.IssueType", "Address" }, { "issue.IssueKey", "BAD_ADDRESS_ISSUE" } };
            var bindingContext = new ModelBindingContext
            {
                ModelName = "issue",
                ModelMetadata = ModelMetadataProviders.Current.GetMetadataForType(null, typeof(BaseIssueViewModel)),
                ValueProvider = new NameValueCollectionValueProvider(values, CultureInfo.InvariantCulture)
            };

            var issue = new MilerelModelBaseBinder().BindModel(new ControllerContext(), bindingContext);

            Assert.IsInstanceOfType(issue, typeof(AddressIssueViewModel));
            Assert.AreEqual("BAD_ADDRESS_ISSUE", ((BaseIssueViewModel)issue).IssueKey);
        }
    }
}

namespace Milerel.Web.App.Framework.Tests.Layer
{
    // A controller of the test layer and the repository named after it.
    public class SampleController : BaseController
    {
    }

    public class SampleRepository : BaseControllerRepository
    {
    }
}
