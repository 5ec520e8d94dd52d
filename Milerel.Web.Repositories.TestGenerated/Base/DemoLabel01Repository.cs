/*
 * Declares a repository class with no base type, interface or members.
 */
namespace Milerel.Web.Repositories.TestGenerated.Base
{
	using Milerel.Web.Models.Core;



	using Milerel.Web.Models.TestGenerated.DemoLabel01;


	public class DemoLabel01Repository
	{
	}
}
