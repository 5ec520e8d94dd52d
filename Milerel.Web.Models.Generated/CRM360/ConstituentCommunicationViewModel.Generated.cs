/*
 * View model for a constituent's communications. The constructor starts the list empty, so it can
 * be enumerated before any data is loaded.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Models;


namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view ConstituentCommunication
	/// </summary>
	[Serializable]
	public class ConstituentCommunicationViewModel : BaseViewModel 
	{
		public ConstituentCommunicationViewModel()
		{
			CustomerCommunications = new List<CommunicationInfoVM>();
		}

		public List<CommunicationInfoVM> CustomerCommunications{ get; set; }

		/// <summary>
		/// Holds the chosen filter as text; nothing here applies it to the list.
		/// </summary>
		public string SelectedCommFilter {get; set;}
	}
}
