/*
 * Date picker control description for the generic lookup screen, with ControlType fixed as
 * "DatePicker"; ControlValue is a nullable DateTime, so it can hold no date, and DateTimeFormat is
 * kept as a string.
 */
#region

using System;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;

#endregion using directives

namespace Milerel.Web.Models.Shared.Chooser
{
    [Serializable]
    public class GenericLookUpDatePickerControlInfoViewModel : GenericLookUpBaseControlInfoViewModel
    {
        public DateTime? ControlValue { get; set; }

        public string DateTimeFormat { get; set; }

        public override string ControlType
        {
            get { return "DatePicker"; }
        }

        public string LabelTextId { get; set; }

        public string LabelText { get; set; }
    }
}
