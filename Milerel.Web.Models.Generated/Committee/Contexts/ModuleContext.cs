/*
 * Base for the Committee view models; adds a customer key pair and display fields to
 * BaseSharedViewModel. Only the key pair carries ApiMap paths, and SubCustomerId reads 0 when
 * unset.
 */
#region Namespaces
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
#endregion
namespace Milerel.Web.Models.Generated.Committee.Contexts
{
    [Serializable()]
    public class ModuleContext : BaseSharedViewModel
    {
        #region Public Properties
		[ApiMap("MasterCustomerId")]
		public string MasterCustomerId { get; set; }
		[ApiMap("SubCustomerId")]
		public int SubCustomerId { get; set; }
		public string ConstituentName { get; set; }
		public string PrimaryJobTitle { get; set; }
		public string CustomerType { get; set; }

        #endregion
    }
}
