/*
 * Builds a constituent profile from three small parts, address, communication channels and name
 * info, plus the empty demographics model. ConstituentProfileInfoViewModel holds each part in its
 * own slot.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.TestGenerated.DemoCRM360
{
    [Serializable]
    public class ConstituentAddressInfoViewModel : BaseViewModel
    {
        public string FormattedAddress { get; set; }
    }

    [Serializable]
    public class ConstituentCommunicationViewModel : BaseViewModel
    {
        /// <summary>
        /// These are public fields, not properties, so reflection finds them through GetFields
        /// rather than GetProperties; the same holds for the name-info members below.
        /// </summary>
        public string Email;
        public string Phone;
        public string Mobile;
        public string Website;
        public string Fax;
    }

    [Serializable]
    public class ConstituentNameInfoViewModel : BaseViewModel
    {
        public string LabelName;
        public string MasterCustomerId;
        public string CustomerClass;
    }

    [Serializable]
    public class ConstituentProfileInfoViewModel : BaseViewModel
    {
        public ConstituentNameInfoViewModel ConstituentNameInfoView { get; set; }
        public ConstituentAddressInfoViewModel ConstituentAddressInfoView { get; set; }
        public ConstituentCommunicationViewModel ConstituentCommunicationInfoView { get; set; }
        public ConstituentDemographicsViewModel ConstituentDemographicsInfoView { get; set; }
    }
}
