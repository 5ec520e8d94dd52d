/*
 * Stateless helpers for shared view models. One copies answered question responses between issue
 * lists, one pushes posted form values into lookup control models by control type, one looks up
 * code lists without a missing-key failure, and one formats placeholder text for a blank address.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared.Chooser;
using Milerel.Web.Models.Shared.ValidationIssues;

namespace Milerel.Web.Models.Shared
{
    public static class Utility
    {
        /// <summary>
        /// Matches issues by IssueKey and copies only SelectedResponse. The copy happens only when
        /// the source issue is a QuestionIssueViewModel, and the matching target must then also be
        /// one, or the cast throws. Source issues with no match are skipped, and where the target
        /// holds duplicate keys only the first match is updated.
        /// </summary>
        public static void CopyValidationResponses(List<BaseIssueViewModel> source, List<BaseIssueViewModel> target)
        {
            foreach (var sIssue in source)
            {
                var tIssue = target.FirstOrDefault(o => o.IssueKey == sIssue.IssueKey);
                if (tIssue != null)
                {
                    if (sIssue is QuestionIssueViewModel)
                    {
                        ((QuestionIssueViewModel)tIssue).SelectedResponse = ((QuestionIssueViewModel)sIssue).SelectedResponse;
                    }
                }
            }
        }


        /// <summary>
        /// Reads the form value named valueFrom and assigns it to the control subtype chosen by
        /// ControlType. It does nothing when the value is empty and no search-button refresh is
        /// asked for. When performSearchBySearchBtnVal is set and currentContextData has a form
        /// collection, the value is taken from there and written back into contextData so both
        /// agree. Values that fail to parse, ControlType strings not listed, and controls of a
        /// different subtype all leave the control unchanged.
        /// </summary>
        public static void UpdateControlValue(this GenericLookUpBaseControlInfoViewModel obj, GenericLookUpViewModel contextData, string valueFrom, bool performSearchBySearchBtnVal, GenericLookUpViewModel currentContextData)
        {
            bool boolValue = default;
            string val = Milerel.Web.Models.Core.Utility.GetValueOrDefault<string, string>(contextData.FormCollection, valueFrom, string.Empty);

            if (!string.IsNullOrEmpty(val) || performSearchBySearchBtnVal)
            {
                if (performSearchBySearchBtnVal)
                { 
                    if (currentContextData != null && currentContextData.FormCollection != null)
                    { 
                        val = Milerel.Web.Models.Core.Utility.GetValueOrDefault<string, string>(currentContextData.FormCollection, valueFrom, string.Empty);
                        contextData.FormCollection[valueFrom] = val;
                    }
                }
                // For a CheckBox, bool.TryParse accepts "True" or "true" and yields true, but a
                // value like "on" fails and leaves the control unchanged.
                switch (obj.ControlType)
                {
                    case "CheckBox":
                        if (bool.TryParse(val, out bool bVal))
                        {
                            if (obj is GenericLookUpCheckBoxControlInfoViewModel)
                            {
                                var checkBox = obj as GenericLookUpCheckBoxControlInfoViewModel;
                                if (checkBox != null) checkBox.ControlValue = bVal;
                            }
                        }
                        break;
                    case "ComboBox":
                        var comboBox = obj as GenericLookUpComboBoxControlInfoViewModel;
                        // ComboBox and TextBox take the raw string, so in the search-button path
                        // they can receive an empty string.
                        if (comboBox != null) comboBox.ControlValue = val;
                        break;
                    case "DatePicker":
                        // DateTime.TryParse uses the current culture's date formats.
                        if (DateTime.TryParse(val, out DateTime dVal))
                        {
                            var dt = obj as GenericLookUpDatePickerControlInfoViewModel;
                            if (dt != null) dt.ControlValue = dVal;
                        }
                        break;
                    case "Radio":
                        // This reparses the value from contextData's form collection instead of
                        // reusing val.
                        var parsed = bool.TryParse(Milerel.Web.Models.Core.Utility.GetValueOrDefault<string, string>(contextData.FormCollection, valueFrom, string.Empty), out boolValue);
                        if (parsed)
                        {
                            var radio = obj as GenericLookUpRadioControlInfoViewModel;
                            if (radio != null) radio.ControlValue = boolValue;
                        }
                        break;
                    case "TextBox":
                        var textBox = obj as GenericLookUpTextBoxControlInfoViewModel;
                        if (textBox != null) textBox.ControlValue = val;
                        break;
                }
            }
        }

        /// <summary>
        /// Returns the stored list itself when the key exists; otherwise it returns a fresh empty
        /// list that is not added to the dictionary.
        /// </summary>
        public static List<LookUpTypeViewModel> GetCodePropDS(this IDictionary<string, List<LookUpTypeViewModel>> dictionary, string key)
        {
            if (dictionary.TryGetValue(key, out List<LookUpTypeViewModel> result))
            {
                return result;
            }

            return new List<LookUpTypeViewModel>();
        }

        /// <summary>
        /// For example, an addressId of 42 gives "BLANK (Address ID 42)".
        /// </summary>
        public static string GetBlankAddressText(long addressId)
        {
            return string.Format("BLANK (Address ID {0})", addressId);
        }
    }
}
