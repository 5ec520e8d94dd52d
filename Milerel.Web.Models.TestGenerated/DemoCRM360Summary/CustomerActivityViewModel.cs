/*
 * Holds one customer activity's text and who added it, both as strings.
 */
namespace Milerel.Web.Models.TestGenerated.DemoCRM360Summary
{
	public class CustomerActivityViewModel
	{
		public string ActivityText { get; set; }
		
		public string ActivityAddedBy { get; set; }
	}
}
