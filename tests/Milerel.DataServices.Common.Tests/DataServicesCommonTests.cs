/*
 * Unit tests for three DataServices.Common helpers: the message BusinessException builds, how
 * APIVersionController.IsCompatible compares a version label, and how MilerelApiParams.CleanUp
 * escapes filter values.
 */
using System;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.DataServices.Common.Exceptions;
using Milerel.DataServices.Common.Interfaces;
using Milerel.DataServices.Common.MilerelAPIIntegration;

namespace Milerel.DataServices.Common.Tests
{
    [TestClass]
    public class DataServicesCommonTests
    {
        [TestMethod]
        public void BusinessExceptionCarriesTheFriendlyMessageAsXml()
        {
            var exception = new BusinessException("insert failed", "Please try again");

            Assert.AreEqual("insert failed", exception.ShortMessage);
            // Message carries the friendly text inside a ValidationMessage XML element, while
            // ShortMessage keeps the first argument as plain text.
            StringAssert.Contains(exception.Message, "<ValidationMessage Message=\"Please try again\" />");
        }

        [TestMethod]
        public void IsCompatibleComparesTheLabelAsFloorOrCeiling()
        {
            // Label "7.4" against 7.5: by default it is a floor, so 7.5 passes; with true it is a
            // ceiling, so 7.5 is above it and fails.
            Assert.IsTrue(APIVersionController.IsCompatible("7.4", new Version(7, 5)));
            Assert.IsFalse(APIVersionController.IsCompatible("7.4", new Version(7, 5), true));
            // An empty label throws ArgumentNullException, not the broader ArgumentException.
            Assert.ThrowsException<ArgumentNullException>(() => APIVersionController.IsCompatible("", new Version(7, 5)));
        }

        [TestMethod]
        public void CleanUpKeepsAFilterValueWithAnApostropheEscapedOnce()
        {
            var parameters = new MilerelApiParams();
            parameters.Filters.Add(new MilerelApiFilterParam { ColumnName = "LAST_NAME", FilterOperator = "Equals", Value = "O'Brien" });

            parameters.CleanUp();

            // One apostrophe becomes exactly two, so CleanUp doubles it once and does not double
            // it again.
            Assert.AreEqual("O''Brien", parameters.Filters[0].Value);
        }
    }
}
