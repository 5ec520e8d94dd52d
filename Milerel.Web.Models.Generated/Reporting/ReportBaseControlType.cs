using System;
using Milerel.Web.Models.Shared;

namespace Milerel.Web.Models.Generated.Reporting
{
    [Serializable]
    public class ReportBaseControlType : BaseSharedViewModel
    {
        /// <summary>
        /// Controls start enabled, so IsEnable must be cleared explicitly to disable one.
        /// </summary>
        public ReportBaseControlType()
        {
            IsEnable = true;
          
            ApiAttributes = new System.Collections.Generic.Dictionary<string, System.Collections.Hashtable>();
        }

        /// <summary>
        /// Gets or sets the data value.
        /// </summary>
        /// <value>The data value.</value>
        public string DataValueType { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether this instance is enable.
        /// </summary>
        /// <value><c>true</c> if this instance is enable; otherwise, <c>false</c>.</value>
        public bool IsEnable { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether this instance is read only.
        /// </summary>
        /// <value><c>true</c> if this instance is read only; otherwise, <c>false</c>.</value>
        public bool IsReadOnly { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether this instance is required.
        /// </summary>
        /// <value><c>true</c> if this instance is required; otherwise, <c>false</c>.</value>
        public bool IsRequired { get; set; }

        /// <summary>
        /// Gets or sets the name.
        /// </summary>
        /// <value>The name.</value>
        public string Name { get; set; }

        /// <summary>
        /// Gets or sets the name of the org.
        /// </summary>
        /// <value>The name of the org.</value>
        public string OrgName { get; set; }

        /// <summary>
        /// Gets or sets Name of the source field.
        /// </summary>
        /// <value>The name of the source field.</value>
        public string SourceFieldName { get; set; }

        /// <summary>
        /// Subclasses fall back to this string when no value was set. The text and chooser controls
        /// return it as is, the checkbox parses true, false or Y, and the date control uses
        /// DateTime.TryParse.
        /// </summary>
        public string DefaultValue { get; set; }

        public string ToolTip { get; set; }

        /// <summary>
        /// Each subclass overrides this with its own fixed name, and the base returns "LableType".
        /// Code comparing control names must use these exact strings.
        /// </summary>
        public virtual string ControlType
        {
            get { return "LableType"; }
        }

        public bool IsAdvanceParam { get; set; }


        public string LabelText { get; set; }
    }

    [Serializable]
    public class ReportChooserControlType : ReportBaseControlType
    {
        private string _controlValue;

        public override string ControlType
        {
            get { return "ChooserType"; }
        }

        public bool IsMultiSelect { get; set; }

        public string ChooserName { get; set; }

        /// <summary>
        /// An empty string counts as unset and falls back to DefaultValue. With DefaultValue "ALL",
        /// setting "" still reads back "ALL".
        /// </summary>
        public string ControlValue
        {
            get
            {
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
