namespace Milerel.Web.Repositories.TestGenerated.Base
{
	using Milerel.Web.Models.Core;

	using Milerel.Core.Annotations;

	using Enums = Milerel.DataAccess.Enumerations;

	using Milerel.Web.Models.TestGenerated.DemoLabel01;
	using Milerel.Web.Services.Admin.TestGenerated.Interfaces;


	public class DemoLabel01Repository
	{
	}
}
