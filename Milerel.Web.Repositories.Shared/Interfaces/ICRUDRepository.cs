/*
 * Declares the CRUD page contract. GetAll and Delete return list models, while Get, Create,
 * DeleteFromEdit, Update and SaveAndLoadChooser return single-record models. Every member takes
 * vmPath, persistState, the current view model and the posted form values as a string dictionary.
 */
using System.Collections.Generic;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Shared.CRUD;

namespace Milerel.Web.Repositories.Shared.Interfaces
{
	public interface ICRUDRepository : IControllerRepository
	{
        CRUDListViewModel GetAll(string vmPath, bool persistState, CRUDListViewModel contextData, Dictionary<string, string> formValues);
        CRUDViewModel Get(string vmPath, bool persistState, CRUDViewModel contextData, Dictionary<string, string> formValues);
        CRUDViewModel Create(string vmPath, bool persistState, CRUDViewModel contextData, Dictionary<string, string> formValues);
        CRUDListViewModel Delete(string vmPath, bool persistState, CRUDListViewModel contextData, Dictionary<string, string> formValues);
        CRUDViewModel DeleteFromEdit(string vmPath, bool persistState, CRUDViewModel contextData, Dictionary<string, string> formValues);
        /// <summary>
        /// Update and SaveAndLoadChooser take formValues before contextData, the reverse of the
        /// other members, so positional arguments must follow this order.
        /// </summary>
        CRUDViewModel Update(string vmPath, bool persistState, Dictionary<string,string> formValues, CRUDViewModel contextData);
        CRUDViewModel SaveAndLoadChooser(string vmPath, bool persistState, Dictionary<string, string> formValues, CRUDViewModel contextData);
    }
}
