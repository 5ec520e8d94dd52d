/*
 * Checks shared view-model helpers without any web context. It covers how BaseSharedViewModel
 * sorts its Issues, how Utility.CopyValidationResponses matches answers by IssueKey, and how the
 * generic lookup controls read posted values from a GenericLookUpViewModel's FormCollection.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Shared.Chooser;
using Milerel.Web.Models.Shared.ValidationIssues;
using System.Collections.Generic;
using System.Linq;

namespace Milerel.Web.Models.Shared.Tests
{
    [TestClass]
    public class SharedModelTests
    {
        [TestMethod]
        public void IssuesSplitIntoErrorsAndQuestionsByType()
        {
            var vm = new BaseSharedViewModel();
            vm.Issues.Add(new ErrorIssueViewModel());
            vm.Issues.Add(new GradeIssueViewModel());
            vm.Issues.Add(new AddressIssueViewModel());
            // The ErrorIssueViewModel counts as an error, while the grade and address issues both
            // count as questions, so the three issues split into 1 and 2.
            Assert.AreEqual(1, vm.ErrorIssues.Count());
            Assert.AreEqual(2, vm.QuestionIssues.Count());
        }

        [TestMethod]
        public void ValidationAnswersAreCarriedToTheIssueWithTheSameKey()
        {
            var source = new List<BaseIssueViewModel> { new QuestionIssueViewModel { IssueKey = "K1", SelectedResponse = "Yes" } };
            var other = new QuestionIssueViewModel { IssueKey = "K2" };
            var same = new QuestionIssueViewModel { IssueKey = "K1" };
            // Only the target whose IssueKey matches a source key (K1) gets that response. K2 has
            // no match and stays null.
            Utility.CopyValidationResponses(source, new List<BaseIssueViewModel> { other, same });
            Assert.AreEqual("Yes", same.SelectedResponse);
            Assert.IsNull(other.SelectedResponse);
        }

        [TestMethod]
        public void PostedValueIsParsedByControlTypeAndBadTextLeavesTheControl()
        {
            var form = new GenericLookUpViewModel();
            form.FormCollection["Status"] = "A";
            form.FormCollection["From"] = "not a date";
            var combo = new GenericLookUpComboBoxControlInfoViewModel();
            var date = new GenericLookUpDatePickerControlInfoViewModel();
            // With the search-button flag false and no current form, each control reads its own
            // key from the posted form. The combo box keeps "A", and the date picker, which cannot
            // parse its text, keeps no value.
            combo.UpdateControlValue(form, "Status", false, null);
            date.UpdateControlValue(form, "From", false, null);
            Assert.AreEqual("A", combo.ControlValue);
            Assert.IsNull(date.ControlValue);
        }

        [TestMethod]
        public void SearchButtonTakesTheCurrentFormValueAndWritesItBack()
        {
            var posted = new GenericLookUpViewModel();
            var current = new GenericLookUpViewModel();
            current.FormCollection["Active"] = "true";
            var radio = new GenericLookUpRadioControlInfoViewModel();
            // With the flag true, the value comes from the current form ("true" here) and is also
            // written into the posted form's collection.
            radio.UpdateControlValue(posted, "Active", true, current);
            Assert.IsTrue(radio.ControlValue);
            Assert.AreEqual("true", posted.FormCollection["Active"]);
        }
    }
}
