namespace Milerel.Web.Repositories.TestGenerated.Base
{
	using System;
	using System.Collections.Generic;
	using System.Collections;

	using Milerel.Web.Controllers.Core;
	using Milerel.Web.Models.Core;
	using Milerel.Web.Models.Shared.ValidationIssues;


	using Milerel.API;
	using Milerel.API.Core;
	using Milerel.API.Generated.CustomerInfo;

	using TIMSS.Enumerations;


	using Milerel.Web.Models.TestGenerated.DemoValidations01;
	using Milerel.Web.Repositories.TestGenerated.Interfaces;


	public class DemoValidations01Repository : BaseControllerRepository, IDemoValidations01Repository
	{
		#region Actions

		/// <summary>
		/// Default <see cref="IDemoValidations01Repository"/> method for action Home.
		/// </summary>
		/// <param name='vmPath'>VmPath for current ViewModel.</param>
		/// <param name='persistState'>Flag for controlling whether or not ViewModel should save state</param>
		public HomeViewModel GetHomeViewModel(String vmPath, Boolean persistState)
		{
			HomeViewModel viewModel = null;

			string sessionKey = this.SessionKey + "." + vmPath;

			if (persistState)
				viewModel = this.State.Session.Get<HomeViewModel>(sessionKey);

			if (viewModel == null)
			{
				viewModel = new HomeViewModel();
				viewModel.VmPath = vmPath;
			}
			return viewModel;
		}

		/// <summary>
		/// Default <see cref="IDemoValidations01Repository"/> method for action Detail.
		/// </summary>
		/// <param name='vmPath'>VmPath for current ViewModel.</param>
		/// <param name='persistState'>Flag for controlling whether or not ViewModel should save state</param>
		public DetailViewModel GetDetailViewModel(String vmPath, Boolean persistState, ModuleContext contextData)
		{
			DetailViewModel viewModel = null;

			string sessionKey = this.SessionKey + "." + vmPath;

			if (persistState)
				viewModel = this.State.Session.Get<DetailViewModel>(sessionKey);
			
			if (viewModel == null)
			{
				viewModel = new DetailViewModel(contextData);
				viewModel.VmPath = vmPath;

				Customer customer = this.getCustomer(contextData.MasterCustomerId.ToString(), contextData.SubCustomerId.ToString());
				if (customer == null)
					return viewModel;
				viewModel.FirstName = customer.FirstName;
				viewModel.LastName = customer.LastName;

				// create api attributes 
				viewModel.ApiAttributes = new Dictionary<string,Hashtable>();

				// populate api first name attribute
				Hashtable firstNameAttr = new Hashtable();
				StringValuePropertyInfo firstName =  customer.Schema["FirstName"] as StringValuePropertyInfo;
				firstNameAttr.Add("IsRequired", firstName.IsRequired);
				viewModel.ApiAttributes.Add("FirstName",firstNameAttr );

				// populate api last name attribute
				Hashtable lastNameAttr = new Hashtable();
				StringValuePropertyInfo lastName =  customer.Schema["LastName"] as StringValuePropertyInfo;
				lastNameAttr.Add("IsRequired", lastName.IsRequired);
				viewModel.ApiAttributes.Add("LastName",lastNameAttr );

				// populate api master customr id attribute
				Hashtable masterCustomerIdAttr = new Hashtable();
				StringValuePropertyInfo masterCustomerId =  customer.Schema["MasterCustomerId"] as StringValuePropertyInfo;
	        	masterCustomerIdAttr.Add("IsReadonly", masterCustomerId.IsReadOnly.OnUpdate);
		        viewModel.ApiAttributes.Add("MasterCustomerId", masterCustomerIdAttr);

				// populate api sub customr id attribute
				Hashtable subCustomerIdAttr = new Hashtable();
				IntegerValuePropertyInfo subCustomerId =  customer.Schema["SubCustomerId"] as IntegerValuePropertyInfo;
	        	subCustomerIdAttr.Add("IsReadonly", subCustomerId.IsReadOnly.OnUpdate);
		        viewModel.ApiAttributes.Add("SubCustomerId", subCustomerIdAttr);

			}

			return viewModel;
		}
		#endregion

		#region Service calls


		/// <summary>
		/// Retrieves customer data using the provided customer id's 
		/// </summary>
		/// <param name="MasterCustomerId">Masterm cusotmer  id</param>
		/// <param name="SubCustomerId">Sub cusotmer  id</param>
		/// <returns>Returns Customer object</returns>
		public Customer getCustomer(string MasterCustomerId, string SubCustomerId)
		{
			Milerel.API.Base.CustomerInfo.IndividualCustomers customerCollection = (Milerel.API.Base.CustomerInfo.IndividualCustomers)Milerel.Global.GetCollection(new BusinessContext(), NamespaceEnum.CustomerInfo, "IndividualCustomers");

			if (customerCollection != null)
			//if statement to check if the above call actually returned an item. 
			{
				customerCollection.Filter.Add("MasterCustomerId", MasterCustomerId);
				customerCollection.Filter.Add("SubCustomerId", SubCustomerId);
				customerCollection.Fill();
				if (customerCollection.Count > 0)
					return customerCollection[0];
			}

			return null;
		}
		#endregion
	}
}
