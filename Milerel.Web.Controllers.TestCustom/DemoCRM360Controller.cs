/*
 * Subclasses the generated DemoCRM360Controller, adding no members beyond an empty constructor.
 */
namespace Milerel.Web.Controllers.TestCustom
{
    public class DemoCRM360Controller : Milerel.Web.Controllers.TestGenerated.DemoCRM360Controller
    {
        /// <summary>
        /// Implicitly runs the base class's parameterless constructor.
        /// </summary>
        public DemoCRM360Controller()
        {
        }
    }
}
