/*
 * Criteria for a committee search: free text, MCID, SID, class and status. The class and status
 * lookup lists are not serialized.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.Shared.Search.Committee
{
    [Serializable]
    public class CommitteeSearchVM : BaseSearchVM
    {
        [NonSerialized]
        public List<LookUpTypeViewModel> CommitteeClassList;
        [NonSerialized]
        public List<LookUpTypeViewModel> CommitteeStatusList;

        public string SearchString { get; set; }
        public string SearchMCID { get; set; }
        public string SearchSID { get; set; }
        public string CommitteeClass { get; set; }
        public string CommitteeStatus { get; set; }
    }
}
