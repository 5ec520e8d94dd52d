/*
 * Extends BaseContext with a text master customer id and an integer sub-customer id.
 */
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.TestGenerated.DemoCRM360Summary.Contexts
{

	public class ModuleContext : BaseContext
	{
		public string MasterCustomerId { get; set; }
		public int SubCustomerId { get; set; }
	}

}
