/*
 * Holds header details for one constituent: name, id, type and primary job title, plus an alert
 * message. All of them are plain strings with no mapping attribute.
 */
using System;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Attributes;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public partial class DetailViewModel : BaseViewModel
    {
        public string ConstituentName { get; set; }
        public string ConstituentId { get; set; }
        public string ConstituentType { get; set; }
        public string PrimaryJobTitle { get; set; }
        public string AlertMessage { get; set; }
    }
}
