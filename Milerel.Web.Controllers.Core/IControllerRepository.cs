/*
 * Defines the data-access contract for controllers: a session state object with its key, plus
 * lookup lists, code details and formatting values. Most members are scoped by user id, org id and
 * org unit id.
 */
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Common.State;
using Milerel.Web.Models.Core;
using System;
using System.Collections.Generic;
using System.Dynamic;

namespace Milerel.Web.Controllers.Core
{
    public interface IControllerRepository
    {
        IState State { get; set; }

        string SessionKey { get; }

        List<LookUpTypeViewModel> GetCachedApplicationCodeForSubSystem(string userId, string orgId, string orgUnitId, string subSytem, string type);
        /// <summary>
        /// Builds lookup items from a query string, with its parameter values supplied separately
        /// in the dictionary.
        /// </summary>
        List<LookUpTypeViewModel> GetCodeListByQuery(string userId, string orgId, string orgUnitId, string sqlQuery, Dictionary<string, object> dictionary);
        LookUpTypeViewModelColl GetCodeListByProperty(string userId, string orgId, string orgUnitId, string propertyPath);
        /// <summary>
        /// The same lookup as the overload above, with an added dictionary of values.
        /// </summary>
        LookUpTypeViewModelColl GetCodeListByProperty(string userId, string orgId, string orgUnitId, string propertyPath, Dictionary<string, object> dictionary);
        List<LookUpTypeViewModel> GetYesAndNoList();
        string GetDefaultCountry(string userId, string orgId, string orgUnitId);
        String GetFormattedPhoneStructStr(BaseViewModel context, string countryCode);
        string GetCurrencyFormat(string userId, string orgId, string orgUnitId, string currencyCode);
        List<AppCodeDetailVM> GetApplicationCodeDetail(string userId, string orgId, string orgUnitId, string subsytem, string type, string code);
    }
}
