/*
 * Plain view model that holds a constituent alias as a search name and an alias code, on top of
 * BaseViewModel.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Models;


namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view ConstituentAlias
	/// </summary>
	public class ConstituentAliasViewModel : BaseViewModel 
	{
		public string SearchName {get; set;}

		public string AliasCode {get; set;}

	}
}
