/*
 * Criteria for a CRM360 customer search, with drop-down lookup lists that runtime serialization
 * skips (NonSerialized).
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.Shared.Search.CRM360
{
    [Serializable]
    public class CRM360SearchVM : BaseSearchVM
    {
        [NonSerialized]
        public List<LookUpTypeViewModel> CustomerClassList;
        [NonSerialized]
        public List<LookUpTypeViewModel> CountryList;
        [NonSerialized]
        public List<LookUpTypeViewModel> BranchList;
        [NonSerialized]
        public List<LookUpTypeViewModel> CustomerStatusList;

        public string SearchString { get; set; }

        public string SearchPhone { get; set; }

        public string SearchMCID { get; set; }

        public string CustomerClass { get; set; }

        public string SearchEmail { get; set; }

        public string SearchCountry { get; set; }

        public string SearchMiddleName { get; set; }

        /// <summary>
        /// This is a non-nullable DateTime, so an unset birth date reads as DateTime.MinValue
        /// rather than null.
        /// </summary>
        public DateTime SearchBirthDate { get; set; }

        public string SearchBranch { get; set; }

        public string SearchStatus { get; set; }
    }
}
