/*
 * Splits a constituent summary into two parts, held by ConstituentSummaryViewModel: an overview of
 * balances, transaction amounts and scores, and an empty involvement part.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.TestGenerated.DemoCRM360
{
    [Serializable]
    public class SummaryInvolvementViewModel : BaseViewModel
    {
       
    }
    [Serializable]
    public class SummaryOverviewViewModel : BaseViewModel
    {
        /// <summary>
        /// All seven values are decimal and start at 0, so an unset value reads the same as a real
        /// zero.
        /// </summary>
        public decimal CurrentBalance { get; set; }
        public decimal TotalBalance { get; set; }
        public decimal ProformaBalance { get; set; }
        public decimal YTDTransactionsAmount { get; set; }
        public decimal LifeTimeTransactionsAmount { get; set; }
        public decimal YTDScore { get; set; }
        public decimal LifeTimeScore { get; set; }
    }
    [Serializable]
    public class ConstituentSummaryViewModel : BaseViewModel
    {
        public SummaryOverviewViewModel SummaryOverviewView { get; set; }
        public SummaryInvolvementViewModel SummaryInvolvementView { get; set; }

    }
}
