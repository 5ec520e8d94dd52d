// This is generated code. Don't modify. 
using Milerel.Web.Common.Models;
using models = Milerel.Web.Models.TestGenerated.DemoCRM360;
using System.Collections.Generic;
using contexts = Milerel.Web.Models.TestGenerated.DemoCRM360.Contexts;


namespace Milerel.Web.Controllers.TestGenerated.Base.DataService
{
    /// <summary>
    /// Every Get method below follows one pattern: build a session key from ViewModelSessionKey, a
    /// dot and vmPath, read the model from session only when persistState is true, and call the
    /// matching Populate method only when nothing was read. Because all members are virtual, a
    /// subclass can replace a Populate method to supply data while keeping this caching.
    /// </summary>
    public  class DemoCRM360: BaseGenController
    {
	    /// <summary>
	    /// There is no refresh flag, so once a model is stored, the same model is returned on every
	    /// later call with the same vmPath and persistState true.
	    /// </summary>
	    public virtual models.HomeViewModel GetHomeViewModel(string vmPath, bool persistState)
	    {
		    // For example, vmPath "Home" gives the key ViewModelSessionKey + ".Home", and two
		    // calls with equal vmPath share one session entry.
		    string store = ViewModelSessionKey + "." + vmPath;
		    models.HomeViewModel mvm = null;
		    if (persistState) mvm = this.State.Session.Get<models.HomeViewModel>(store);
		    if (mvm == null)
		    {
			    mvm = PopulateHomeViewModel();
			    // VmPath is set after Populate, so the model records the path it is stored under
			    // even when Populate is overridden.
			    mvm.VmPath = vmPath;
			    // Storing happens only after a fresh build, so a model read from session is never
			    // written back here.
			    if (persistState) this.State.Session.Set(store, mvm);
		    }
		    return mvm;
	    }       

		/// <summary>
		/// Returns a new HomeViewModel with default property values.
		/// </summary>
		public virtual models.HomeViewModel PopulateHomeViewModel()
        {
            models.HomeViewModel mvm =  new  models.HomeViewModel();
            return mvm;
        }

		 /// <summary>
		 /// Same pattern as GetHomeViewModel, with the model built by PopulateSearchBoxViewModel.
		 /// </summary>
		 public virtual models.SearchBoxViewModel GetSearchBoxViewModel(string vmPath, bool persistState)
	    {
		    string store = ViewModelSessionKey + "." + vmPath;
		    models.SearchBoxViewModel mvm = null;
		    if (persistState) mvm = this.State.Session.Get<models.SearchBoxViewModel>(store);
		    if (mvm == null)
		    {
			    mvm = PopulateSearchBoxViewModel();
			    mvm.VmPath = vmPath;
			    if (persistState) this.State.Session.Set(store, mvm);
		    }
		    return mvm;
	    }       

		public virtual models.SearchBoxViewModel PopulateSearchBoxViewModel()
        {
            models.SearchBoxViewModel mvm =  new  models.SearchBoxViewModel();
            return mvm;
        }

		 /// <summary>
		 /// When persistState is true and a model is already stored for vmPath, SearchString is
		 /// ignored. A call with "Smith" after one with "Doe" returns the "Doe" model.
		 /// </summary>
		 public virtual models.SearchResultsViewModel GetSearchResultsViewModel(string vmPath, bool persistState, string SearchString)
	    {
		    string store = ViewModelSessionKey + "." + vmPath;
		    models.SearchResultsViewModel mvm = null;
		    if (persistState) mvm = this.State.Session.Get<models.SearchResultsViewModel>(store);
		    if (mvm == null)
		    {
			    mvm = PopulateSearchResultsViewModel(SearchString);
			    mvm.VmPath = vmPath;
			    if (persistState) this.State.Session.Set(store, mvm);
		    }
		    return mvm;
	    }       

		/// <summary>
		/// Called by GetSearchResultsViewModel on a session miss or whenever persistState is false.
		/// </summary>
		public virtual models.SearchResultsViewModel PopulateSearchResultsViewModel(string SearchString)
        {
            models.SearchResultsViewModel mvm =  new  models.SearchResultsViewModel();
            mvm.SearchString = SearchString;
            // The list holds the same three fixed entries whatever SearchString is; only
            // SearchString itself is copied onto the model.
            mvm.ConstituentList =  new  List<models.SearchListOfConstituentsViewModel>() 
                                                              {
                                                                  new models.SearchListOfConstituentsViewModel() {Mcid="000000000001",Scid=0,LastFirstName="Doe John", City="Vienna", State="VA"},
                                                                  new models.SearchListOfConstituentsViewModel() {Mcid="000000000002",Scid=0,LastFirstName="Doe2 John2", City="Vienna", State="VA"},
                                                                  new models.SearchListOfConstituentsViewModel() {Mcid="000000000003",Scid=0,LastFirstName="Doe3 John3", City="Vienna", State="VA"},
                                                              };
            return mvm;
        }

		 /// <summary>
		 /// Only the detail model is looked up and stored under vmPath; its summary child is built
		 /// through Populate and saved inside it.
		 /// </summary>
		 public virtual models.DetailViewModel GetDetailViewModel(string vmPath, bool persistState,contexts.ModuleContext contextData)
	    {
		    string store = ViewModelSessionKey + "." + vmPath;
		    models.DetailViewModel mvm = null;
		    if (persistState) mvm = this.State.Session.Get<models.DetailViewModel>(store);
		    if (mvm == null)
		    {
			    mvm = PopulateDetailViewModel(vmPath,contextData);
			    mvm.VmPath = vmPath;
			    if (persistState) this.State.Session.Set(store, mvm);
		    }
		    return mvm;
	    }        

		/// <summary>
		/// vmPath is taken here, unlike in the plain Populate methods, to derive the child's path.
		/// </summary>
		public virtual models.DetailViewModel PopulateDetailViewModel(string vmPath,contexts.ModuleContext contextData)
        {
            models.DetailViewModel mvm =  new  models.DetailViewModel();
            // The child path extends the parent's, so "Detail" becomes
            // "Detail.ConstituentSummaryView". Passing persistState false makes the child skip its
            // own session lookup and store, so it is rebuilt with every new parent and persisted
            // only as part of the parent.
            mvm.ConstituentSummaryView = GetConstituentSummaryViewModel(vmPath + ".ConstituentSummaryView",false,contextData);
            return mvm;
        }

		 public virtual models.ConstituentSummaryViewModel GetConstituentSummaryViewModel(string vmPath, bool persistState,contexts.ModuleContext contextData)
	    {
		    string store = ViewModelSessionKey + "." + vmPath;
		    models.ConstituentSummaryViewModel mvm = null;
		    if (persistState) mvm = this.State.Session.Get<models.ConstituentSummaryViewModel>(store);
		    if (mvm == null)
		    {
			    mvm = PopulateConstituentSummaryViewModel(contextData);
			    mvm.VmPath = vmPath;
			    if (persistState) this.State.Session.Set(store, mvm);
		    }
		    return mvm;
	    }       

		/// <summary>
		/// Returns a new summary model with default property values.
		/// </summary>
		public virtual models.ConstituentSummaryViewModel PopulateConstituentSummaryViewModel(contexts.ModuleContext contextData)
        {
            models.ConstituentSummaryViewModel mvm =  new  models.ConstituentSummaryViewModel();
            return mvm;
        }

		 /// <summary>
		 /// Same session pattern as GetDetailViewModel, with the name-info child nested the same
		 /// way.
		 /// </summary>
		 public virtual models.ConstituentProfileInfoViewModel GetConstituentProfileInfoViewModel(string vmPath, bool persistState,contexts.ModuleContext contextData)
	    {
		    string store = ViewModelSessionKey + "." + vmPath;
		    models.ConstituentProfileInfoViewModel mvm = null;
		    if (persistState) mvm = this.State.Session.Get<models.ConstituentProfileInfoViewModel>(store);
		    if (mvm == null)
		    {
			    mvm = PopulateConstituentProfileInfoViewModel(vmPath,contextData);
			    mvm.VmPath = vmPath;
			    if (persistState) this.State.Session.Set(store, mvm);
		    }
		    return mvm;
	    }      

		public virtual models.ConstituentProfileInfoViewModel PopulateConstituentProfileInfoViewModel(string vmPath,contexts.ModuleContext contextData)
        {
            models.ConstituentProfileInfoViewModel mvm =  new  models.ConstituentProfileInfoViewModel();
            // For vmPath "Profile" the child path is "Profile.ConstituentNameInfoView". Since
            // persistState is false, the child is always rebuilt here and reaches session only
            // inside the parent.
            mvm.ConstituentNameInfoView = GetConstituentNameInfoViewModel(vmPath + ".ConstituentNameInfoView",false,contextData);
            return mvm;
        }

		 /// <summary>
		 /// Standard session pattern; on a miss the model comes from
		 /// PopulateConstituentInvolvementViewModel with default values.
		 /// </summary>
		 public virtual models.ConstituentInvolvementViewModel GetConstituentInvolvementViewModel(string vmPath, bool persistState,contexts.ModuleContext contextData)
	    {
		    string store = ViewModelSessionKey + "." + vmPath;
		    models.ConstituentInvolvementViewModel mvm = null;
		    if (persistState) mvm = this.State.Session.Get<models.ConstituentInvolvementViewModel>(store);
		    if (mvm == null)
		    {
			    mvm = PopulateConstituentInvolvementViewModel(contextData);
			    mvm.VmPath = vmPath;
			    if (persistState) this.State.Session.Set(store, mvm);
		    }
		    return mvm;
	    }       

		public virtual models.ConstituentInvolvementViewModel PopulateConstituentInvolvementViewModel(contexts.ModuleContext contextData)
        {
            models.ConstituentInvolvementViewModel mvm =  new  models.ConstituentInvolvementViewModel();
            return mvm;
        }

		 /// <summary>
		 /// Called directly, this model can be stored under its own key; called from
		 /// PopulateConstituentProfileInfoViewModel it never is.
		 /// </summary>
		 public virtual models.ConstituentNameInfoViewModel GetConstituentNameInfoViewModel(string vmPath, bool persistState,contexts.ModuleContext contextData)
	    {
		    string store = ViewModelSessionKey + "." + vmPath;
		    models.ConstituentNameInfoViewModel mvm = null;
		    if (persistState) mvm = this.State.Session.Get<models.ConstituentNameInfoViewModel>(store);
		    if (mvm == null)
		    {
			    mvm = PopulateConstituentNameInfoViewModel(contextData);
			    mvm.VmPath = vmPath;
			    if (persistState) this.State.Session.Set(store, mvm);
		    }
		    return mvm;
	    }        

		public virtual models.ConstituentNameInfoViewModel PopulateConstituentNameInfoViewModel(contexts.ModuleContext contextData)
        {
            models.ConstituentNameInfoViewModel mvm =  new  models.ConstituentNameInfoViewModel();
            return mvm;
        }

		 /// <summary>
		 /// Standard session pattern; on a miss the address model comes from
		 /// PopulateConstituentAddressInfoViewModel with default values.
		 /// </summary>
		 public virtual models.ConstituentAddressInfoViewModel GetConstituentAddressInfoViewModel(string vmPath, bool persistState,contexts.ModuleContext contextData)
	    {
		    string store = ViewModelSessionKey + "." + vmPath;
		    models.ConstituentAddressInfoViewModel mvm = null;
		    if (persistState) mvm = this.State.Session.Get<models.ConstituentAddressInfoViewModel>(store);
		    if (mvm == null)
		    {
			    mvm = PopulateConstituentAddressInfoViewModel(contextData);
			    mvm.VmPath = vmPath;
			    if (persistState) this.State.Session.Set(store, mvm);
		    }
		    return mvm;
	    }       

		public virtual models.ConstituentAddressInfoViewModel PopulateConstituentAddressInfoViewModel(contexts.ModuleContext contextData)
        {
            models.ConstituentAddressInfoViewModel mvm =  new  models.ConstituentAddressInfoViewModel();
            return mvm;
        }

		 /// <summary>
		 /// Standard session pattern; on a miss the communication model comes from
		 /// PopulateConstituentCommunicationInfoViewModel with default values.
		 /// </summary>
		 public virtual models.ConstituentCommunicationViewModel GetConstituentCommunicationInfoViewModel(string vmPath, bool persistState,contexts.ModuleContext contextData)
	    {
		    string store = ViewModelSessionKey + "." + vmPath;
		    models.ConstituentCommunicationViewModel mvm = null;
		    if (persistState) mvm = this.State.Session.Get<models.ConstituentCommunicationViewModel>(store);
		    if (mvm == null)
		    {
			    mvm = PopulateConstituentCommunicationInfoViewModel(contextData);
			    mvm.VmPath = vmPath;
			    if (persistState) this.State.Session.Set(store, mvm);
		    }
		    return mvm;
	    }       

		public virtual models.ConstituentCommunicationViewModel PopulateConstituentCommunicationInfoViewModel(contexts.ModuleContext contextData)
        {
            models.ConstituentCommunicationViewModel mvm =  new  models.ConstituentCommunicationViewModel();
            return mvm;
        }

    }
}
