// This is generated code. Don't modify. 
using Milerel.Web.Common.Models;
using models = Milerel.Web.Models.TestGenerated.DemoApi01;


namespace Milerel.Web.Controllers.TestGenerated.Base.DataService
{
    public  class DemoApi01: BaseGenController
    {
        /// <summary>
        /// Returns the session-stored model for vmPath when allowed; otherwise it fills the
        /// caller's mInput object itself with fixed name values and returns it. So mInput must be
        /// non-null whenever a rebuild happens.
        /// </summary>
        public virtual models.SomePartialInfoVm GetCusInfo(string vmPath, bool persistState, bool refreshData, models.SomePartialInfoVm mInput )
        {

            string store = ViewModelSessionKey + "." + vmPath;
            models.SomePartialInfoVm mvm = null;
            
            if (!refreshData & persistState)
            {
			    mvm = this.State.Session.Get<models.SomePartialInfoVm>(store);
		    }
            
		    // Rebuilds when nothing was read, which is always the case when persistState is false,
		    // or when refreshData forces it.
		    if (mvm == null | refreshData)
		    {
			    mvm = mInput;
			    mvm.CusFirstName = "Alex";
				mvm.CusLastName = "Sampleton";
				mvm.VmPath = vmPath;
                if (persistState) this.State.Session.Set(store, mvm);
            }
            return mvm;
        }

    }
}
