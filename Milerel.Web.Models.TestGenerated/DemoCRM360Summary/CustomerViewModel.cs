/*
 * Holds a customer's first and last name with a list of that customer's activity entries.
 */
using System.Collections.Generic;

namespace Milerel.Web.Models.TestGenerated.DemoCRM360Summary
{
	public class CustomerViewModel
	{
		public string FirstName { get; set; }
		
		public string LastName { get; set; }
		
		/// <summary>
		/// Nothing here creates the list, so it is null until assigned.
		/// </summary>
		public List<CustomerActivityViewModel> CustomerActivities { get; set; }
	}
}
