/*
 * Tests a plug-in only through its contract. Run wraps one parameter in a process context with
 * fixed plug-in, activity and organisation values and returns whatever DoProcess gives back, so
 * each test varies just the parameter and checks the result or the exception that escapes.
 */
using System;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.Contract;

namespace Milerel.Sample.Plugin.Tests
{
    [TestClass]
    public class SampleClassTests
    {
        private static object Run(object parameter)
        {
            // A new instance on every call, so nothing carries over from one call to the next.
            IPluginContract plugin = new SampleClass();
            return plugin.DoProcess(new ProcessContext { PluginName = "Sample", ActivityName = "Check", Parameter = parameter, BusinessContext = new BusinessContext { OrgId = "ORG" } });
        }

        [TestMethod]
        public void ProcessAnswersYesCaseInsensitively()
        {
            Assert.AreEqual(true, Run("YeS"));
            Assert.AreEqual(false, Run("no"));
        }

        [TestMethod]
        public void ProcessRethrowsWhenParameterIsNotText()
        {
            Assert.ThrowsException<InvalidCastException>(() => Run(7));
            Assert.ThrowsException<NullReferenceException>(() => Run(null));
        }
    }
}
