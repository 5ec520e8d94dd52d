/*
 * Gathers the constituent detail screen: a display name plus the summary, profile and involvement
 * models, each null until a caller assigns it.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.TestGenerated.DemoCRM360
{
    [Serializable]
    public class DetailViewModel : BaseViewModel
    {
        public string ConstituentName { get; set; }
        public ConstituentSummaryViewModel ConstituentSummaryView { get; set; }
        public ConstituentProfileInfoViewModel ConstituentProfileInfoView { get; set; }
        public ConstituentInvolvementViewModel ConstituentInvolvementView { get; set; }
    }
}
