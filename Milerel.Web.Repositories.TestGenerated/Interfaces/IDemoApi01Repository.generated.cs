namespace Milerel.Web.Repositories.TestGenerated.Interfaces
{
	using System;

	using Milerel.Web.Controllers.Core;

	using Milerel.Web.Models.Core;
	using Milerel.Web.Models.TestGenerated.DemoApi01;

	public interface IDemoApi01Repository : IControllerRepository
	{
		/// <summary>
		/// Gets the view model object for the specified action
		/// </summary>
		/// <param name='vmPath'>VmPath for current ViewModel.</param>
		/// <param name='persistState'>Flag for controlling whether or not ViewModel should save state</param>
		/// <param name='context'>ViewModel object containing data for page context.</param>
		/// <param name='refreshData'>Flag to clear and reload data</param>
		SomePartialInfoVm GetCusInfo(String vmPath, Boolean persistState, Boolean refreshData, ContextViewModel context);
	}
}
