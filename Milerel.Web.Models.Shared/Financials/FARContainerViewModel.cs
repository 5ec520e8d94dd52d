using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared.Search;
using System;

namespace Milerel.Web.Models.Shared.Financials
{
    /// <summary>
    /// Display toggles for the financial controls hosted in one container; a null value leaves the
    /// choice to the control.
    /// </summary>
    [Serializable]
    public class FARContainerViewModel : BaseSharedViewModel
    {
        /// <summary>
        /// Toggles whether to show header in AddOrderControl
        /// </summary>
        public bool? ShowHeader { get; set; }

        /// <summary>
        /// Toggles whether to show selected lines in PayOpenBalanceControl
        /// </summary>
        public bool? ShowPayOpenBalanceSelectedLines { get; set; }

        /// <summary>
        /// Toggles whether to show order module buttons in pay open balance
        /// </summary>
        public bool? ShowOrderModuleButtons { get; set; }
    }
}
