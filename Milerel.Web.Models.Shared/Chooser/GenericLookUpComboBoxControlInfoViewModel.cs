/*
 * Combo box control description for the generic lookup screen, with ControlType fixed as
 * "ComboBox". DataSource holds the lookup items the list offers, DataTextField and DataValueField
 * are plain strings, and ControlValue holds the chosen value as a string.
 */
#region

using System;
using System.Collections.Generic;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;

#endregion using directives

namespace Milerel.Web.Models.Shared.Chooser
{
    [Serializable]
    public class GenericLookUpComboBoxControlInfoViewModel : GenericLookUpBaseControlInfoViewModel
    {
        public string ControlValue { get; set; }

        public string DataTextField { get; set; }

        public string DataValueField { get; set; }

        public string Placeholder { get; set; }

        public List<LookUpTypeViewModel> DataSource { get; set; }

        public override string ControlType
        {
            get { return "ComboBox"; }
        }

        public string LabelTextId { get; set; }

        public string LabelText { get; set; }
    }
}
