/*
 * Wraps a list of LookUpTypeViewModel entries together with a default code.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace Milerel.Web.Models.Core
{
    /// <summary>
    /// Model class to encapsulate collection of LookUpTypeViewModel.
    /// </summary>
    [Serializable]
    [DataContract]
    public class LookUpTypeViewModelColl : BaseControlViewModel
    {
        public LookUpTypeViewModelColl()
        {
            // The list starts empty, so callers can add entries without a null check.
            Collection = new List<LookUpTypeViewModel>();
        }

        /// <summary>
        /// Utility.CopyValues leaves this list unchanged, because lists of LookUpTypeViewModel go
        /// to the string-list path, which acts only on List&lt;string&gt;.
        /// </summary>
        public List<LookUpTypeViewModel> Collection { get; set; }

        public string DefaultCode { get; set; }
    }
}
