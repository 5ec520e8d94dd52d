/*
 * Date report parameter control whose nullable value is the explicitly set date if any, else
 * DefaultValue parsed as a date, else null.
 */
using System;

namespace Milerel.Web.Models.Generated.Reporting
{
    [Serializable]
    public class ReportDateControlType : ReportBaseControlType
    {
        Nullable<DateTime> _controlValue = null;

        public override string ControlType
        {
            get { return "DateType"; }
        }

        public Nullable<DateTime> ControlValue
        {
            get
            {
                DateTime returnValue = DateTime.MinValue;
                // A set value, even DateTime.MinValue, wins over DefaultValue.
                if (this._controlValue != null)
                {
                    return new DateTime?(_controlValue.Value);
                }
                else if (!string.IsNullOrEmpty(this.DefaultValue))
                {
                    // DateTime.TryParse follows the current culture, so how day and month order in
                    // the default text is read depends on the server's culture; text that does not
                    // parse gives null.
                    if (DateTime.TryParse(this.DefaultValue, out returnValue))
                    {
                        return new DateTime?(returnValue);
                    }
                    else
                    {
                        return null;
                    }
                }
                return null;
            }
            set
            {
                this._controlValue = value;
            }
        }
    }
}
