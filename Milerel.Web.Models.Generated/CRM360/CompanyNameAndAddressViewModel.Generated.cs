/*
 * Adds company fields to the constituent name-and-address model. Because it derives from that
 * model, it inherits the base constructor's setup of the address placeholder, the class list and
 * the parent-search objects.
 */
using System;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared.CustomerAddress;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view CompanyNameAndAddress
	/// </summary>
	[Serializable]
	public class CompanyNameAndAddressViewModel : ConstituentNameAndAddressViewModel 
	{


		/// <summary>
		/// Tagged with the ApiMap name LastName, not a company-specific name.
		/// </summary>
		[ApiMap("LastName")]
		public string CompanyName {get; set;}

		[ApiMap("FirstName")]
		public string Prefix {get; set;}

		
		/// <summary>
		/// Nullable, so an unset value stays null rather than false.
		/// </summary>
		public bool? IsCommunicationRecordToBeCreated {get; set;}

	}
}
