/*
 * Text box report parameter control whose value is the set text, or DefaultValue when that text is
 * null or empty.
 */
using System;

namespace Milerel.Web.Models.Generated.Reporting
{
    [Serializable]
    public class ReportTextBoxControlType : ReportBaseControlType
    {
        private string _controlValue;

        public override string ControlType
        {
            get { return "TextBoxType"; }
        }

        public string ControlValue
        {
            get
            {
                // An empty string set explicitly also falls back to DefaultValue, so a box with a
                // default cannot be cleared to blank.
                return !(string.IsNullOrEmpty(this._controlValue))
                ? this._controlValue
                : this.DefaultValue;
            }
            set
            {
                this._controlValue = value;
            }
        }
    }
}
