/*
 * Flat summary of one constituent for display: nested overview and involvement models plus name,
 * contact, address, engagement and billing fields. No constructor is declared, so the nested
 * models and strings start null and the numbers and flags start at 0 and false.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Models;


namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view ConstituentSummary
	/// </summary>
	[Serializable]
	public class ConstituentSummaryViewModel : BaseViewModel 
	{
		public SummaryOverviewViewModel SummaryOverviewView { get; set; }

		public SummaryInvolvementViewModel SummaryInvolvementView { get; set; }

		public bool BillPrimaryEmployerFlag {get; set;}

		public string ImageUrl {get; set;}

		public string WebLogin {get; set;}

		public bool IsConstituentWebCredentialsCreated {get; set;}

		public string ConstituentName {get; set;}

		public string TitleName {get; set;}

		public string MasterCustomerId {get; set;}

		public string ConstituentClass {get; set;}

		public string PrimaryJobTitle {get; set;}

		public string PrimaryEmailAddress {get; set;}

		public string PrimaryPhone {get; set;}

		public string PrimaryUrl {get; set;}

		public string PrimaryUrlCommLocation {get; set;}

		public string FacebookUrl {get; set;}

		public string TwitterUrl {get; set;}

		public string LinkedInUrl {get; set;}

		public string PrimaryContact {get; set;}

		public string PrimaryContactMasterCustomerId {get; set;}

		/// <summary>
		/// Forms a master/sub id pair with PrimaryContactMasterCustomerId; the default bill-to pair
		/// below keeps both halves as strings instead.
		/// </summary>
		public int PrimaryContactSubCustomerId {get; set;}

		public string FormattedAddress {get; set;}

		public bool IsBadAddress {get; set;}

		/// <summary>
		/// Text, not DateTime, so any formatting happens before the value is stored here.
		/// </summary>
		public string OverviewUpdateDate {get; set;}

		/// <summary>
		/// A string, while Relationships below is an int; the two are set independently and nothing
		/// here keeps them equal.
		/// </summary>
		public string RelationshipCount {get; set;}

		public string PrimaryEmployerName {get; set;}

		public string PrimaryMobilePhone {get; set;}

		public bool IsAccountDisabled {get; set;}

		public string MembershipStatus {get; set;}

		/// <summary>
		/// Both engagement scores are plain ints, so an unset score reads as 0.
		/// </summary>
		public int EngagementScoreThisYear {get; set;}

		public int EngagementTotalScore {get; set;}

		public string PreferredMethod {get; set;}

		public string RecordType {get; set;}

		public string Gender {get; set;}

		/// <summary>
		/// Age is held as text, so any comparison on it compares strings.
		/// </summary>
		public string Age {get; set;}

		public int Relationships {get; set;}

		public string DefaultBillTo {get; set;}

		public string DefaultBillToMcid {get; set;}

		public string DefaultBillToScid {get; set;}

		public bool ChildAge18 {get; set;}

		public bool CanCreateSSOLogin {get; set;}

		public bool Useconstituentimages {get; set;}

		public string CustomerStatusText {get; set;}

	}
}
