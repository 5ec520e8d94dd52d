/*
 * Criteria for a facility access search. Along with the name, phone and branch filters it carries
 * mode, segmentation, query size and detail settings. The branch lookup list is not serialized.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.Shared.Search.FacilityAccess
{
    [Serializable]
    public class FacilityAccessSearchVM : BaseSearchVM
    {
        [NonSerialized]
        public List<LookUpTypeViewModel> BranchList;

        public string SearchString { get; set; }

        public string SearchName { get; set; }

        public string SearchMCID { get; set; }

        public string SearchFirstName { get; set; }

        public string SearchLastName { get; set; }

        public string SearchPrimaryPhone { get; set; }

        public string SearchBranch { get; set; }

        public string Mode { get; set; }

        public string Segmentation { get; set; }

        /// <summary>
        /// Declared as a long, so a limit left unset stays 0.
        /// </summary>
        public long MaxQuerySize { get; set; }

        public string CompleteDetails { get; set; }
    }
}
