/*
 * Subclasses the generated DemoCRM360Repository, adding only an empty constructor that implicitly
 * calls base().
 */
namespace Milerel.Web.Repositories.TestGenerated.Custom
{
	// DemoCRM360Repository
	public	class	DemoCRM360Repository : Milerel.Web.Repositories.TestGenerated.DemoCRM360Repository
	{
		public DemoCRM360Repository()
		{
		}

	}
}
