/*
 * Declares an empty class with no members, usable only as a named type.
 */
namespace Milerel.Web.Models.TestGenerated.DemoCRM360Summary
{
	public class SummaryViewModel
	{
	}
}
