namespace Milerel.Web.Repositories.TestGenerated.Base
{
	using Milerel.Web.Controllers.Core;
	using Milerel.Web.Models.Core;

	using Milerel.Core.Annotations;

	using Milerel.API;
	using Milerel.API.Constants;
	using Milerel.API.CoreConstants;
	using Milerel.API.Core;
	using Milerel.API.Client;
	using Milerel.API.Basic.AddressInfo;
	using Milerel.API.Utility;

	using Enums = Milerel.DataAccess.Enumerations;

	using Milerel.Web.Models.TestGenerated.DemoForHrAndBr;
	using Milerel.Web.Repositories.TestGenerated.Interfaces;
	using Milerel.Web.Repositories.Mock.Repositories;


	public class DemoForHrAndBrRepository : BaseControllerRepository, IDemoForHrAndBrRepository
	{
	}
}
