/*
 * Wraps the business API's lookup, cached-code and collection calls for controllers, copying
 * results into view-model lists and building phone and currency format strings. Each method builds
 * a BusinessContext from the user, org and org unit ids it receives, queries LookupManager, a
 * cached-data class or Global, and maps Code and Description pairs into LookUpTypeViewModel items.
 * The lookup methods return an empty list rather than null when nothing is found. FetchCollection
 * and FetchModel first read State.Session when persistState is true and otherwise build fresh
 * objects, so State must be set before they are called with persistState true.
 */
using Milerel.API.Base.Lookups;
using Milerel.API.Core;
using Milerel.Web.Common.Models;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.Web.Common.State;
using Milerel.Web.Models.Core;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Web;
using System.Web.Hosting;
using TIMSS.Common;
using TIMSS.Enumerations;

namespace Milerel.Web.Controllers.Core
{
    /// <summary>
    ///  Code here that will change/call API specific or any external component/class
    /// </summary>
    public class BaseControllerRepository : IControllerRepository
    {

        #region Properties

        /// <summary>
        /// Shared session state; FetchCollection and FetchModel read from it, and it must be
        /// assigned before they are called with persistState true.
        /// </summary>
        public IState State { get; set; }

        public string SessionKey
        {
            get
            {
                // Same value as BaseController.ViewModelSessionKey: the ASP.NET session id of the
                // current request.
                return HttpContext.Current.Session.SessionID;
            }
        }
       /// <summary>
       /// Gets the cached application code for sub system.
       /// </summary>
       /// <param name="userId">The user id.</param>
       /// <param name="orgId">The org id.</param>
       /// <param name="orgUnitId">The org unit id.</param>
       /// <param name="subSytem">The sub sytem.</param>
       /// <param name="type">The type.</param>
       /// <returns>List&lt;LookUpTypeViewModel().</returns>
        public List<LookUpTypeViewModel> GetCachedApplicationCodeForSubSystem(string userId, string orgId, string orgUnitId, string subSytem, string type)
        {
            // A null result from the cache yields an empty list; otherwise items keep the cache's
            // order and carry only Code and Description.
            List<LookUpTypeViewModel> colLookUp = new List<LookUpTypeViewModel>();
            var colCachedApplicationCode = CachedApplicationCode.GetCachedData(new BusinessContext(userId, orgId, orgUnitId), subSytem, type);
            if (colCachedApplicationCode != null)
            {
                foreach (var cachedApplicationCode in colCachedApplicationCode)
                {
                    colLookUp.Add(new LookUpTypeViewModel() { Code = cachedApplicationCode.Code, Desc = cachedApplicationCode.Description });
                }
            }

            return colLookUp;
        }

        /// <summary>
        /// Gets the code list by query.
        /// </summary>
        /// <param name="userId">The user id.</param>
        /// <param name="orgId">The org id.</param>
        /// <param name="orgUnitId">The org unit id.</param>
        /// <param name="sqlQuery">The SQL query.</param>
        /// <param name="dictionary">The dictionary.</param>
        /// <returns>List&lt;LookUpTypeViewModel().</returns>
        public List<LookUpTypeViewModel> GetCodeListByQuery(string userId, string orgId, string orgUnitId, string sqlQuery, Dictionary<string, object> dictionary)
        {
            BusinessContext businessContext = new BusinessContext(userId, orgId, orgUnitId);
            List<LookUpTypeViewModel> colLookUp = new List<LookUpTypeViewModel>();
            // The query and dictionary are forwarded unchanged to the lookup manager as a SqlQuery
            // lookup; the result's DefaultCode is dropped because this method returns a plain
            // list.
            ICodeItemList codeItemList = API.Base.Lookups.LookupManager.GetCodeList(businessContext, LookupEnums.LookupType.SqlQuery, sqlQuery, dictionary);
            // The list is only walked when the lookup returned an object with entries; a null
            // lookup result or an empty CodeList gives an empty list.
            if (codeItemList != null && codeItemList.CodeList.Count > 0)
            {
                foreach (ICodeItemEntry codeItem in codeItemList.CodeList)
                {
                    colLookUp.Add(new LookUpTypeViewModel() { Code = codeItem.Code, Desc = codeItem.Description });
                }
            }
            return colLookUp;
        }

        /// <summary>
        /// Gets the code list by property.
        /// </summary>
        /// <param name="userId">The user id.</param>
        /// <param name="orgId">The org id.</param>
        /// <param name="orgUnitId">The org unit id.</param>
        /// <param name="propertyPath">The property path.</param>
        /// <param name="childPropertyPath">The child property path.</param>
        /// <param name="fieldName">Name of the field.</param>
        /// <returns>LookUpTypeViewModelColl.</returns>
        public LookUpTypeViewModelColl GetCodeListByProperty(string userId, string orgId, string orgUnitId, string propertyPath, string childPropertyPath, string fieldName)
        {
            LookUpTypeViewModelColl lookUpTypeVM = new LookUpTypeViewModelColl();
            // Guards the case where LookUpTypeViewModelColl does not create its own list, so the
            // Add calls below always have a target.
            if (lookUpTypeVM.Collection == null)
            {
                lookUpTypeVM.Collection = new List<LookUpTypeViewModel>();
            }
            BusinessContext businessContext = new BusinessContext(userId, orgId, orgUnitId);
            ICodeItemList codeItemList;
            // Queried as a Property lookup without a parameter dictionary; fieldName and
            // childPropertyPath are used only to tag each returned item.
            codeItemList = API.Base.Lookups.LookupManager.GetCodeList(businessContext, LookupEnums.LookupType.Property,
                    propertyPath);

            if (codeItemList != null && codeItemList.CodeList.Count > 0)
            {
                // DefaultCode is set only when entries exist; an empty lookup leaves it at
                // whatever the new collection holds.
                lookUpTypeVM.DefaultCode = codeItemList.DefaultCode;
                foreach (ICodeItemEntry codeItem in codeItemList.CodeList)
                {
                    // ExtraInfo is an anonymous object per item. For example, fieldName "Status",
                    // childPropertyPath "Order.Status" and code "A" give TargetEntityField
                    // "Status", TargetEntityPropertyPath "Order.Status" and
                    // TargetEntityPropertyValue "A", letting a consumer write the picked code into
                    // that field.
                    lookUpTypeVM.Collection.Add(new LookUpTypeViewModel() { Code = codeItem.Code, Desc = codeItem.Description, ExtraInfo = new { TargetEntityField = fieldName, TargetEntityPropertyPath = childPropertyPath, TargetEntityPropertyValue = codeItem.Code } });
                }
            }

            return lookUpTypeVM;

        }


        /// <summary>
        /// Gets the code property desc.
        /// </summary>
        /// <param name="userId">The user id.</param>
        /// <param name="orgId">The org id.</param>
        /// <param name="orgUnitId">The org unit id.</param>
        /// <param name="propertyPath">The property path.</param>
        /// <param name="codeValue">The code value.</param>
        /// <param name="dictionary">The dictionary.</param>
        /// <returns>System.String.</returns>
        public string GetCodePropertyDesc(string userId, string orgId, string orgUnitId, string propertyPath, string codeValue, Dictionary<string, object> dictionary = null)
        {
            // The description falls back to codeValue itself, so an unknown code is shown as the
            // raw code and a null codeValue returns null, since no Equals call matches null.
            string codeDesc = codeValue;
            // Resolves to the overload that takes a dictionary, not the one taking
            // childPropertyPath and fieldName, because the fifth argument is a Dictionary.
            var lst = GetCodeListByProperty(userId, orgId, orgUnitId, propertyPath, dictionary);
            if (lst != null && lst.Collection != null && lst.Collection.Any(c => c.Code.Equals(codeValue, StringComparison.OrdinalIgnoreCase)))
            {
                // Matching ignores case, so codeValue "ab" returns the description of an entry
                // coded "AB"; if several entries differ only in case, the first one in the list
                // wins.
                codeDesc = lst.Collection.FirstOrDefault(c => c.Code.Equals(codeValue, StringComparison.OrdinalIgnoreCase)).Desc;
            }

            return codeDesc;
        }


        /// <summary>
        /// Gets the code list by property.
        /// </summary>
        /// <param name="userId">The user id.</param>
        /// <param name="orgId">The org id.</param>
        /// <param name="orgUnitId">The org unit id.</param>
        /// <param name="propertyPath">The property path.</param>
        /// <returns>LookUpTypeViewModelColl.</returns>
        public LookUpTypeViewModelColl GetCodeListByProperty(string userId, string orgId, string orgUnitId, string propertyPath)
        {
            // Passes a null dictionary; with five arguments only the dictionary overload fits, so
            // the call is not ambiguous.
            return GetCodeListByProperty(userId, orgId, orgUnitId, propertyPath, null);
        }

        /// <summary>
        /// Gets the code list by property.
        /// </summary>
        /// <param name="userId">The user id.</param>
        /// <param name="orgId">The org id.</param>
        /// <param name="orgUnitId">The org unit id.</param>
        /// <param name="propertyPath">The property path.</param>
        /// <param name="dictionary">The dictionary.</param>
        /// <returns>LookUpTypeViewModelColl.</returns>
        public LookUpTypeViewModelColl GetCodeListByProperty(string userId, string orgId, string orgUnitId, string propertyPath, Dictionary<string, object> dictionary)
        {
            LookUpTypeViewModelColl lookUpTypeVM = new LookUpTypeViewModelColl();
            if (lookUpTypeVM.Collection == null)
            {
                lookUpTypeVM.Collection = new List<LookUpTypeViewModel>();
            }
            BusinessContext businessContext = new BusinessContext(userId, orgId, orgUnitId);
            ICodeItemList codeItemList;
            // Unlike the overload with fieldName, this one forwards the dictionary to the lookup
            // and adds no ExtraInfo to items.
            codeItemList = API.Base.Lookups.LookupManager.GetCodeList(businessContext, LookupEnums.LookupType.Property,
                    propertyPath, dictionary);

            if (codeItemList != null && codeItemList.CodeList.Count > 0)
            {
                lookUpTypeVM.DefaultCode = codeItemList.DefaultCode;
                foreach (ICodeItemEntry codeItem in codeItemList.CodeList)
                {
                    lookUpTypeVM.Collection.Add(new LookUpTypeViewModel() { Code = codeItem.Code, Desc = codeItem.Description });
                }
            }

            return lookUpTypeVM;
        }


        public LookUpTypeViewModelColl GetCodeListByLookupName(string userId, string orgId, string orgUnitId, string lookupName, Dictionary<string, object> dictionary)
        {
            var lookUpTypeVM = new LookUpTypeViewModelColl();
            if (lookUpTypeVM.Collection == null)
            {
                lookUpTypeVM.Collection = new List<LookUpTypeViewModel>();
            }
            BusinessContext businessContext = new BusinessContext(userId, orgId, orgUnitId);

            // Custom lookup type, so lookupName selects a named custom list; the dictionary is
            // forwarded unchanged.
            ICodeItemList customList = API.Base.Lookups.LookupManager.GetCodeList(businessContext, LookupEnums.LookupType.Custom, lookupName, dictionary);

            if (customList != null && customList.CodeList.Count > 0)
            {
                lookUpTypeVM.DefaultCode = customList.DefaultCode;
                foreach (ICodeItemEntry codeItem in customList.CodeList)
                {
                    lookUpTypeVM.Collection.Add(new LookUpTypeViewModel() { Code = codeItem.Code, Desc = codeItem.Description });
                }
            }

            return lookUpTypeVM;
        }

       
        public LookUpTypeViewModelColl GetCodeListByCachedAppCode(string userId, string orgId, string orgUnitId, Dictionary<string, object> dictionary)
        {
            var lookUpTypeVM = new LookUpTypeViewModelColl();
            if (lookUpTypeVM.Collection == null)
            {
                lookUpTypeVM.Collection = new List<LookUpTypeViewModel>();
            }
            BusinessContext businessContext = new BusinessContext(userId, orgId, orgUnitId);

            // Same mapping as GetCodeListByLookupName with the list name fixed to "AppCodeLookup".
            ICodeItemList customList = API.Base.Lookups.LookupManager.GetCodeList(businessContext, LookupEnums.LookupType.Custom, "AppCodeLookup", dictionary);

            if (customList != null && customList.CodeList.Count > 0)
            {
                lookUpTypeVM.DefaultCode = customList.DefaultCode;

                foreach (ICodeItemEntry codeItem in customList.CodeList)
                {
                    lookUpTypeVM.Collection.Add(new LookUpTypeViewModel() { Code = codeItem.Code, Desc = codeItem.Description });
                }
            }

            return lookUpTypeVM;
        }

        /// <summary>
        /// Same as GetCodeListByCachedAppCode but reads the "DRATATIXAppCodeLookup" custom list.
        /// </summary>
        public LookUpTypeViewModelColl GetDRATATIXCodeListByCachedAppCode(string userId, string orgId, string orgUnitId, Dictionary<string, object> dictionary)
        {
            var lookUpTypeVM = new LookUpTypeViewModelColl();
            if (lookUpTypeVM.Collection == null)
            {
                lookUpTypeVM.Collection = new List<LookUpTypeViewModel>();
            }
            BusinessContext businessContext = new BusinessContext(userId, orgId, orgUnitId);

            // Only the custom list name differs from GetCodeListByCachedAppCode; the mapping and
            // empty handling are identical.
            ICodeItemList customList = API.Base.Lookups.LookupManager.GetCodeList(businessContext, LookupEnums.LookupType.Custom, "DRATATIXAppCodeLookup", dictionary);

            if (customList != null && customList.CodeList.Count > 0)
            {
                lookUpTypeVM.DefaultCode = customList.DefaultCode;

                foreach (ICodeItemEntry codeItem in customList.CodeList)
                {
                    lookUpTypeVM.Collection.Add(new LookUpTypeViewModel() { Code = codeItem.Code, Desc = codeItem.Description });
                }
            }

            return lookUpTypeVM;
        }

        /// <summary>
        /// A new list is built on each call, so callers may add to or reorder it without affecting
        /// others.
        /// </summary>
        public List<LookUpTypeViewModel> GetYesAndNoList()
        {
            List<LookUpTypeViewModel> colLookUp = new List<LookUpTypeViewModel>();
            colLookUp.Add(new LookUpTypeViewModel() { Code = "Y", Desc = "Yes" });
            colLookUp.Add(new LookUpTypeViewModel() { Code = "N", Desc = "No" });
            return colLookUp;
        }

     
        public string GetDefaultCountry(string userId, string orgId, string orgUnitId)
        {
            string countryCode = string.Empty;
            // Returns an empty string when the organization has no cached entry; otherwise it
            // returns the organization's DefaultCountryCode as stored.
            CachedApplicationOrganization appOrg = CachedApplicationOrganization.GetCachedData(new BusinessContext(userId, orgId, orgUnitId), orgId);
            if (appOrg != null)
            {
                countryCode = appOrg.DefaultCountryCode;
            }
            return countryCode;
        }

        public string GetFormattedPhoneStructStr(BaseViewModel context, string countryCode)
        {
            string formattedPhoneStructStr = "";

            // A null or whitespace-only country code falls back to the org's default country;
            // context must not be null because its ids are read here and below.
            if (countryCode == null || (countryCode != null && countryCode.Trim().Length == 0))
                countryCode = GetDefaultCountry(context.UserID, context.ORGID, context.ORGUNITID);

            // Global returns a general collection that is cast here; if the name resolved to
            // another type the cast throws InvalidCastException.
            CustomerPhoneStructures customerPhoneStructures = (CustomerPhoneStructures)Global.GetCollection(new BusinessContext(context.UserID, context.ORGID, context.ORGUNITID), NamespaceEnum.CustomerInfo, "CustomerPhoneStructures");


            // The filter must be added before Fill, because Fill loads only rows matching the
            // filters present at that moment.
            customerPhoneStructures.Filter.Add("COUNTRY_CODE", countryCode);
            customerPhoneStructures.Fill();

            if (customerPhoneStructures != null && customerPhoneStructures.Count > 0)
            {
                // Concatenates the country code, area code, number and extension formats in that
                // order. The country code part is kept as stored because empty replacement strings
                // disable replacement, the area code has "#" turned into "9", and the number and
                // extension have "#" turned into "A".
                formattedPhoneStructStr = string.Format("{0}{1}{2}{3}", GetPhoneFormat(customerPhoneStructures, "PHONE_COUNTRY_CODE", "", ""),
                    GetPhoneFormat(customerPhoneStructures, "PHONE_AREA_CODE", "#", "9"),
                    GetPhoneFormat(customerPhoneStructures, "PHONE_NUMBER", "#", "A"),
                    GetPhoneFormat(customerPhoneStructures, "PHONE_EXTENSION", "#", "A"));
            }
            else
            {

                // Fallback when the country has no phone structures: a fresh collection is filled
                // with rows whose country is "[All]". If that is empty too, the method returns an
                // empty string.
                customerPhoneStructures = (CustomerPhoneStructures)Global.GetCollection(new BusinessContext(context.UserID, context.ORGID, context.ORGUNITID), NamespaceEnum.CustomerInfo, "CustomerPhoneStructures");

                customerPhoneStructures.Filter.Add("COUNTRY_CODE", "[All]");
                customerPhoneStructures.Fill();

                if (customerPhoneStructures != null && customerPhoneStructures.Count > 0)
                {
                    formattedPhoneStructStr = string.Format("{0}{1}{2}{3}", GetPhoneFormat(customerPhoneStructures, "PHONE_COUNTRY_CODE", "", ""),
                        GetPhoneFormat(customerPhoneStructures, "PHONE_AREA_CODE", "#", "9"),
                        GetPhoneFormat(customerPhoneStructures, "PHONE_NUMBER", "#", "A"),
                        GetPhoneFormat(customerPhoneStructures, "PHONE_EXTENSION", "#", "A"));
                }

            }
            return formattedPhoneStructStr;
        }

        /// <summary>
        /// Finds the first structure whose FieldName matches ignoring case and returns Prefix +
        /// Format + Suffix. It returns "" when fieldName is empty, no structure matches, the
        /// structure is not available or Format is empty. Replacement happens only when both
        /// replacefrom and replaceTo are non-empty. Example: Prefix "(", Format "###", Suffix ") "
        /// with "#"→"9" gives "(999) ".
        /// </summary>
        private string GetPhoneFormat(CustomerPhoneStructures phoneStructs, string fieldName, string replacefrom, string replaceTo)
        {
            string strPhoneFormat = "";
            if (!string.IsNullOrEmpty(fieldName))
            {
                CustomerPhoneStructure cusPhoneInfo = phoneStructs.Select(p => p as CustomerPhoneStructure)
                                                            .FirstOrDefault(p => p.FieldName.Equals(fieldName, StringComparison.InvariantCultureIgnoreCase));
                if (cusPhoneInfo != null && cusPhoneInfo.AvailableFlag && cusPhoneInfo.Format.Length > 0)
                {
                    strPhoneFormat = string.Format("{0}{1}{2}", cusPhoneInfo.Prefix,
                        (!(string.IsNullOrEmpty(replacefrom) || string.IsNullOrEmpty(replaceTo)))
                            ? cusPhoneInfo.Format.Replace(replacefrom, replaceTo) : cusPhoneInfo.Format, cusPhoneInfo.Suffix);
                }

            }

            return strPhoneFormat;
        }
        /// <summary>
        /// Returns detail rows for one subsystem and type. The code "ALL" (exact, case-sensitive)
        /// returns every row, and any other value keeps only rows with that exact case-sensitive
        /// code. A null or empty cache result gives an empty list. When the cache has rows, code
        /// must not be null, since code.Equals is called on it.
        /// </summary>
        public List<AppCodeDetailVM> GetApplicationCodeDetail(string userId, string orgId, string orgUnitId, string subsytem, string type, string code)
        {
            List<AppCodeDetailVM> colData = new List<AppCodeDetailVM>();
            List<CachedApplicationCode> colCachedApplicationCode = CachedApplicationCode.GetCachedData(new BusinessContext(userId, orgId, orgUnitId), subsytem, type);

            if (colCachedApplicationCode!=null && colCachedApplicationCode.Count>0)
            {
                Func<CachedApplicationCode, bool> pred;
                if(code.Equals("ALL"))
                {
                    pred=new Func<CachedApplicationCode,bool>(c=>true);
                }
                else
                {
                    pred = new Func<CachedApplicationCode, bool>(c => c.Code.Equals(code));
                }
                // Rows keep the cache's order and are copied field by field into new view models,
                // so later changes do not touch the cached objects.
                colData = colCachedApplicationCode.Where(pred)
                                                    .Select(c => new AppCodeDetailVM()
                                                    {
                                                        AccessPointCode=c.AccessPointCode,
                                                        ActiveFlag=c.ActiveFlag,
                                                        Code=c.Code,
                                                        Description=c.Description,
                                                        DisplayOrder=c.DisplayOrder,
                                                        Option1=c.Option1,
                                                        Option2=c.Option2,
                                                        Option3=c.Option3,
                                                        Option5=c.Option5,
                                                        Subsystem=c.Subsystem,
                                                        Type=c.Type
                                                    }).ToList<AppCodeDetailVM>(); 
                
            }
            return colData;
        }

        public string GetCurrencyFormat(string userId, string orgId, string orgUnitId, string currencyCode = "")
        {
            BusinessContext bc = new BusinessContext(userId, orgId, orgUnitId);
            // An empty or null currency code is replaced by the organization's cached currency
            // code; that lookup must find the organization, or reading CurrencyCode throws.
            if(string.IsNullOrEmpty(currencyCode))
            {
                currencyCode = CachedApplicationOrganization.GetCachedData(bc, bc.OrgId).CurrencyCode;
            }
            string currencySymbol = CachedApplicationCurrency.GetCachedData(bc, currencyCode).CurrencySymbol;
            int precision = CachedApplicationCurrency.GetCachedData(bc, currencyCode).CurrencyPrecision;
            // Symbol and precision both come from the cached currency entry for the resolved code,
            // which must exist or the property reads throw; the final string comes from
            // Functions.CurrencyFormat.
            return Functions.CurrencyFormat(currencySymbol, precision);
        }

        #endregion
        /// <summary>
        /// With persistState true, a collection found in session under sessionKey is returned as
        /// is. Otherwise a collection named after T's class name is fetched from Global in the
        /// given namespace, every filter is added and it is filled. filters must not be null when a
        /// fetch happens, and T's name must be one Global can build. The fetched collection is not
        /// written back to session here.
        /// </summary>
        public T FetchCollection<T>(bool persistState, string sessionKey, BusinessContext businessContext, NamespaceEnum nameSpace, Dictionary<string, string> filters)
        {
            T col = persistState ? State.Session.Get<T>(sessionKey) : default(T);
            if (col == null)
            {
                BusinessObjectCollection boCol = Global.GetCollection(businessContext, nameSpace, typeof(T).Name);
                foreach (KeyValuePair<string, string> filter in filters)
                {
                    boCol.Filter.Add(filter.Key, filter.Value);
                }
                boCol.Fill();
                // The cast through object is needed because T is an unconstrained type parameter;
                // a mismatch between T and the built collection throws InvalidCastException at run
                // time.
                col = (T)(object)boCol;
            }

            return col;
        }

        /// <summary>Fetches the model.</summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="sessionKey">The session key.</param>
        /// <returns>T.</returns>
        public T FetchModel<T>(bool persistState, string sessionKey) where T : new()
        {
            // Returns the session copy when persistState is true and one exists; otherwise it
            // returns a new T built by the parameterless constructor, which is not stored in
            // session by this method.
            T model = persistState ? State.Session.Get<T>(sessionKey) : default(T);
            if (model == null)
            {
                model = new T();
            }
            return model;
        }

    }
}
