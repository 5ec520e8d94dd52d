/*
 * Holds two test properties on a plain class with no base type or attributes.
 */
namespace Milerel.Web.Models.TestGenerated.DemoUnitTest
{
    public class UnitTestViewModel
    {
        public int Testproperty1 { get; set; }
        public string Testproperty2 { get; set; }
    }
}
