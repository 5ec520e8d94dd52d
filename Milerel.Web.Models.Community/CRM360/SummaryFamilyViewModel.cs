/*
 * Holds family rows as an enumerable, plus a list of issue messages. Both start null.
 */
using Milerel.Web.Common.Models;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Community.CRM360
{
    [Serializable]
    public class SummaryFamilyViewModel : BaseViewModel
    {
        public IEnumerable<SummaryFamilyItemViewModel> Items { get; set; }

        public List<string> Issues { get; set; }
    }
}
