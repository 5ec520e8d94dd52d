/*
 * Tests for the Logger wrapper over NLog: how the "logger2" layout renderer formats names and
 * context, what the site NLog.config writes to its file, how the current-class logger is named,
 * and the format of ShortUID values. Configure registers the renderer and replaces the global NLog
 * configuration with a single memory target, so each test that uses it starts with empty Logs. The
 * file test loads NLog.config instead and flushes before it reads the file.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.Logging;
using NLog.Config;
using NLog.Targets;
using System;
using System.IO;
using System.Linq;

namespace Milerel.Logging.Tests
{
    [TestClass]
    public class LoggerTests
    {
        /// <summary>
        /// ToString joins org, unit and user with "|", which the first test expects to see in front
        /// of the message.
        /// </summary>
        private sealed class Context : Common.Core.IBusinessContext
        {
            public string UserId => "ADMIN";
            public string OrgId => "ORG";
            public string OrgUnitId => "UNIT";
            public string DatabaseId => "";
            public string ActivityId => "";
            public override string ToString() => OrgId + "|" + OrgUnitId + "|" + UserId;
        }

        private static MemoryTarget Configure(string layout)
        {
            // Registered before the configuration is built, so layouts using "${logger2...}"
            // resolve.
            ConfigurationItemFactory.Default.LayoutRenderers.RegisterDefinition("logger2", typeof(LoggerNameLayoutRenderer2));
            var target = new MemoryTarget { Layout = layout };
            var config = new LoggingConfiguration();
            config.AddRuleForAllLevels(target);
            // Assigning the configuration discards whatever an earlier test set up.
            NLog.LogManager.Configuration = config;
            return target;
        }

        [TestMethod]
        public void ContextLineIsWrittenThroughOwnLayoutRenderer()
        {
            var target = Configure("${logger2:shortName=true}|${level}|${message}");
            Logger logger = LogManager.GetLogger("Milerel.API.Core.Order");
            logger.Warn(new Context(), "saved {0}", new object[] { 42 });
            // shortName=true turns "Milerel.API.Core.Order" into "Order"; then come the context
            // "ORG|UNIT|ADMIN", a comma and space, and the formatted message "saved 42".
            Assert.AreEqual("Order|Warn|ORG|UNIT|ADMIN, saved 42", target.Logs[0]);
        }

        [TestMethod]
        public void FixedLengthPadsShortNamesAndAbbreviatesLongOnes()
        {
            var target = Configure("${logger2:fixedLength=12}");
            LogManager.GetLogger("App.Main").Debug("x");
            LogManager.GetLogger("Company.Module.Worker").Debug("x");
            LogManager.GetLogger("NoDotsButLongName").Debug("x");
            // At 12 characters: "App.Main" (8) is padded with four spaces; "Company.Module.Worker"
            // becomes "Com" + "..." + "Worker" (3+3+6); "NoDotsButLongName" has no dot, so it is
            // cut to its first 12 characters.
            CollectionAssert.AreEqual(new[] { "App.Main    ", "Com...Worker", "NoDotsButLon" }, target.Logs.ToArray());
        }

        [TestMethod]
        public void SiteConfigurationWritesErrorsWithTheirExceptionToTheLogFile()
        {
            NLog.LogManager.Configuration = new XmlLoggingConfiguration("NLog.config");
            LogManager.GetLogger("Milerel.Web.Repositories.ReportingRepository").Error("report failed", new InvalidOperationException("no handler"));
            // Flushes so the file target has written the entry before the file is read.
            NLog.LogManager.Flush();
            string log = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App_Data", "milerel.log"));
            // The expected line is the upper-case level, the short logger name, the message, then
            // the exception type and its message.
            StringAssert.Contains(log, "ERROR ReportingRepository report failed System.InvalidOperationException: no handler");
        }

        [TestMethod]
        public void CurrentClassLoggerIsNamedAfterCaller()
        {
            Assert.AreEqual(typeof(LoggerTests).FullName, LogManager.GetCurrentClassLogger().Name);
        }

        [TestMethod]
        public void ShortUidIsSevenBase32Characters()
        {
            StringAssert.Matches(ShortUID.NewUID(), new System.Text.RegularExpressions.Regex("^[2-9A-HJ-NP-Z]{7}$"));
        }
    }
}
