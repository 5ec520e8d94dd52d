/*
 * A flat, serializable record of one communication. It holds type, location and country code, one
 * formatted phone or email string, and three flags, with no ApiMap attributes applied.
 */
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Generated.CRM360
{
    [Serializable]
    public class CommunicationInfoVM : BaseViewModel
    {
        public String Type { get; set; }
        public String Location { get; set; }
        public String CountryCode { get; set; }
        public String Formatted_Phone_Email { get; set; }
        public Boolean IsPrimary { get; set; }
        public Boolean IsWebRecord { get; set; }
        public Boolean IsEmailRecord { get; set; }
    }
}
