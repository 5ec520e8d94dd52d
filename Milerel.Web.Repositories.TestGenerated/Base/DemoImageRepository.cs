/*
 * Declares a repository deriving from BaseControllerRepository and implementing
 * IDemoImageRepository, with no members of its own.
 */
namespace Milerel.Web.Repositories.TestGenerated.Base
{
	using Milerel.Web.Controllers.Core;
	using Milerel.Web.Models.Core;


	using Milerel.API;
	using Milerel.API.Core;


	using Milerel.Web.Models.TestGenerated.DemoImage;
	using Milerel.Web.Repositories.TestGenerated.Interfaces;


	public class DemoImageRepository : BaseControllerRepository, IDemoImageRepository
	{
	}
}
