using Milerel.Web.Controllers.Core;
using Milerel.Web.Common;
using Milerel.Web.Models.TestGenerated;
using Milerel.Web.Repositories.TestGenerated.Interfaces;
using System;
using System.Collections.Generic;
using Milerel.Web.Models.TestGenerated.DemoApi01;
using Milerel.API.Core;
using Milerel.Logging;
using Milerel.API.Base.CustomerInfo;
using TIMSS.Enumerations;
using Milerel.Web.Models.TestGenerated.DemoCRM360;
using Milerel.Web.Models.TestGenerated.DemoCRM360.Contexts;

namespace Milerel.Web.Repositories.TestGenerated.Base
{
    #region *** DemoApi01 ***

    /// <summary>
    /// Builds the customer info partial, keeping it in session under SessionKey plus "." plus
    /// vmPath when persistState is true.
    /// </summary>
    public class DemoApi01Repository : BaseControllerRepository, IDemoApi01Repository
    {
        public SomePartialInfoVm GetCusInfo(string vmPath, bool persistState, bool refreshData, ContextViewModel context)
        {
            // Example: SessionKey "Demo" with vmPath "Info" gives key "Demo.Info"; two callers
            // with the same vmPath share one cached model.
            var key = SessionKey + "." + vmPath;

            //Retrive our data
            var data = (persistState && !refreshData) ? State.Session.Get<SomePartialInfoVm>(key) : null;

            //If there is no data or we are refreshing, fill the data and do what we need
            if (data == null || refreshData)
            {
                // On refresh with persistState the session is never read, so data is always null
                // here and the cached copy is replaced by a new model rather than updated.
                if (data == null)
                    data = new SomePartialInfoVm();

                //Set the VmPath
                data.VmPath = vmPath;

                // Without persistState nothing is stored, so every call returns a new model.
                if (persistState)
                    State.Session.Set(key, data);
            }
            return data;
        }
    }

    #endregion

    #region *** DemoFileUpload ***

    public class DemoFileUploadRepository : BaseControllerRepository, IDemoFileUploadRepository
    {
        
    }
    #endregion

    #region *** DemoCheckBox ***

    public class DemoCheckBoxRepository : BaseControllerRepository, IDemoCheckBoxRepository
    {
        
    }
    #endregion

    #region *** DemoComboBoxCascade ***

    public class DemoComboBoxCascadeRepository : BaseControllerRepository, IDemoComboBoxCascadeRepository
    {
        
    }
    #endregion

    #region *** DemoComboBox ***

    public class DemoComboBoxRepository : BaseControllerRepository, IDemoComboBoxRepository
    {
        
    }
    #endregion

    #region *** DemoCRM360 ***

    /// <summary>
    /// Builders for the CRM360 demo pages. Most follow one pattern: read the model from session
    /// when persistState is true, otherwise build it, stamp VmPath, and store it back only when
    /// persistState is true.
    /// </summary>
    public class DemoCRM360Repository : BaseControllerRepository, IDemoCRM360Repository
    {
        #region *** Base GetHomeViewModel ***

        /// <summary>
        /// Looks up the customer by contextData's MasterCustomerId and SubCustomerId; contextData
        /// must be non-null whenever the model is not already cached.
        /// </summary>
        public HomeViewModel GetHomeViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            HomeViewModel viewModel = null;
            var key = SessionKey + "." + vmPath;
            if (persistState)
            {
                viewModel = State.Session.Get<HomeViewModel>(key);
            }
            if (viewModel == null)
            {
                viewModel = new HomeViewModel();
                viewModel.VmPath = vmPath;
                //Intentionally very naive implementation
                IndividualCustomers customers = (IndividualCustomers)Global.GetCollection(new BusinessContext(), NamespaceEnum.CustomerInfo, "IndividualCustomers");
                if (customers != null)
                {
                    //Create a new Object Search Expression
                    customers.Filter.Add("MasterCustomerId", contextData.MasterCustomerId.ToString());
                    // Both filters together select one customer; only the first match is read if
                    // several are returned.
                    customers.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());

                    customers.Fill();
                    if(customers.Count > 0)
                    {
                        viewModel.CustomerLabelName = customers[0].LabelName;
                        viewModel.CustomerClass = customers[0].CustomerClassCode;
                        viewModel.MasterCustomerId = customers[0].MasterCustomerId;
                    }
                }
                //End intentionally very naive implementation

            }
            // Unlike the sibling builders, this writes to session even on a cache hit, re-storing
            // the instance it just read.
            if (persistState)
            {
                State.Session.Set(key, viewModel);
            }
            return viewModel;
        }

        #endregion

        #region *** Base GetSearchBoxViewModel ***

        public SearchBoxViewModel GetSearchBoxViewModel(string vmPath, bool persistState)
        {
            SearchBoxViewModel viewModel = null;
            var key = SessionKey + "." + vmPath;
            if (persistState)
            {
                viewModel = State.Session.Get<SearchBoxViewModel>(key);
            }
            if (viewModel == null)
            {
                viewModel = new SearchBoxViewModel();
                viewModel.VmPath = vmPath;
                if (persistState)
                {
                    State.Session.Set(key, viewModel);
                }
            }
            return viewModel;
        }

        #endregion

        #region *** Base GetSearchResultsViewModel ***

        /// <summary>
        /// The search string is used only when no cached model exists; with persistState a later
        /// search under the same vmPath returns the earlier results until the session entry is
        /// cleared.
        /// </summary>
        public virtual SearchResultsViewModel GetSearchResultsViewModel(string vmPath, bool persistState, string SearchString)
        {
            var key = SessionKey + "." + vmPath;
            var viewModel = persistState ? State.Session.Get<SearchResultsViewModel>(key) : null;
            if (viewModel == null)
            {
                // VmPath is set after population, so an override of PopulateSearchResultsViewModel
                // need not set it and any value it sets is replaced.
                viewModel = PopulateSearchResultsViewModel(SearchString);
                viewModel.VmPath = vmPath;
                if (persistState) State.Session.Set(key, viewModel);
            }
            return viewModel;
        }

        //This method is intentionally virtual by default. Implement this in your repository to
        //populate the list of customers this search should list.
        //Given this is left blank, it is a good idea to put this in a partial class
        public virtual SearchResultsViewModel PopulateSearchResultsViewModel(string SearchString)
        {
            // Default results are three fixed sample constituents, each with Scid 0, regardless of
            // SearchString.
            var viewModel = new SearchResultsViewModel();
            viewModel.SearchString = SearchString;
            //This spot is intentionally left blank for implementation customizations. Fill in your logic to populate the search
            //ie. viewModel.ConstituentList.Add() or <some list>.Select(l => new SearchListOfConstituentsViewModel() {})
            viewModel.ConstituentList = new List<SearchListOfConstituentsViewModel>() { 
                new SearchListOfConstituentsViewModel() {Mcid = "000000000001", Scid = 0, LastFirstName = "Doe John", City = "Vienna", State = "VA" }, 
                new SearchListOfConstituentsViewModel() {Mcid = "000000000002", Scid = 0, LastFirstName = "Doe2 John2", City = "Vienna", State = "VA" }, 
                new SearchListOfConstituentsViewModel() {Mcid = "000000000003", Scid = 0, LastFirstName = "Doe3 John3", City = "Vienna", State = "VA" }, 
            };
            return viewModel;
        }
        #endregion
        #region *** Base GetDetailViewModel ***

        /// <summary>
        /// Returns only the constituent label name; if no customer matches, ConstituentName keeps
        /// its default.
        /// </summary>
        public virtual DetailViewModel GetDetailViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            var key = SessionKey + "." + vmPath;
            var viewModel = persistState ? State.Session.Get<DetailViewModel>(key) : null;
            if (viewModel == null)
            {
                viewModel = new DetailViewModel();
                IndividualCustomers customers = (IndividualCustomers)Global.GetCollection(new BusinessContext(), NamespaceEnum.CustomerInfo, "IndividualCustomers");
                if (customers != null)
                {
                    //Create a new Object Search Expression
                    customers.Filter.Add("MasterCustomerId", contextData.MasterCustomerId.ToString());
                    customers.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());

                    customers.Fill();
                    if (customers.Count > 0)
                    {
                        viewModel.ConstituentName = customers[0].LabelName;
                    }
                }
                viewModel.VmPath = vmPath;
                if (persistState) State.Session.Set(key, viewModel);
            }
            return viewModel;
        }
        #endregion

        #region *** Base GetConstituentSummaryViewModel ***

        /// <summary>
        /// Does not call PopulateConstituentSummaryViewModel, so an override of that method has no
        /// effect on this result.
        /// </summary>
        public virtual ConstituentSummaryViewModel GetConstituentSummaryViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            var key = SessionKey + "." + vmPath;
            var viewModel = persistState ? State.Session.Get<ConstituentSummaryViewModel>(key) : null;
            if (viewModel == null)
            {
                viewModel = new ConstituentSummaryViewModel();
                viewModel.VmPath = vmPath;
                if (persistState) State.Session.Set(key, viewModel);
            }
            return viewModel;
        }

        //This method is intentionally virtual by default. Implement this in your repository with logic to populate business rules to populate the constituent ID
        //Given this is left blank, it is a good idea to put this in a partial class

        public virtual ConstituentSummaryViewModel PopulateConstituentSummaryViewModel(ModuleContext contextData)
        {
            return new ConstituentSummaryViewModel();
        }
        #endregion

        #region *** Base GetConstituentProfileViewModel ***

        public virtual ConstituentProfileInfoViewModel GetConstituentProfileInfoViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            var key = SessionKey + "." + vmPath;
            var viewModel = persistState ? State.Session.Get<ConstituentProfileInfoViewModel>(key) : null;
            if (viewModel == null)
            {
                // The populate hook runs before VmPath is assigned; whatever VmPath it sets is
                // replaced.
                viewModel = PopulateConstituentProfileInfoViewModel(vmPath, contextData);
                viewModel.VmPath = vmPath;
                if (persistState) State.Session.Set(key, viewModel);
            }
            return viewModel;
        }

        //This method is intentionally virtual by default. Implement this in your repository with logic to populate business rules to populate the secondary profile bar.
        //Given this is left blank, it is a good idea to put this in a partial class

        public virtual ConstituentProfileInfoViewModel PopulateConstituentProfileInfoViewModel(string vmPath, ModuleContext contextData)
        {
            var viewModel = new ConstituentProfileInfoViewModel();
            // The nested name view is built with persistState false, so it is always read fresh
            // from the customer record and never cached on its own, even when the outer profile is
            // cached. Its path becomes vmPath plus ".ConstituentNameInfoView".
            viewModel.ConstituentNameInfoView = GetConstituentNameInfoViewModel(vmPath + ".ConstituentNameInfoView", false, contextData);
            //This spot is intentionally left blank for implementation customizations that don't make sense to add in this factory
            return viewModel;
        }
        #endregion

        #region *** Base GetInvolvementViewModel ***

        public virtual ConstituentInvolvementViewModel GetConstituentInvolvementViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            var key = SessionKey + "." + vmPath;
            var viewModel = persistState ? State.Session.Get<ConstituentInvolvementViewModel>(key) : null;
            if (viewModel == null)
            {
                viewModel = PopulateConstituentInvolvementViewModel(contextData);
                viewModel.VmPath = vmPath;
                if (persistState) State.Session.Set(key, viewModel);
            }
            return viewModel;
        }

        //This method is intentionally virtual by default. Implement this in your repository to populate business rules to populate the constituent ID
        //Given this is left blank, it is a good idea to put this in a partial class
        public virtual ConstituentInvolvementViewModel PopulateConstituentInvolvementViewModel(ModuleContext contextData)
        {
            var viewModel = new ConstituentInvolvementViewModel();
            //This spot is intentionally left blank for implementation customizations that don't make sense to add in this factory
            return viewModel;
        }
        #endregion

        #region *** Base GetConstituentNameInfoViewModel ***

        /// <summary>
        /// Reads label name, class code and master id of the first matching customer; these fields
        /// stay at defaults when nothing matches or the collection is null.
        /// </summary>
        public virtual ConstituentNameInfoViewModel GetConstituentNameInfoViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            var key = SessionKey + "." + vmPath;
            var viewModel = persistState ? State.Session.Get<ConstituentNameInfoViewModel>(key) : null;
            if (viewModel == null)
            {
                viewModel = new ConstituentNameInfoViewModel();
                viewModel.VmPath = vmPath;
                IndividualCustomers customers = (IndividualCustomers)Global.GetCollection(new BusinessContext(), NamespaceEnum.CustomerInfo, "IndividualCustomers");
                if (customers != null)
                {
                    //Create a new Object Search Expression
                    customers.Filter.Add("MasterCustomerId", contextData.MasterCustomerId.ToString());
                    customers.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());

                    customers.Fill();
                    if (customers.Count > 0)
                    {
                        viewModel.LabelName = customers[0].LabelName;
                        viewModel.CustomerClass = customers[0].CustomerClassCode;
                        viewModel.MasterCustomerId = customers[0].MasterCustomerId;
                    }

                }
                if (persistState) State.Session.Set(key, viewModel);
            }
            return viewModel;
        }

        //This method is intentionally virtual by default. Implement this in your repository to populate business rules to populate the constituent ID
        //Given this is left blank, it is a good idea to put this in a partial class

        public virtual ConstituentNameInfoViewModel PopulateConstituentNameInfoViewModel(ModuleContext contextData)
        {
            var viewModel = new ConstituentNameInfoViewModel();
            //This spot is intentionally left blank for implementation customizations that don't make sense to add in this factory
            return viewModel;
        }
        #endregion
        #region *** Base GetConstituentAddressInfoViewModel ***

        public virtual ConstituentAddressInfoViewModel GetConstituentAddressInfoViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            var key = SessionKey + "." + vmPath;
            var viewModel = persistState ? State.Session.Get<ConstituentAddressInfoViewModel>(key) : null;
            if (viewModel == null)
            {
                viewModel = new ConstituentAddressInfoViewModel();
                viewModel.VmPath = vmPath;
                IndividualCustomers customers = (IndividualCustomers)Global.GetCollection(new BusinessContext(), NamespaceEnum.CustomerInfo, "IndividualCustomers");
                if (customers != null)
                {
                    //Create a new Object Search Expression
                    customers.Filter.Add("MasterCustomerId", contextData.MasterCustomerId.ToString());
                    customers.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());

                    customers.Fill();
                    if (customers.Count > 0)
                    {
                        // Assumes a matched customer has a PrimaryAddress; the value is the
                        // address's FormattedDetail text as supplied by the customer record.
                        viewModel.FormattedAddress = customers[0].PrimaryAddress.FormattedDetail;
                    }
                }
                if (persistState) State.Session.Set(key, viewModel);
            }
            return viewModel;
        }
        #endregion

        #region *** Base GetCommunicationInfoViewModel ***

        public virtual ConstituentCommunicationViewModel GetConstituentCommunicationInfoViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            var key = SessionKey + "." + vmPath;
            var viewModel = persistState ? State.Session.Get<ConstituentCommunicationViewModel>(key) : null;
            if (viewModel == null)
            {
                viewModel = new ConstituentCommunicationViewModel();
                viewModel.VmPath = vmPath;
                // Uses the Generated CustomerInfo collection type instead of the Base one imported
                // above; the cast must match what GetCollection returns for "IndividualCustomers".
                Milerel.API.Generated.CustomerInfo.IndividualCustomers customers = (Milerel.API.Generated.CustomerInfo.IndividualCustomers)Global.GetCollection(new BusinessContext(), NamespaceEnum.CustomerInfo, "IndividualCustomers");
                if (customers != null)
                {
                    //Create a new Object Search Expression
                    customers.Filter.Add("MasterCustomerId", contextData.MasterCustomerId.ToString());
                    customers.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());

                    customers.Fill();
                    if (customers.Count > 0)
                    {
                        viewModel.Phone = customers[0].PrimaryPhone;
                        // Mobile is filled from HomePhone, not a separate mobile field.
                        viewModel.Mobile = customers[0].HomePhone;
                        viewModel.Website = customers[0].PrimaryUrl;
                        viewModel.Email = customers[0].PrimaryEmailAddress;
                        viewModel.Fax = customers[0].PrimaryFax;
                    }
                }
                if (persistState) State.Session.Set(key, viewModel);
            }
            return viewModel;
        }
        #endregion

        #region *** Base GetSummaryInvolvementViewModel ***

        /// <summary>
        /// Not virtual, so subclasses customize this view only through
        /// PopulateSummaryInvolvementViewModel.
        /// </summary>
        public SummaryInvolvementViewModel GetSummaryInvolvementViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            var key = SessionKey + "." + vmPath;
            var viewModel = persistState ? State.Session.Get<SummaryInvolvementViewModel>(key) : null;
            if (viewModel == null)
            {
                viewModel = PopulateSummaryInvolvementViewModel(contextData);
                viewModel.VmPath = vmPath;
                if (persistState) State.Session.Set(key, viewModel);
            }
            return viewModel;
        }

        //This method is intentionally virtual by default. Implement this in your repository to populate business rules to populate the constituent ID
        //Given this is left blank, it is a good idea to put this in a partial class

        public virtual SummaryInvolvementViewModel PopulateSummaryInvolvementViewModel(ModuleContext contextData)
        {
            var viewModel = new SummaryInvolvementViewModel();
            //This spot is intentionally left blank for implementation customizations
            return viewModel;
        }
        #endregion

        #region *** Base GetSummaryOverviewViewModel ***

        /// <summary>
        /// Not virtual; balances and scores come from the first matching customer's CustomerBalance
        /// and CustomerScore, which must be present on a match.
        /// </summary>
        public SummaryOverviewViewModel GetSummaryOverviewViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            var key = SessionKey + "." + vmPath;
            var viewModel = persistState ? State.Session.Get<SummaryOverviewViewModel>(key) : null;
            if (viewModel == null)
            {
                viewModel = new SummaryOverviewViewModel();
                viewModel.VmPath = vmPath;
                Milerel.API.Generated.CustomerInfo.IndividualCustomers customers = (Milerel.API.Generated.CustomerInfo.IndividualCustomers)Global.GetCollection(new BusinessContext(), NamespaceEnum.CustomerInfo, "IndividualCustomers");
                if (customers != null)
                {
                    //Create a new Object Search Expression
                    customers.Filter.Add("MasterCustomerId", contextData.MasterCustomerId.ToString());
                    customers.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());

                    customers.Fill();
                    if (customers.Count > 0)
                    {
                        viewModel.CurrentBalance = customers[0].CustomerBalance.CurrentBalance;
                        viewModel.TotalBalance = customers[0].CustomerBalance.TotalBalance;
                        viewModel.ProformaBalance = customers[0].CustomerBalance.ProformaBalance;
                        // YTD values are fiscal-year-to-date figures taken from the balance and
                        // score records.
                        viewModel.YTDTransactionsAmount = customers[0].CustomerBalance.TransactionsFiscalYearToDate;
                        viewModel.LifeTimeTransactionsAmount = customers[0].CustomerBalance.TransactionsLifetime;
                        viewModel.YTDScore = customers[0].CustomerScore.TotalScoreFYTD;
                        viewModel.LifeTimeScore = customers[0].CustomerScore.TotalScoreLifetime;
                    }
                }
                if (persistState) State.Session.Set(key, viewModel);
            }
            return viewModel;
        }

        #endregion
    }
    #endregion
}
