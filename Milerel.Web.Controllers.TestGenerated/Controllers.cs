/*
 * Gives each controller in the Base namespace a concrete subclass with no members of its own, so
 * all routes and actions come from the base classes, and any of their virtual actions can be
 * overridden here.
 */
namespace Milerel.Web.Controllers.TestGenerated
{
    /// <summary>
    /// The simple name repeats the base type's; the Base qualifier in the base list resolves to the
    /// Base namespace nested in this one, not to this class.
    /// </summary>
    public class DemoController : Base.DemoController
    {
    }

    public class DemoValidations02Controller : Base.DemoValidations02Controller
    {
    }

    public class DemoValidations01Controller : Base.DemoValidations01Controller
    {
    }

    public class DemoComboBoxCascadeController : Base.DemoComboBoxCascadeController
    {
    }

    public class DemoCRM360Controller : Base.DemoCRM360Controller
    {
    }

    public class DemoImageController : Base.DemoImageController
    {
    }

    public class DemoCheckBoxController : Base.DemoCheckBoxController
    {
    }

    public class DemoComboBoxController : Base.DemoComboBoxController
    {
    }

    public class DemoForHrAndBrController : Base.DemoForHrAndBrController
    {
    }

    public class DemoHyperlinkController : Base.DemoHyperlinkController
    {
    }

    public class DemoLabel01Controller : Base.DemoLabel01Controller
    {
    }

    public class DemoApi01Controller : Base.DemoApi01Controller
    {
    }

    public class DemoParentViewWithChildView01Controller : Base.DemoParentViewWithChildView01Controller
    {
    }

    public class DemoParentViewWithChildView03Controller : Base.DemoParentViewWithChildView03Controller
    {
    }

    public class DemoParentViewWithChildView02Controller : Base.DemoParentViewWithChildView02Controller
    {
    }

    public class DemoUnitTestController : Base.DemoUnitTestController
    {
    }

    public class DemoView01Controller : Base.DemoView01Controller
    {
    }
}
