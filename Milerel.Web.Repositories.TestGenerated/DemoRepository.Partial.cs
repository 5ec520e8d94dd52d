/*
 * Declares the concrete repositories, most of which inherit a same-named class in the Base
 * namespace and add no members, so they behave exactly like their bases. DemoRepository implements
 * IDemoRepository directly instead: each getter hands back the caller's model, or a new empty one
 * when that model is null. Grid, panel and tab-strip repositories reuse the CRM360 base.
 */
using Milerel.Web.Models.TestGenerated.Demo;
using Milerel.Web.Repositories.TestGenerated.Interfaces;

namespace Milerel.Web.Repositories.TestGenerated
{
    public class DemoFileUploadRepository : Base.DemoFileUploadRepository
    {


    }


    public class DemoCRM360SummaryRepository : Base.DemoCRM360SummaryRepository
    {
      
       
    }


    public class DemoRepository : Controllers.Core.BaseControllerRepository, IDemoRepository
    {
        //All of these methods are defined already by IDemoRepository. 
        //Because they are all pretty similar the generator assumes you probably want a static model passed to you
        //That is what you see here. The generator should handle creating a new model automatically

        public DemoViewModel GetDemoViewModel(string vmPath, DemoViewModel context)
        {
            // A non-null context comes back as the same instance, so caller state passes through
            // unchanged. vmPath is never read here or in the getters below.
            return context == null ? new DemoViewModel() : context;
        }


        public EmptyViewModel GetEmptyViewModel(string vmPath, EmptyViewModel context)
        {
            return context == null ? new EmptyViewModel() : context;
        }


        public DemoNavigation GetDemoNavigation(string vmPath, DemoNavigation context)
        {
            return context == null ? new DemoNavigation() : context;
        }


        public GridModel GetGridModel(string vmPath, GridModel context)
        {
            return context == null ? new GridModel() : context;
        }


        public DemoPartialViewViewModel GetDemoPartialViewViewModel(string vmPath, DemoPartialViewViewModel context)
        {
            return context == null ? new DemoPartialViewViewModel() : context;
        }

        public DetailViewModel GetDetailViewModel(string vmPath, DetailViewModel context)
        {
            return context == null ? new DetailViewModel() : context;
        }

        public HomeViewModel GetHomeViewModel(string vmPath, HomeViewModel context)
        {
            return context == null ? new HomeViewModel() : context;
        }
    }

    public class DemoValidations02Repository : Base.DemoValidations02Repository
    {
    }


    public class DemoValidations01Repository : Base.DemoValidations01Repository
    {
     
       
    }

    public class DemoView01Repository : Base.DemoView01Repository
    {
       
   
    }

    public class DemoApi01Repository : Base.DemoApi01Repository
    {

      
    }


    #region Controls
	public class DemoCheckBoxRepository : Base.DemoCheckBoxRepository
	{
   
	}
	public class DemoComboBoxCascadeRepository : Base.DemoComboBoxCascadeRepository
	{
    
	}
	public class DemoComboBoxRepository : Base.DemoComboBoxRepository
	{
  
	}
	public class DemoForHrAndBrRepository : Base.DemoForHrAndBrRepository
	{

	}
	/// <summary>
	/// Inheriting Base.DemoCRM360Repository gives this class the session-keyed CRM360 getters and
	/// their virtual Populate hooks.
	/// </summary>
	public class DemoGridRepository : Base.DemoCRM360Repository
	{
      
	}
	public class DemoHyperlinkRepository : Base.DemoHyperlinkRepository
	{
		   
	}
    /// <summary>
    /// This class has no base type or interface, so it carries no repository behaviour.
    /// </summary>
    public class DemoImageRepository
    {
    }
	public class DemoPanelRepository : Base.DemoCRM360Repository
	{
       
	}
	public class DemoTabStripRepository : Base.DemoCRM360Repository
	{
       
	}
	#endregion
    /// <summary>
    /// Overriding the virtual Populate methods here changes what the base getters build before
    /// storing it under SessionKey plus vmPath when persistState is set.
    /// </summary>
    public class DemoCRM360Repository : Base.DemoCRM360Repository
    {
     
    }



   
}
