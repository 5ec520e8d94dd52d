/*
 * Defines the view models for a committee screen: a flat summary of one committee, and the
 * wrappers that place it on a page. MainViewModel sits at the top and combines a search box, a
 * home view that lists recent constituents, and a detail view. The detail view embeds the summary
 * together with a constituent's name, id, type and job title. None of the summary's properties
 * carry ApiMap paths.
 */
#region Namespaces
using System;
using System.Collections.Generic;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared.Search;
#endregion
namespace Milerel.Web.Models.Generated.Committee
{
    [Serializable()]
    public class CommitteeSummaryViewModel : Contexts.ModuleContext
    {        
        #region Public Properties
		public string ImageUrl { get; set; }
    	public string LabelName { get; set; }
		public string CommitteeClassCode { get; set; }
		public string CommitteeClass { get; set; }
		public string CommitteeStatus { get; set; }
		public string CommitteeStatusCode { get; set; }
		public string FormattedAddress { get; set; }
		public string PrimaryPhone { get; set; }
		public string PrimaryMobilePhone { get; set; }
		public string PrimaryEmailAddress { get; set; }
    	public string PrimaryUrl { get; set; }
        public string PrimaryUrlCommLocation { get; set; }
        
        /// <summary>
        /// A plain int, so 0 stands both for a committee with no members and for one whose count
        /// was never set.
        /// </summary>
        public int MembersCount { get; set; }
       
		/// <summary>
		/// These four repeat the contact fields of CommitteePrimaryContactViewModel, flattened
		/// under a PrimaryContact prefix. One summary object therefore carries both the committee's
		/// own contact details and those of its primary contact.
		/// </summary>
		public string PrimaryContactLabelName { get; set; }
		public string PrimaryContactPrimaryPhone { get; set; }
		public string PrimaryContactPrimaryMobilePhone { get; set; }
		public string PrimaryContactPrimaryEmailAddress { get; set; }
		public string LastName {get;set;}

        #endregion
    }

    /// <summary>
    /// Adds no members to BaseViewModel.
    /// </summary>
    [Serializable()]
    public class SummaryViewModel : BaseViewModel
    {

    }

    [Serializable()]
    public class DetailViewModel : BaseViewModel
    {
        public CommitteeSummaryViewModel CommitteeSummaryView { get; set; }

        public string ConstituentName { get; set; }
        public string ConstituentId { get; set; }
        public string ConstituentType { get; set; }
        public string PrimaryJobTitle { get; set; }
        public string AlertMessage { get; set; }
    }

    [Serializable()]
    public class HomeViewModel : BaseViewModel
    {
        public List<RecentConstituent> RecentConstituents { get; set; }
    }

    [Serializable()]
    public class RecentConstituent : BaseViewModel
    {
        public string LabelName { get; set; }      
        public string UserId { get; set; }
        public string MasterCustomerId { get; set; }
        public int SubCustomerId { get; set; }
    }   

    [Serializable()]
    public class MainViewModel : BaseViewModel
    {

        #region Public Properties
        public BaseSearchVM SearchBoxView { get; set; }
        public HomeViewModel HomeView { get; set; }
        public DetailViewModel DetailView { get; set; }

        #endregion
    }
}
