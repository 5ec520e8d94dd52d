/*
 * Builds the CRM summary view model for one customer, or reuses the one kept in session under
 * SessionKey plus vmPath when persistState is set. A newly built model takes the first and last
 * name from the first IndividualCustomers row that matches the context's master and sub customer
 * ids. It also gets one activity entry, with its text and the user who added it, per matching
 * ContactTrackingActivities row. Whenever persistState is true, the model is written back to
 * session, whether it was read from there or newly built.
 */
namespace Milerel.Web.Repositories.TestGenerated.Base
{
	using System;
	using System.Collections.Generic;

	using Milerel.Web.Controllers.Core;
	using Milerel.Web.Models.Core;
	using Milerel.Web.Models.Shared.ValidationIssues;


	using Milerel.API;
	using Milerel.API.Base.CustomerInfo;
	using Milerel.API.Core;

	using TIMSS.Enumerations;


	using Milerel.Web.Models.TestGenerated.DemoCRM360Summary;
	using Milerel.Web.Models.TestGenerated.DemoCRM360Summary.Contexts;
	using Milerel.Web.Repositories.TestGenerated.Interfaces;


	public class DemoCRM360SummaryRepository : BaseControllerRepository, IDemoCRM360SummaryRepository
	{
		#region Actions

		/// <summary>
		/// Default <see cref="IDemoCRM360SummaryRepository"/> method for action Index.
		/// </summary>
		/// <param name="moduleContext">ModuleContext viewmodel object for current module.</param>
		/// <param name='vmPath'>VmPath for current ViewModel.</param>
		/// <param name='persistState'>Flag for controlling whether or not ViewModel should save state</param>
		public MainViewModel Index(String vmPath, Boolean persistState, ModuleContext moduleContext)
		{
			MainViewModel viewModel = null;

			// The key joins the repository key and the path with a dot; for example, SessionKey
			// "Crm" and vmPath "Summary" give "Crm.Summary".
			string sessionKey = this.SessionKey + "." + vmPath;

			if (persistState)
			{
				viewModel = this.State.Session.Get<MainViewModel>(sessionKey);
			}

			// Null here covers both persistState being false and nothing being stored under the
			// key, and either way the model is rebuilt from the API.
			if (viewModel == null)
			{
				viewModel = new MainViewModel();

				// Populate ViewFields/ApiAttributes here

				viewModel.CustomerViewModel = new CustomerViewModel();
				IndividualCustomers customers = (IndividualCustomers)Global.GetCollection(new BusinessContext(),NamespaceEnum.CustomerInfo, "IndividualCustomers");
				if (customers != null)
				{
					customers.Filter.Add("MasterCustomerId", moduleContext.MasterCustomerId);
					customers.Filter.Add("SubCustomerId", moduleContext.SubCustomerId.ToString());
					customers.Fill();
				}
				// The name fields stay unset when the collection could not be created or the query
				// matched no rows.
				if (customers != null && customers.Count > 0){
					viewModel.CustomerViewModel.FirstName = customers[0].FirstName;
					viewModel.CustomerViewModel.LastName = customers[0].LastName;
				}

				viewModel.CustomerViewModel.CustomerActivities = new List<CustomerActivityViewModel>();
				ContactTrackingActivities CTracking = (ContactTrackingActivities)Global.GetCollection(new BusinessContext(),NamespaceEnum.CustomerInfo, "ContactTrackingActivities");
				if (CTracking != null)
				{
					CTracking.Filter.Add("MasterCustomerId", moduleContext.MasterCustomerId);
					CTracking.Filter.Add("SubCustomerId", moduleContext.SubCustomerId.ToString());
					CTracking.Fill();
				}
				if (CTracking != null && CTracking.Count > 0){
					// Each pass adds an item and then fills it by the same index, so list
					// positions match collection positions.
					for (var count = 0; count < CTracking.Count; count++)
					{
						viewModel.CustomerViewModel.CustomerActivities.Add(new CustomerActivityViewModel());
						viewModel.CustomerViewModel.CustomerActivities[count].ActivityText = CTracking[count].ActivityText;
						viewModel.CustomerViewModel.CustomerActivities[count].ActivityAddedBy = CTracking[count].AddedBy;
					}
				}

			}
			if (persistState)
				this.State.Session.Set<MainViewModel>(sessionKey, viewModel);

			return viewModel;
		}
		#endregion

	}
}
