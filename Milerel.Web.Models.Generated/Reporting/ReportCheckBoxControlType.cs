/*
 * Check box report parameter control whose value is the explicitly set bool if there is one, else
 * the DefaultValue text read as a bool, else false.
 */
using System;

namespace Milerel.Web.Models.Generated.Reporting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class ReportCheckBoxControlType : ReportBaseControlType
    {
        private Nullable<bool> _controlValue = null;

        public override string ControlType
        {
            get { return "CheckBoxType"; }
        }

        public bool ControlValue
        {
            get
            {
                bool returnValue = false;
                // A set value, true or false, always wins over DefaultValue.
                if (this._controlValue != null)
                {
                    return _controlValue.Value;
                }

                if (!string.IsNullOrEmpty(this.DefaultValue))
                {
                    // bool.TryParse accepts True or False in any letter case, so "true" gives
                    // true.
                    if (bool.TryParse(this.DefaultValue, out returnValue))
                    {
                        return returnValue;
                    }
                    // Only Y, in either case, also means true; other text such as N or 1 ends as
                    // false, because the failed TryParse already set returnValue to false.
                    switch (this.DefaultValue.ToUpper())
                    {
                        case "Y":
                            returnValue = true;
                            break;
                    }
                }
                return returnValue;
            }
            set
            {
                this._controlValue = value;
            }
        }
    }
}
