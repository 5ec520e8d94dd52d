/*
 * Serializable view model listing BranchModel entries with a count, a more-branches flag, a return
 * URL and a single-branch auto-create flag; Branches starts null.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace Milerel.Web.Models.Core
{
    [Serializable]
    [DataContract]
    public class BranchChooserModel : BaseControlViewModel
    {
        public List<BranchModel> Branches { get; set; }

        public bool HasMoreBranches { get; set; }

        public string ReturnUrl { get; set; }

        public bool IsSingleBranchAutoCreateBatch { set; get; }

        public int BranchCount { get; set; }
    }
}
