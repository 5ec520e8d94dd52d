/*
 * Holds one salutation: its type, its text and whether it is the default. IsDefault is a plain
 * bool, so it reads false until set.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Models;


namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view ConstituentSalutation
	/// </summary>
	public class ConstituentSalutationViewModel : BaseViewModel 
	{
		public string SalutationType {get; set;}

		public string Salutation {get; set;}

		public bool IsDefault {get; set;}

	}
}
