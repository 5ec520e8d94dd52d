/*
 * Checkbox control description for the generic lookup screen, with ControlType fixed as
 * "CheckBox"; ControlValue is nullable, so it can be unset as well as true or false.
 */
#region

using System;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;

#endregion using directives

namespace Milerel.Web.Models.Shared.Chooser
{
    [Serializable]
    public class GenericLookUpCheckBoxControlInfoViewModel : GenericLookUpBaseControlInfoViewModel
    {
        public Boolean? ControlValue { get; set; }

        public string Label { get; set; }

        public override string ControlType
        {
            get { return "CheckBox"; }
        }
    }
}
