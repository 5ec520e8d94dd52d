/*
 * Holds a committee's primary contact for display, on top of the customer key pair and names
 * inherited from ModuleContext. Most properties carry an ApiMap path, and several of those paths
 * share the PrimaryContactCustomer prefix. FormattedAddress, GenericLookUpViewModel and
 * RedirectToChooser carry no path.
 */
#region Namespaces
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
#endregion
namespace Milerel.Web.Models.Generated.Committee
{
    [Serializable()]
    public class CommitteePrimaryContactViewModel : Contexts.ModuleContext
	{		
		#region Public Properties
		[ApiMap("PrimaryContactCustomer.LabelName")]
		public string LabelName { get; set; }
		[ApiMap("PrimaryContactMasterCustomerId")]
		public string PrimaryContactMasterCustomerId { get; set; }
		/// <summary>
		/// A non-nullable int, so it reads 0 when never set.
		/// </summary>
		[ApiMap("PrimaryContactSubCustomerId")]
		public int PrimaryContactSubCustomerId { get; set; }
		public string FormattedAddress { get; set; }
		[ApiMap("PrimaryContactCustomer.PrimaryPhone")]
		public string PrimaryPhone { get; set; }
		[ApiMap("PrimaryContactCustomer.PrimaryMobilePhone")]
		public string PrimaryMobilePhone { get; set; }
		[ApiMap("PrimaryContactCustomer.PrimaryEmailAddress")]
		public string PrimaryEmailAddress { get; set; }
		public GenericLookUpViewModel GenericLookUpViewModel { get; set; }
		public string RedirectToChooser { get; set; }
		#endregion
	}
}
