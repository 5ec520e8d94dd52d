/*
 * Contact-information form for an individual: lookups for communication locations and countries,
 * defaults for country, location and mask, a result type and message, and one communication detail
 * per channel: phone, mobile, fax, email and web. The constructor creates all five detail models
 * but not the two lookup lists, so those start null.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;


namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view IndividualContactInformation
	/// </summary>
	[Serializable]
	public class IndividualContactInformationViewModel : Contexts.ModuleContext 
	{
		/// <summary>
		/// Public backing fields for CommunicationLocations and Countries, so writing either a
		/// field or its property changes the same list.
		/// </summary>
		public List<LookUpTypeViewModel> _communicationLocations;
		public List<LookUpTypeViewModel> _countries;

		public string RedirectionContext {get; set;}

		public List<LookUpTypeViewModel> CommunicationLocations
		{
			get {
				return this._communicationLocations;
			}
			set {
				this._communicationLocations = value;
			}
		}

		public List<LookUpTypeViewModel> Countries
		{
			get {
				return this._countries;
			}
			set {
				this._countries = value;
			}
		}

		/// <summary>
		/// Kept as a string, so no GUID format is enforced.
		/// </summary>
		public string CustomerContextGuid {get; set;}

		public string DefaultCountry {get; set;}

		public string DefaultLocation {get; set;}

		/// <summary>
		/// Stored as text alongside DefaultCountry; nothing here ties the mask to the chosen
		/// country.
		/// </summary>
		public string DefaultCountryMask {get; set;}

		public ResultType ResultType {get; set;}

		public string ResultMessage {get; set;}

		public CommunicationDetailViewModel PhoneCommunicationDetail { get; set; }

		public CommunicationDetailViewModel MobileCommunicationDetail { get; set; }

		public CommunicationDetailViewModel FaxCommunicationDetail { get; set; }

		public CommunicationDetailViewModel EmailCommunicationDetail { get; set; }

		public CommunicationDetailViewModel WebCommunicationDetail { get; set; }

		public IndividualContactInformationViewModel()
		{
			// Each channel gets its own instance, so editing one never changes another.
			this.PhoneCommunicationDetail = new CommunicationDetailViewModel();
			this.MobileCommunicationDetail = new CommunicationDetailViewModel();
			this.FaxCommunicationDetail = new CommunicationDetailViewModel();
			this.EmailCommunicationDetail = new CommunicationDetailViewModel();
			this.WebCommunicationDetail = new CommunicationDetailViewModel();			
			
		}
	}
}
