/*
 * Holds a short option name and sub-name on top of the inherited ModuleContext. Unlike most models
 * in this namespace, it is not marked Serializable.
 */
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;


namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view ConstituentOptin
	/// </summary>
	public class ConstituentOptinViewModel : Contexts.ModuleContext 
	{
		public string OptionShortName {get; set;}

		public string OptionShortSubName {get; set;}

	}
}
