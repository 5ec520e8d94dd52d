/*
 * Radio button control description for the generic lookup screen, with ControlType fixed as
 * "Radio"; ControlValue is a non-nullable bool, so it reads false until set.
 */
#region

using System;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;

#endregion using directives

namespace Milerel.Web.Models.Shared.Chooser
{
    [Serializable]
    public class GenericLookUpRadioControlInfoViewModel : GenericLookUpBaseControlInfoViewModel
    {
        public Boolean ControlValue { get; set; }

        public string Label { get; set; }

        public override string ControlType
        {
            get { return "Radio"; }
        }

        public string RadioGroupName { get; set; }
    }
}
