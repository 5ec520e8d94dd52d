/*
 * The Order-area ModuleContext, separate from the CRM360 one, adds only a Placeholder string to
 * BaseSharedViewModel.
 */
using Milerel.Web.Models.Shared;
using System;

namespace Milerel.Web.Models.Generated.Order.Contexts
{
	[Serializable]
	public class ModuleContext : BaseSharedViewModel
	{
		public string Placeholder { get; set; }
	}
}
