/*
 * Extends the shared product search result with default start and end masks, a level, a record
 * type code and its text, a renewable flag and a member group; none of them carries a mapping
 * attribute.
 */
using System;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Attributes;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public partial class MBRProductSearchResult : BaseProductSearchResult
    {
        public string DefaultStartMask { get; set; }
        public string DefaultEndMask { get; set; }
        public string Level1 { get; set; }
        public string RecordTypeCode { get; set; }
        public string RecordType { get; set; }
        public bool RenewableFlag { get; set; }
        public string MemberGroup { get; set; }
    }
}
