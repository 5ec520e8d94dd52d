/*
 * Exercises the shared web layer piece by piece: state configuration, resource lookup, chooser
 * XML, the model and controller loaders, area registration, the timed cache, the database-backed
 * state, dictionary merge, image URLs and claim helpers. Tests that read files through virtual
 * paths call EnterRequest first, so HttpContext.Current maps those paths into the output folder.
 * The other tests need no request. Apart from the static loaders and the global route table, each
 * test builds its own objects.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.Web.Common.Exceptions;
using Milerel.Web.Common.Infrastructure;
using Milerel.Web.Common.Models;
using Milerel.Web.Common.ResourceLocalization;
using Milerel.Web.Common.State.Impl.BOCPersistence;
using Milerel.Web.Common.State.Impl.HTTRuntimeCache;
using Milerel.Web.Common.State.Impl.LocalMemoryPersistence;
using Milerel.Web.Common.XMLBasedGenericLookUps;
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Reflection;
using System.Security.Claims;
using System.Web;
using System.Web.Hosting;
using System.Web.Routing;

namespace Milerel.Web.Common.Tests
{
    [TestClass]
    public class WebCommonTests
    {
        /// <summary>
        /// A request whose virtual paths map into the test's output folder, so that
        /// HostingEnvironment.MapPath works without a web server.
        /// </summary>
        private sealed class Request : SimpleWorkerRequest
        {
            /// <summary>
            /// The root of every mapped path: the folder the test assembly runs from.
            /// </summary>
            private static readonly string Root = AppDomain.CurrentDomain.BaseDirectory;
            public Request() : base("/", Root, "", "", TextWriter.Null) { }
            /// <summary>
            /// Strips the leading slash so Path.Combine appends instead of treating the path as
            /// rooted; for example "/Data/Branch.xml" becomes Root plus "Data/Branch.xml".
            /// </summary>
            public override string MapPath(string virtualPath) { return Path.Combine(Root, virtualPath.TrimStart('/')); }
        }

        /// <summary>
        /// Starting System.Web outside a web server swaps Mono's configuration system for the web
        /// one, which finds no Web.config here; the test's own configuration is put back.
        /// </summary>
        private static void EnterRequest()
        {
            var configSystem = typeof(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic | BindingFlags.Static);
            // Captured before the HttpContext is created, because creating it is the step that
            // replaces the configuration system.
            var exeConfig = configSystem.GetValue(null);
            // Gives System.Web "/" as the application's virtual root before the context is built.
            AppDomain.CurrentDomain.SetData(".appVPath", "/");
            HttpContext.Current = new HttpContext(new Request());
            configSystem.SetValue(null, exeConfig);
        }

        [TestMethod]
        public void UnityConfiguredStateKeepsSessionItemsInMemoryAcrossInstances()
        {
            StateConfiguration.Initialize();
            Assert.AreEqual(typeof(LocalMemoryBocState), StateConfiguration.ResolvedIBocStateType);
            var vm = new BaseViewModel();
            // Two separate GetStateInstance calls: the object stored through the first is expected
            // to be the very same object read through the second, so the session store is shared
            // across instances.
            StateConfiguration.GetStateInstance().Session.Set("session-1", vm);
            Assert.AreSame(vm, StateConfiguration.GetStateInstance().Session.Get<BaseViewModel>("session-1"));
        }

        [TestMethod]
        public void LocalizedTextComesFromTheLastLayerHoldingTheKeyWhateverItsCase()
        {
            EnterRequest();
            // The three lookups cover a key that a later layer overrides, a key written in a
            // different case, and a key expected to come back as an empty string rather than null.
            Assert.AreEqual("Custom title", ResourceCache.GetLocalizedString("Global", "Title"));
            Assert.AreEqual("First name", ResourceCache.GetLocalizedString("Global", "FIRSTNAME"));
            Assert.AreEqual("", ResourceCache.GetLocalizedString("Global", "LastName"));
        }

        [TestMethod]
        public void ChooserXmlIsFoundInItsLayerAndParsed()
        {
            EnterRequest();
            string path;
            // path is filled through the out parameter with the file that was read, and the
            // assertions then check the chooser type, page size and the first search parameter's
            // operator and sort.
            var chooser = GenericLookUpControlHelper.ParseAndLoadChooserXML("Branch", out path);
            Assert.AreEqual(ChooserTypeEnum.CodeProperty, chooser.ChooserType);
            Assert.AreEqual(25, chooser.QueryPannel.PageSize);
            Assert.AreEqual(OperatorEnum.StartsWithOperator, chooser.SearchParameters[0].Operator);
            Assert.AreEqual(SortDirectionXML.Descending, chooser.SearchParameters[0].SortDirection);
            Assert.IsTrue(path.EndsWith("Branch.xml"));
        }

        [TestMethod]
        public void ChooserNameLeavingTheLayerFolderIsRefused()
        {
            EnterRequest();
            string path;
            // A name that climbs out of the layer folder with ".." is expected to give no chooser
            // and an empty path, rather than the parsed Environment file.
            Assert.IsNull(GenericLookUpControlHelper.ParseAndLoadChooserXML("../Environment", out path));
            Assert.AreEqual("", path);
        }

        [TestMethod]
        public void ColumnPropertyFallsBackToDefaultUntilSet()
        {
            var model = new GenericLookUpViewModel();
            // Before any set, the supplied default "80" comes back. After SetColumnPropertyValue
            // for the same column and property, the stored "120" wins over that default.
            Assert.AreEqual("80", model.GetColumnPropertyValueOrDefault("Code", "Width", "80"));
            model.SetColumnPropertyValue("Code", "Width", "120");
            Assert.AreEqual("120", model.GetColumnPropertyValueOrDefault("Code", "Width", "80"));
        }

        [TestMethod]
        public void ModelLoaderLetsTheLowerPriorityLayerOverrideAClass()
        {
            EnterRequest();
            // Initialize runs before the lookups. The test layer's GenericLookUpViewModel is then
            // expected to win over a class of the same name, while BaseViewModel stays with the
            // "Common" assembly.
            ModelAssemblyLoader.Initialize();
            Assert.AreEqual(typeof(Layer.GenericLookUpViewModel), ModelAssemblyLoader.GetModelTypeFromLayerMap("GenericLookUpViewModel"));
            Assert.AreEqual("Common", ModelAssemblyLoader.GetModelAssemblyNameForClass("BaseViewModel"));
            Assert.IsFalse(ModelAssemblyLoader.IsModelClassDefinedInAnyAssembly("Utils"));
        }

        [TestMethod]
        public void ControllerLoaderMapsControllersAndRegistersTheirAreas()
        {
            EnterRequest();
            ControllerAssemblyLoader.Initialize();
            Assert.AreEqual(typeof(Layer.BranchController), ControllerAssemblyLoader.GetControllerTypeFromLayerMap("BranchController"));
            // The Sales area from Layer.cs is expected to add its route to the global route table
            // under the name "Sales_default".
            Infrastructure.AreaRegistration.RegisterAll();
            Assert.IsNotNull(RouteTable.Routes["Sales_default"]);
        }

        [TestMethod]
        public void TimedCacheEntryExpiresWithoutAMonitoredFile()
        {
            var cache = new ContextCache();
            // One entry expires five minutes from now and the other a second ago. With no file
            // being watched, only the time decides, so the earlier one reads back as null.
            cache.Put("later", "kept", DateTime.Now.AddMinutes(5));
            cache.Put("earlier", "gone", DateTime.Now.AddSeconds(-1));
            Assert.AreEqual("kept", cache.Get<string>("later"));
            Assert.IsNull(cache.Get<string>("earlier"));
        }

        [TestMethod]
        public void FailedDatabaseReadIsWrappedAndTheMissIsRemembered()
        {
            // A connection string with a two-second connect timeout to a server the test expects
            // the read to fail on.
            var state = new AdoBocState(new BocConfigSection { ConnectionString = "Server=127.0.0.1,1;User ID=x;Password=x;Connect Timeout=2" });
            Assert.ThrowsException<MilerelPersistenceException>(() => state.Get<string>("key"));
            // The second read of the same key is expected to return null instead of throwing
            // again, because the failed key is remembered.
            Assert.IsNull(state.Get<string>("key"));
        }

        [TestMethod]
        public void MergeOverwritesOnlyWhenAllowed()
        {
            var first = new Dictionary<string, string> { { "a", "1" } };
            // Without allowOverwrite, "a" keeps "1" and the new key "b" is added. The later Merge
            // with allowOverwrite true replaces "a" with "2".
            first.Merge(new Dictionary<string, string> { { "a", "2" }, { "b", "3" } });
            Assert.AreEqual("1", first["a"]);
            Assert.AreEqual("3", first["b"]);
            first.Merge(new Dictionary<string, string> { { "a", "2" } }, allowOverwrite: true);
            Assert.AreEqual("2", first["a"]);
        }

        [TestMethod]
        public void ProfileImageWithoutConfiguredPathUsesTheImagesFolder()
        {
            // Pins the exact strings: id 42 with "I" gives a root-relative file under
            // Content/images, and id 0 with "t" gives the relative default committee image.
            Assert.AreEqual("/Content/images/42.profile.png", Utils.GetImageUrl(42, "I"));
            Assert.AreEqual("../Content/images/default_committee.svg", Utils.GetImageUrl(0, "t"));
        }

        [TestMethod]
        public void ClaimHelpersReadTheSignInClaims()
        {
            // The IsSuperUser claim holds "y", which GetIsSuperUser is expected to read as false.
            // With no OrgId claim, GetOrgId gives null rather than throwing.
            var identity = new ClaimsIdentity(new[] { new Claim("UserId", "U1"), new Claim("IsSuperUser", "y") });
            Assert.AreEqual("U1", identity.GetUserId());
            Assert.IsFalse(identity.GetIsSuperUser());
            Assert.IsNull(identity.GetOrgId());
        }
    }
}
