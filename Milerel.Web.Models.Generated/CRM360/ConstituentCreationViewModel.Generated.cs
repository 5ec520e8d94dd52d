/*
 * Wraps an individual name-and-address model together with a master customer id length. Nothing
 * here sets either, so they start as null and 0.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Models;


namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view ConstituentCreation
	/// </summary>
	public class ConstituentCreationViewModel : BaseViewModel 
	{
		public IndividualNameAndAddressViewModel IndividualNameAndAddressVm { get; set; }

		public int MasterCustomerIdLength {get; set;}
	}
}
