/*
 * Filter and paging state for a contact tracking list: state, staff and topic selections, a
 * contact date range, and the rows themselves. None of the lists is initialized here, so each
 * stays null until set.
 */
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Models.Core;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Generated.CRM360
{
    [Serializable]
    public class ConstituentContactTrackingList : ModuleContext
    {
        public string StateFilter { get; set; }

        public string AssignedToSelectedValue { get; set; }

        public string SelectedTopicValue { get; set; }

        public List<LookUpTypeViewModel> StaffAssignedList { get; set; }

        public List<LookUpTypeViewModel> Topics { get; set; }

        /// <summary>
        /// ContactDateFrom and ContactDateTo are non-nullable DateTime values, so an unset bound
        /// reads as DateTime.MinValue rather than null.
        /// </summary>
        public DateTime ContactDateFrom { get; set; }

        public DateTime ContactDateTo { get; set; }

        public bool HasMoreItems { get; set; }

        public int MaxItemsCount { get; set; }

        public List<ConstituentContactTrackingListItem> Items { get; set; }

        public bool DateFilterCleared { get; set; }
    }
}
