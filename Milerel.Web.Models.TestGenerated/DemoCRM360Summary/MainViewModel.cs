/*
 * Combines one customer view model with a list of address view models, on top of BaseViewModel.
 */
using System.Collections.Generic;

using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.TestGenerated.DemoCRM360Summary
{
	[System.Serializable]
	public class MainViewModel : BaseViewModel
	{
		/// <summary>
		/// Both fields start as null; nothing here creates them.
		/// </summary>
		public CustomerViewModel CustomerViewModel;

		public List<AddressViewModel> AddressViewModels;
	}
}
