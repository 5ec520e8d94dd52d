/*
 * Holds one communication entry. Most properties carry an ApiMap key that differs from the
 * property name: for example, Location is paired with CommLocationCode and IncludeInPrintDirectory
 * with PublishFlag.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Generated.CRM360
{
    [Serializable]
    public class CommunicationDetailViewModel : BaseViewModel
    {
        /// <summary>
        /// Backing field for CommunicationLocations. It has no initializer, so the property returns
        /// null until a list is assigned.
        /// </summary>
        private List<LookUpTypeViewModel> _communicationLocations;

        [ApiMap("CommTypeCode")]
        public String CommunicationType { get; set; }

        [ApiMap("CommLocationCode")]
        public String Location { get; set; }

        [ApiMap("CountryCode")]
        public String CountryCode { get; set; }

        [ApiMap("PublishFlag")]
        public Boolean IncludeInPrintDirectory { get; set; }

        [ApiMap("WebMobileDirectory")]
        public Boolean IncludeInMobileDirectory { get; set; }

        [ApiMap("FormattedPhoneAddress")]
        public String FormattedAddress { get; set; }

        /// <summary>
        /// ApiGuid has no ApiMap attribute, unlike the properties above it.
        /// </summary>
        public string ApiGuid { get; set; }

        /// <summary>
        ///  Use to get lookup values of LocationCodes
        /// </summary>
        public List<LookUpTypeViewModel> CommunicationLocations
        { 
            get
            {
                return _communicationLocations;
            }
            set
            {
                _communicationLocations = value;
            }
        }
    }
}
