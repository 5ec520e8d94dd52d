/*
 * Text box control description for the generic lookup screen, with ControlType fixed as "TextBox";
 * ControlValue holds the text as a string and is null until set.
 */
#region

using System;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;

#endregion using directives

namespace Milerel.Web.Models.Shared.Chooser
{
    [Serializable]
    public class GenericLookUpTextBoxControlInfoViewModel : GenericLookUpBaseControlInfoViewModel
    {
        public string ControlValue { get; set; }

        public override string ControlType
        {
            get { return "TextBox"; }
        }

        public string LabelTextId { get; set; }

        public string LabelText { get; set; }
    }
}
