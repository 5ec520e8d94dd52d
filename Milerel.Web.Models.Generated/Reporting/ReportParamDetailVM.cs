/*
 * Definition of one report parameter: names, caption, display order, help text, default, data
 * type, size, lengths, required and read-only flags, control type code, list source, chooser
 * settings and field mappings.
 */
using System;
using Milerel.Web.Models.Shared;

namespace Milerel.Web.Models.Generated.Reporting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class ReportParamDetailVM : BaseSharedViewModel
    {
        public string Name { get; set; }

        public string OrgName { get; set; }

        public string Caption { get; set; }

        public int DisplayOrder { get; set; }

        public string HelpText { get; set; }

        /// <summary>
        /// The check box and date controls parse their own DefaultValue text, so a default meant
        /// for them must be in a form they accept, such as True or Y for a check box.
        /// </summary>
        public string DefaultValue { get; set; }

        public string DataTypeCode { get; set; }

        public string SizeCode { get; set; }

        /// <summary>
        /// Length and ParamLength are separate ints, and nothing here relates them.
        /// </summary>
        public int Length { get; set; }

        public bool IsRequired { get; set; }

        public string ControlTypeCode { get; set; }

        public string ListSql { get; set; }

        public string ChooserName { get; set; }

        public bool IsMultiSelect { get; set; }

        public string DataFieldName { get; set; }

        public string ApiPropertyName { get; set; }

        public bool IsReadOnly { get; set; }

        public int ParamLength { get; set; }

        public bool IsAdvanceParam { get; set; }
    }
}
