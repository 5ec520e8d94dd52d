/*
 * Covers how report parameter controls get their ControlValue from DefaultValue. The check box
 * reads "y" or a boolean string as its default until a value is set. The chooser treats empty text
 * as unset, and a date default that does not parse gives null.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.Web.Models.Generated.Reporting;

namespace Milerel.Web.Models.Generated.Tests
{
    [TestClass]
    public class ReportControlTests
    {
        [TestMethod]
        public void CheckBoxReadsItsDefaultAsBooleanOrYUntilSet()
        {
            var box = new ReportCheckBoxControlType { DefaultValue = "y" };
            Assert.IsTrue(box.ControlValue);
            box.DefaultValue = "N";
            Assert.IsFalse(box.ControlValue);
            box.DefaultValue = "True";
            // Once a value is set explicitly, it wins over a default of True.
            box.ControlValue = false;
            Assert.IsFalse(box.ControlValue);
        }

        [TestMethod]
        public void EmptyTextFallsBackToTheDefault()
        {
            var chooser = new ReportChooserControlType { DefaultValue = "ALL", ControlValue = "" };
            Assert.AreEqual("ALL", chooser.ControlValue);
            chooser.ControlValue = "B1";
            Assert.AreEqual("B1", chooser.ControlValue);
        }

        [TestMethod]
        public void DateDefaultThatDoesNotParseGivesNoDate()
        {
            var date = new ReportDateControlType { DefaultValue = "someday" };
            Assert.IsNull(date.ControlValue);
        }
    }
}
