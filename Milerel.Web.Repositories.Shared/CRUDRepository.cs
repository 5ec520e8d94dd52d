namespace Milerel.Web.Repositories.Shared
{
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Linq;

    using Milerel.API.Core;

    using TIMSS.Enumerations;

    using Milerel.Web.Repositories.Shared.Interfaces;
    using Milerel.Web.Models.Shared;
    using Milerel.Web.Models.Shared.CRUD;

    using System.Reflection;
    using PropertyInfo = Milerel.API.Core.PropertyInfo;

    using Milerel.Web.Controllers.Core;
    using Milerel.Web.Models.Core;
    using Milerel.Web.Common;
    using Milerel.Web.Common.Models;
    using Milerel.Web.UI.Action;
    using Milerel.Logging;
    using Milerel.Owin.Security.MixedAuth;

    using Milerel.API.Generated;
    using System.Web;
    using Utils = Milerel.Web.Common.Utils;
    using Utility = Milerel.Web.Models.Core.Utility;

    /// <summary>
    /// Repository for the CRUD Control (and CRUD and children controls). Provides the ability to dynamically create Grid and Edit controls using <see cref="CRUDListViewModel"/> and <see cref="CRUDViewModel"/> respectively.
    /// </summary>
    public class CRUDRepository : BaseControllerRepository, ICRUDRepository
    {
        ISharedRepository sharedRepository = new SharedRepository();
        IChooserRepository chooserRepostiory = new ChooserRepository();
        private readonly Logger _logger = LogManager.GetCurrentClassLogger();
        private const string ObjectIdColumn = "ObjectID";

        /// <summary>
        /// For a given string of comma-delimited sort properties (with optional ascending/descending suffixes), populate the given <paramref name="collection"/> with <see cref="SortPropertyInfo"/> objects.
        /// </summary>
        /// <param name="collection">The API <see cref="BusinessObjectCollection"/> that will hold the <see cref="SortPropertyInfo"/> objects.</param>
        /// <param name="sortProperties">String of comma-delimited sort properties, with optional ascending/descending suffixes, of the format "{PropName}:desc,{PropName2}:asc". For example Name:ascending,@Nickname:descending</param>
        private void SetCollectionSortProperties(BusinessObjectCollection collection, string sortProperties)
        {
            if (!string.IsNullOrEmpty(sortProperties))
            {
                // sort props are separated by comma
                string[] sortPropsArr = sortProperties.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);

                foreach (string sortProp in sortPropsArr)
                {
                    SortDirection sortDir = TIMSS.Enumerations.SortDirection.Ascending;    // ascending is the default

                    string[] sortPropToksArr = sortProp.Trim().Split(new char[] { ':' }, StringSplitOptions.RemoveEmptyEntries);

                    string propName = sortPropToksArr[0].Trim();

                    if (sortPropToksArr.Length > 1)                 // direction specified
                    {
                        sortDir = string.Equals(sortPropToksArr[1].Trim(), "asc", StringComparison.InvariantCultureIgnoreCase)
                            ? TIMSS.Enumerations.SortDirection.Ascending
                            : TIMSS.Enumerations.SortDirection.Descending;
                    }

                    // add to the collection's sortproperties
                    collection.SortProperties.Add(new SortPropertyInfo(propName, sortDir));
                }
            }
        }

        /// <summary>
        /// Adds API details to a <see cref="CRUDListViewModel"/>: Codelists, ContextParam values and ApiAttributes per property.
        /// </summary>
        /// <param name="retVal">The <see cref="CRUDListViewModel"/></param>
        /// <param name="collection">The <see cref="BusinessObjectCollection"/> representing the look up.</param>
        /// <param name="loadApiAttributes">If true, attributes will be added to the Model's <see cref="BaseViewModel.ApiAttributes"/></param>
        /// <param name="formValues">Dictionary of form values to make filter state persistance possible.</param>
        private void AddApiDetails(CRUDListViewModel retVal, BusinessObjectCollection collection, bool loadApiAttributes, Dictionary<string, string> formValues)
        {
            foreach (string field in retVal.Fields.Union(retVal.ContextParams.Keys)) // get a list of fields and only collect codelists for those. Otherwise all codelists would be fetched, costly.
            {
                BusinessObject apiObj = collection.Count > 0 ? collection[0] : null; // first object is fine for getting the property type since these are defined in the Schema, not at the object level (i.e. they are the same for all objects)
                var result = apiObj != null ? CommonHelper.GetPropertyInfo(field, apiObj, collection) : null;

                if (result != null)
                {
                    string viewModelPropName = result.Item1;
                    PropertyInfo apiProp = result.Item2;
                    BusinessObject obj = result.Item3;

                    if (apiProp != null)
                    {
                        if (loadApiAttributes && obj != null)
                            retVal.ApiAttributes.Add(viewModelPropName, CommonHelper.GetApiAttributes(obj, apiProp));

                        if (apiProp.PropertyType == PropertyTypeEnum.Code)
                        {
                            AddCodeList(result, retVal, collection, field, formValues);

                            // if this is a context param and there is no description for it then add one if the value has been provided. This is the best we can do if the codelist is empty in the BO
                            if (retVal.ContextParams.ContainsKey(viewModelPropName) && !retVal.ContextValues.ContainsKey(viewModelPropName + "Desc")
                                && formValues.ContainsKey(field))
                            {
                                var codeListItem = retVal.CodeListProps[field].FirstOrDefault(code => string.Equals(code.Code, formValues[field], StringComparison.InvariantCultureIgnoreCase));
                                string desc = codeListItem?.Desc;
                                retVal.ContextValues.Add(viewModelPropName + "Desc", (string.IsNullOrEmpty(desc) ? formValues[field] : desc));
                            }
                        }
                        else
                        {
                            if (retVal.ContextParams.ContainsKey(viewModelPropName) && !retVal.ContextValues.ContainsKey(viewModelPropName) && formValues.ContainsKey(field))
                                retVal.ContextValues.Add(viewModelPropName, formValues[field]);

                        }
                    }
                }
            }
        }

        /// <summary>
        /// Get the CRUD grid model
        /// </summary>
        /// <param name="vmPath">Path of the CRUD Control</param>
        /// <param name="persistState">If true, CRUD Grid will be retrieved from State instead of API.</param>
        /// <param name="contextData">Control Model</param>
        /// <param name="formValues">Model</param>
        /// <returns></returns>
        public CRUDListViewModel GetAll(string vmPath, bool persistState, CRUDListViewModel contextData, Dictionary<string, string> formValues)
        {
            // try to get _VM from View State
            string viewStateKey = this.SessionKey + "." + contextData.ViewModelGuid;
            CRUDListViewModel retVal = null;
            if (persistState)
                retVal = this.State.Session.Get<CRUDListViewModel>(viewStateKey);

            bool firstLoad = false;
            if (retVal == null)
            {
                retVal = new CRUDListViewModel() { ViewModelGuid = contextData.ViewModelGuid };
                firstLoad = true;
            }
            else
            {
                // clear datasource which will be reset to latest from API
                if (retVal.DataSource != null)
                    retVal.DataSource.Clear();

            }
            if (retVal.FilterMap == null)
            {
                retVal.FilterMap = new Dictionary<string, string>();
            }

            // on Filter action we want to re-populate the FilterMap (since it stores filters for initial load only) with new filter values that were applied by end user. FilterMap is used to retrieve grid data
            if (contextData.FilterMap != null && contextData.FilterMap.Count > 0)
            {
                retVal.FilterMap.Clear();

                foreach (var key in retVal.UIFiltersState.ToList())
                {
                    if (formValues.ContainsKey(key.Key))
                    {
                        retVal.UIFiltersState[key.Key] = formValues[key.Key];
                    }
                }
            }

            Utility.CopyValues(contextData, retVal);

            var contextValues = retVal.ContextParams.Keys.Where(key => formValues.ContainsKey(key) && !string.IsNullOrEmpty(formValues[key]))
                                     .ToDictionary(key => key, key => retVal.ContextParams[key]);

            Func<string, bool> formValuesHasFilter = key => formValues.ContainsKey(key) && !string.IsNullOrEmpty(formValues[key]);
            Func<string, bool> UIFilterStateHasFilter = key => retVal.UIFiltersState.ContainsKey(key) && !string.IsNullOrEmpty(retVal.UIFiltersState[key]);
            Func<string, bool> UIFilterStateHasButtonGroupFilter = key => retVal.UIFiltersState.ContainsValue(key);
            IEnumerable<string> currentFilters = retVal.FilterMap.Keys.Where(key => formValuesHasFilter(key) || UIFilterStateHasFilter(key) || UIFilterStateHasButtonGroupFilter(key));
            
            foreach (var key in currentFilters)
            {
                if (!key.Contains("IgnoreContext")) contextValues.Add(key, retVal.FilterMap[key]);
            }

            var collection = Global.GetCollection(new BusinessContext(retVal.UserID, retVal.ORGID, retVal.ORGUNITID), (TIMSS.Enumerations.NamespaceEnum)Enum.Parse(typeof(TIMSS.Enumerations.NamespaceEnum), retVal.NamespaceName, true), retVal.TypeName);
            collection.Filter.Add(contextValues, formValues.Concat(retVal.UIFiltersState).GroupBy(pair => pair.Key).Select(group => group.First()).ToDictionary(pair => pair.Key, pair => pair.Value));

            // Check if this is Load More scenario
            int pageSize = Utils.GetAppConfigValue<int>("PageSize", 20);

            if (contextData.LoadMore.HasValue && contextData.LoadMore.Value == true)
            {
                retVal.MaxRecordsReturn += pageSize;
                collection.MaximumRows = retVal.MaxRecordsReturn + 1;
            }
            else if (retVal.MaxRecordsReturn == 0) // default max set to 20
            {
                retVal.MaxRecordsReturn = Utils.GetAppConfigValue<int>("MaxRecordsReturn", 20);
                collection.MaximumRows = retVal.MaxRecordsReturn + 1;
            }

            try
            {
                if (formValues.ContainsKey("SortProperty") && !string.IsNullOrEmpty(formValues["SortProperty"]))
                {
                    SetCollectionSortProperties(collection, formValues["SortProperty"]);
                }
                try
                {
                    // If formValues contains a parameter SessionDataId, retrieve BO collection from Session
                    if (formValues.ContainsKey("SessionDataId"))
                    {
                        if (!string.IsNullOrEmpty(formValues["SessionDataId"]))
                        {
                            collection = State.Session.Get<BusinessObjectCollection>(formValues["SessionDataId"]);
                        }
                    }
                    else
                    {
                        if (formValues.ContainsKey("IgnoreContext") && string.Equals(formValues["IgnoreContext"], "true", StringComparison.InvariantCultureIgnoreCase))
                        {
                            collection.Fill(true);
                        }
                        else
                        {
                            collection.Fill();
                        }

                    }
                }
                catch (Exception ex)
                {
                    _logger.Error(string.Format("Error in GetAll: {0}", ex.Message), ex);
                }

                List<BusinessObject> objs = collection;

                if (retVal.Issues.Count > 0)
                    retVal.Issues.Clear();

                // detect if there are more records to be loaded (pagination in the UI)
                retVal.HasMoreRecords = collection.MaximumRows != 0
                    && objs.Count == collection.MaximumRows;

                if (retVal.DataSource == null)
                {
                    retVal.DataSource = new DataTable("CRUDDT");
                }

                // populate CRUD Grid's DataSource with the one dynamically generated by converting API data to DataTable
                // formvalues always contains the current page number, it doesn't provide the total count of records. Hence FilterByCurrBO parameter set to true active
                retVal.DataSource = CommonHelper.GetCrudDataTable(retVal.Fields, collection, formValues, addRecords: true);

                AddApiDetails(retVal, collection, firstLoad, formValues);

                // there is an extra row that shows in the BO Collection. this is to determine if there are more records to be loaded for the LoadMore button.
                if (retVal.HasMoreRecords)
                    retVal.DataSource.Rows.RemoveAt(retVal.DataSource.Rows.Count - 1);

                SetSecurityPermissions(retVal, vmPath);

                if (persistState)
                {
                    // Store the new grid VM in Session for later retrieval
                    // retVal is the one that will be populated with the grid and stored in session
                    State.Session.Set(viewStateKey, retVal);

                    // BO should also be stored in session for later retrieval
                    State.Session.Set(viewStateKey + "_APIObj", collection);
                }

                retVal.VmPath = vmPath.Replace('-', '.');

            }
            catch (NullReferenceException ex)
            {
                _logger.Error(string.Format("Error in GetAll: {0}", ex.Message), ex);
            }

            return retVal;
        }

        /// <summary>
        /// Get the CRUD record detail (edit view)
        /// </summary>
        /// <param name="vmPath">Path of the CRUD Control</param>
        /// <param name="persistState">If true, CRUD Grid View will be retrieved from State instead of API.</param>
        /// <param name="formValues">Model</param>
        /// <param name="contextData">Control Model</param>
        /// <returns></returns>
        public CRUDViewModel Get(string vmPath, bool persistState, CRUDViewModel contextData, Dictionary<string, string> formValues)
        {
            string viewStateKey = this.SessionKey + "." + contextData.ViewModelGuid;

            // try to get _VM from View State
            CRUDViewModel retVal = null;

            BusinessObjectCollection apiCollection = null;
            BusinessObject apiObj = null;

            if (persistState)
            {
                retVal = this.State.Session.Get<CRUDViewModel>(viewStateKey);
                apiCollection = this.State.Session.Get<BusinessObjectCollection>(viewStateKey + "_APIObj");
            }

            // BO not in session, create new BO
            if (retVal == null || apiCollection == null || apiCollection.Count == 0)
            {
                retVal = new CRUDViewModel() { ViewModelGuid = contextData.ViewModelGuid, CallerViewModelGuid = contextData.CallerViewModelGuid };  // takes the CRUD Control's ViewModelGuid

                if (string.IsNullOrEmpty(contextData.RecordDetail.ObjectID))
                {  // just making sure that the populated value doesn't get overwritten. This happens if user simply sets edit mode to true in the model.
                    if (formValues.ContainsKey(ObjectIdColumn))
                        contextData.RecordDetail.ObjectID = formValues[ObjectIdColumn];
                }

                Utility.CopyValues(contextData, retVal);

                apiCollection = Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), (TIMSS.Enumerations.NamespaceEnum)Enum.Parse(typeof(TIMSS.Enumerations.NamespaceEnum), retVal.NamespaceName, true), retVal.TypeName);

                if (apiCollection != null)
                {
                    if (formValues.ContainsKey("SessionDataId"))
                    {
                        apiCollection = State.Session.Get<BusinessObjectCollection>(formValues["SessionDataId"]);
                        if (apiCollection != null)
                        {
                            apiObj = apiCollection.FirstOrDefault(o => o.UniqueKey == retVal.RecordDetail.ObjectID); // set apiObj based on SessionDataId
                        }

                    }
                    else
                    {
                        AddFiltersFromObjectid(apiCollection, retVal.RecordDetail.ObjectID);
                        apiCollection.Fill();
                    }


                    if (apiCollection.Count > 0)
                    {
                        retVal.ReadonlyPropertiesExists = true;
                        if (apiObj == null)
                            apiObj = apiCollection[0];

                        foreach (string field in retVal.Fields)
                        {
                            var result = CommonHelper.GetPropertyInfo(field, apiObj, apiCollection);
                            if (result != null)
                            {
                                var viewModelPropName = result.Item1;
                                PropertyInfo apiProp = result.Item2;
                                BusinessObject obj = result.Item3;

                                var v = obj.GetPropertyValue(apiProp.Name);
                                retVal.RecordDetail.Values[viewModelPropName] = new string[] { apiProp.Type.ToString(), v == null ? null : v.ToString() };

                                if (apiProp.PropertyType == PropertyTypeEnum.Code)
                                {
                                    if (retVal.Fields.Contains(field + "Desc"))
                                        retVal.RecordDetail.Values.Add(viewModelPropName + "Desc", new string[] { "System.String", obj.GetCodeDetail(apiProp.Name).Description });

                                    AddCodeList(result, retVal, apiCollection, field, formValues);
                                }

                                retVal.ApiAttributes.Add(viewModelPropName, CommonHelper.GetApiAttributes(obj, apiProp));

                                if (string.Equals(field, viewModelPropName, StringComparison.InvariantCultureIgnoreCase) && formValues.ContainsKey(field))
                                {
                                    apiObj.SetPropertyValue(apiProp, formValues[field]);
                                }
                            }
                        }
                        retVal.RecordDetail.ObjectID = apiObj.UniqueKey;
                    }
                    else
                    {
                        retVal.ReadonlyPropertiesExists = false; // if API Object not found display generic error message 
                    }
                }
            }
            else // grid view Model was found in Session so re-hydrate it
            {
                Utility.CopyValues(contextData, retVal);
                apiObj = apiCollection[0];
            }

            UpdateFieldsWithFormValues(retVal, formValues);

            // populate chooser fields retVal
            AddChooserFields(retVal, retVal.ChooserFields, apiObj);

            SetSecurityPermissions(retVal, vmPath);

            retVal.Issues.Clear();
            // set the View Model Path
            retVal.VmPath = vmPath.Replace('-', '.');

            if (persistState)
            {
                // Store the new grid VM in Session for later retrieval
                // retVal is the one that will be populated with the grid and stored in session
                State.Session.Set(viewStateKey, retVal);

                // BO should also be stored in session for later retrieval
                State.Session.Set(viewStateKey + "_APIObj", apiCollection);
            }

            return retVal;
        }

        /// <summary>
        /// Gets Security Permissions for current user for a given vmPath and formId
        /// </summary>
        /// <param name="retVal">CRUDBaseModel view model to get permissions based on</param>
        /// <param name="vmPath">Path of the CRUD Control</param>
        private void SetSecurityPermissions(CRUDBaseModel retVal, string vmPath)
        {
            string securityApp = GetSecurityApplication(vmPath, retVal.FormId);

            var identity = HttpContext.Current.User.Identity;

            retVal.HasAddPermission = identity.CanAccessApplication(securityApp, PermissionType.Add);
            retVal.HasEditPermission = identity.CanAccessApplication(securityApp, PermissionType.Update);
            retVal.HasDeletePermission = identity.CanAccessApplication(securityApp, PermissionType.Delete);
        }

        /// <summary>
        /// Fetches form values based on Model data and replaces the values in Model. Necessary for stateful controls
        /// </summary>
        /// <param name="retVal">Model data to be updated</param>
        /// <param name="formValues">Dictionary from which data is to be fetched to update Model data</param>
        private void UpdateFieldsWithFormValues(CRUDViewModel retVal, Dictionary<string, string> formValues)
        {
            // populate CRUD Grid's DataSource with the one dynamically generated by converting API data to DataTable
            foreach (var recordKey in retVal.RecordDetail.Values.Keys)
            {
                var convertedRecordKey = recordKey.Replace('.', '_');

                if (formValues.ContainsKey(convertedRecordKey) && !string.IsNullOrEmpty(formValues[convertedRecordKey]))
                {
                    if (retVal.RecordDetail.Values.Keys.Contains(convertedRecordKey))
                    {
                        retVal.RecordDetail.Values[convertedRecordKey][1] = formValues[convertedRecordKey];
                    }
                }
            }
        }

        /// <summary>
        /// Populated fields specified by chooserfields in control model
        /// </summary>
        /// <param name="model">Model to populated chooserfields</param>
        /// <param name="chooserFields">List of chooserfields to be populated</param>
        /// <param name="apiObj">API BusinessObject to fetch data from to populate chooser field</param>
        private void AddChooserFields(CRUDViewModel model, List<string> chooserFields, BusinessObject apiObj)
        {
            foreach (var chooserField in chooserFields)
            {
                if (!string.IsNullOrWhiteSpace(chooserField) && apiObj != null && apiObj.Schema.Contains(chooserField))
                {
                    if (!model.RecordDetail.Values.ContainsKey(chooserField + "Desc"))
                    {
                        model.RecordDetail.Values.Add(chooserField + "Desc", new string[] { apiObj.Schema[chooserField].Type.ToString(), apiObj.GetCodeDetail(chooserField).Description });
                    }
                    else
                    {
                        model.RecordDetail.Values[chooserField + "Desc"][1] = apiObj.GetCodeDetail(chooserField).Description;
                    }
                }
            }
        }

        /// <summary>
        /// Populate the CodeList related to a property based on the reference BO found in its path
        /// </summary>
        /// <param name="retVal">CRUD Model where the CodeList will be populated</param>
        /// <param name="result">Result matching a CRUD Control property Path, Name and Type to an API Value.</param>
        /// <param name="collection">BO holding context needed to populate CodeList key</param>
        /// <param name="field">CRUD Control property being populate, needed to populate CodeList key</param>
        /// <param name="formValues">Values to populate context parameters needed for CodeList key</param>
        private void AddCodeList(Tuple<string, PropertyInfo, BusinessObject> result, CRUDBaseModel retVal, BusinessObjectCollection collection, string field, Dictionary<string, string> formValues)
        {
            if (result != null)
            {
                string viewModelPropName = result.Item1;
                PropertyInfo apiProp = result.Item2;
                BusinessObject obj = result.Item3;
                CodePropertyInfo codePropInfo = apiProp as CodePropertyInfo;

                if (codePropInfo == null)
                    return;

                string codeList;

                // get the first part of the namespace and use it to build the codelist code
                // note: cannot use obj.ContainerType.Namespace directly, it is in the form of: "TIMSS.API.OrderEntry.Cash"
                // and we need it in the form of Order.Cash (i.e. take the last part after the last dot above and see if we already have this "Order" part in the Namespace, do not append it)
                if (field.Contains('.'))
                {
                    if (obj == null)
                        return;

                    var nspParts = obj.ContainerType.Namespace?.Split('.');
                    codeList = string.Format("{0}.{1}.{2}", nspParts?.Last(), obj.ContainerType.Name, apiProp.Name);
                }
                else
                {
                    codeList = string.Format("{0}.{1}.{2}", retVal.NamespaceName, retVal.TypeName, field);
                }

                Dictionary<string, object> ctxParms = new Dictionary<string, object>();

                // there are two ways to get a context parameter for a code property
                // 1) the context param is specified by Name and Value which are constants. For example: Name = "TableName", Value = "NotesTable"
                // 2) the context param is specified as pair Name, Value where Name is constant (for example "TableName") and Value is not a constant but a procedure call
                foreach (CodeParameter param in codePropInfo.Parameters)
                {
                    if (param.IsPropertyReference)
                    {
                        string name = GetPropertyName(collection.Schema, param.Value);
                        if (!string.IsNullOrWhiteSpace(name) && formValues.ContainsKey(name))
                        {
                            ctxParms.Add(name, formValues[name]);
                        }
                        else if (!string.IsNullOrWhiteSpace(name) && obj != null)
                        {
                            var val = obj.GetPropertyValue(param.Value);
                            if (val != null)
                                ctxParms.Add(name, val.ToString());
                        }
                    }
                    else if (!string.IsNullOrWhiteSpace(param.Value))
                    {
                        ctxParms.Add(param.Name, param.Value);
                    }
                }

                retVal.CodeListProps[field] = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, codeList, ctxParms).Collection;
            }
        }

        /// <summary>
        /// Given a schema find the property that matches <paramref name="propertyName"/>, ignoring case. If found return the name of the property. (The name may not match exactly <paramref name="propertyName"/> since the casing may be differnt which is OK)
        /// </summary>
        /// <param name="schema"></param>
        /// <param name="propertyName"></param>
        /// <returns></returns>
        private string GetPropertyName(Schema schema, string propertyName)
        {
            return schema.Cast<PropertyInfo>().Where(prop => string.Equals(prop.Name, propertyName, StringComparison.InvariantCultureIgnoreCase))
                                              .Select(prop => prop.Name)
                                              .FirstOrDefault();
        }

        /// <summary>
        /// Adds property name matches filters into API Collection based on Microsoft RecordDetail ObjectID property
        /// </summary>
        /// <param name="apiCollection">API object collection to add filter to</param>
        /// <param name="objectId">Microsoft RecordDetail ObjectID - holds primary key(s) of a business object - since it is supposed to be a unique identifier in the HTML DOM (pipe delimeted string in case of a composite primary key)</param>
        private void AddFiltersFromObjectid(BusinessObjectCollection apiCollection, string objectId)
        {
            string[] keys = objectId.Split(new string[] { "|" }, StringSplitOptions.None);

            // now look at the API primary key and apply these in order
            int i = 0;
            foreach (PropertyInfo item in apiCollection.Schema.PrimaryKey)
            {
                if (keys.Length > i)
                    apiCollection.Filter.Add(item.Name, keys[i++]);
            }
        }

        /// <summary>
        /// Delete CRUD Grid data from DB based on values in Model and the user selection from CRUD Grid
        /// </summary>
        /// <param name="vmPath">Path of the CRUD Control</param>
        /// <param name="persistState">If true, CRUD Grid View will be retrieved from State instead of API to determine Object to delete.</param>
        /// <param name="contextData">Control Model containing context data</param>
        /// <param name="formValues">Model data. Collection of form values</param>
        /// <returns></returns>
        public CRUDListViewModel Delete(string vmPath, bool persistState, CRUDListViewModel contextData, Dictionary<string, string> formValues)
        {
            CRUDListViewModel retVal = new CRUDListViewModel();
            // try to get _VM from View State
            string viewStateKey = this.SessionKey + "." + contextData.ViewModelGuid;
            List<string> respondedIssueKeys = State.Session.Get<List<string>>(viewStateKey + "_respondedIssueKeys") ?? new List<string>();
            BusinessObjectCollection apiCollection = null;

            if (persistState)
            {
                retVal = this.State.Session.Get<CRUDListViewModel>(viewStateKey);
                apiCollection = this.State.Session.Get<BusinessObjectCollection>(viewStateKey + "_APIObj");
            }

            // BO not in session, create new BO
            if (retVal == null || apiCollection == null)
            {
                apiCollection = Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), (TIMSS.Enumerations.NamespaceEnum)Enum.Parse(typeof(TIMSS.Enumerations.NamespaceEnum), contextData.NamespaceName, true), contextData.TypeName);

                if (apiCollection != null)
                {
                    // chooser control would return the id for GoDelete not the ObjectID. Get ID from context data model
                    AddFiltersFromObjectid(apiCollection, contextData.ObjectID);
                    apiCollection.Fill();
                }
            }

            // should delete one item in datasource but provide the rest to the view
            if (apiCollection.Count > 0)
            {
                // entity that the grid is bound to
                BusinessObject apiObj = apiCollection.Find(obj => obj.UniqueKey.Equals(contextData.ObjectID ?? retVal.ObjectID));

                sharedRepository.CopyValidationQuestionAnswersToAPI(contextData.Issues, apiCollection.ValidationIssues);
                List<string> currRespondedIssueKeys = sharedRepository.GetRespondedIssueKeys(apiObj.ValidationIssues);
                respondedIssueKeys.AddRange(currRespondedIssueKeys);

                apiCollection.Remove(apiObj);

                if (apiCollection.ValidationIssues.Count > 0)
                {
                    retVal = GetAll(vmPath, true, contextData, formValues);
                    retVal.Issues.Clear();
                    sharedRepository.AddNonRespondedVIsToVM(retVal.Issues, apiObj.ValidationIssues, respondedIssueKeys);
                    State.Session.Set<List<string>>(viewStateKey + "_respondedIssueKeys", respondedIssueKeys);
                }
                else
                {
                    apiCollection.Save();

                    if (apiCollection.ValidationIssues.Count == 0)
                    {
                        State.Session.Remove(viewStateKey + "_respondedIssueKeys");
                        retVal = GetAll(vmPath, true, contextData, formValues);
                    }
                    else
                    {
                        retVal = GetAll(vmPath, true, contextData, formValues);
                        retVal.Issues.Clear();
                        sharedRepository.AddNonRespondedVIsToVM(retVal.Issues, apiObj.ValidationIssues, respondedIssueKeys);
                        State.Session.Set<List<string>>(viewStateKey + "_respondedIssueKeys", respondedIssueKeys);
                    }
                }
            }

            if (persistState)
            {
                State.Session.Set<CRUDListViewModel>(viewStateKey, retVal);
                State.Session.Set<BusinessObjectCollection>(viewStateKey + "_APIObj", apiCollection);
            }

            return retVal;
        }

        /// <summary>
        /// Deletes CRUD Grid data from DB from within edit window itself: manages user confirmation when a cascading delete is triggered
        /// </summary>
        /// <param name="vmPath">Path of the CRUD Control</param>
        /// <param name="persistState">If true, CRUD Grid View will be retrieved from State instead of API to determine Object to delete.</param>
        /// <param name="contextData">Control Model containing context data</param>
        /// <param name="formValues">Model data. Collection of form values</param>
        /// <returns></returns>
        public CRUDViewModel DeleteFromEdit(string vmPath, bool persistState, CRUDViewModel contextData, Dictionary<string, string> formValues)
        {
            CRUDViewModel retVal = new CRUDViewModel();
            string viewStateKey = this.SessionKey + "." + contextData.ViewModelGuid;
            List<string> respondedIssueKeys = State.Session.Get<List<string>>(viewStateKey + "_respondedIssueKeys") ?? new List<string>();
            BusinessObjectCollection apiCollection = null;

            if (persistState)
            {
                retVal = this.State.Session.Get<CRUDViewModel>(viewStateKey);
                apiCollection = this.State.Session.Get<BusinessObjectCollection>(viewStateKey + "_APIObj");
            }

            // BO not in session, create new BO
            if (retVal == null || apiCollection == null)
            {
                apiCollection = Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), (TIMSS.Enumerations.NamespaceEnum)Enum.Parse(typeof(TIMSS.Enumerations.NamespaceEnum), contextData.NamespaceName, true), contextData.TypeName);

                if (apiCollection != null)
                {
                    AddFiltersFromObjectid(apiCollection, formValues[ObjectIdColumn]);
                    apiCollection.Fill();
                }
            }

            // sets the main grid back to view mode, from edit mode - so that if an exception occurs, form switches back to grid view
            contextData.IsEditMode = (retVal ?? new CRUDViewModel()).IsEditMode;

            // should delete one item in datasource but provide the rest to the view
            if (apiCollection.Count > 0)
            {
                BusinessObject apiObj = apiCollection.Find(obj => obj.UniqueKey.Equals(formValues[ObjectIdColumn]));

                sharedRepository.CopyValidationQuestionAnswersToAPI(contextData.Issues, apiCollection.ValidationIssues);
                List<string> currRespondedIssueKeys = sharedRepository.GetRespondedIssueKeys(apiObj.ValidationIssues);
                respondedIssueKeys.AddRange(currRespondedIssueKeys);

                apiCollection.Remove(apiObj);

                if (apiCollection.ValidationIssues.Count > 0)
                {
                    retVal = Get(vmPath, true, contextData, formValues);
                    retVal.Issues.Clear();
                    sharedRepository.AddNonRespondedVIsToVM(retVal.Issues, apiObj.ValidationIssues, respondedIssueKeys);
                    State.Session.Set<List<string>>(viewStateKey + "_respondedIssueKeys", respondedIssueKeys);
                }
                else
                {
                    apiCollection.Save();

                    if (apiCollection.ValidationIssues.Count == 0)
                    {
                        State.Session.Remove(viewStateKey + "_respondedIssueKeys");
                        retVal = Get(vmPath, true, contextData, formValues);
                    }
                    else
                    {
                        retVal = Get(vmPath, true, contextData, formValues);
                        retVal.Issues.Clear();
                        sharedRepository.AddNonRespondedVIsToVM(retVal.Issues, apiObj.ValidationIssues, respondedIssueKeys);
                        State.Session.Set<List<string>>(viewStateKey + "_respondedIssueKeys", respondedIssueKeys);
                    }
                }
            }

            if (persistState)
            {
                State.Session.Set<CRUDViewModel>(viewStateKey, retVal);
                State.Session.Set<BusinessObjectCollection>(viewStateKey + "_APIObj", apiCollection);
            }

            return retVal;
        }

        /// <summary>
        /// Update CRUD Grid/ListView
        /// </summary>
        /// <param name="vmPath">Path of the CRUD Control</param>
        /// <param name="persistState">If true, CRUD Grid View will be retrieved from State instead of API.</param>
        /// <param name="formValues">Model</param>
        /// <param name="contextData">Control Model</param>
        /// <returns></returns>
        public CRUDViewModel Update(string vmPath, bool persistState, Dictionary<string, string> formValues, CRUDViewModel contextData)
        {
            string viewStateKey = this.SessionKey + "." + contextData.ViewModelGuid;

            // try to get _VM from View State
            CRUDViewModel retVal = null;

            BusinessObjectCollection apiCollection = null;
            BusinessObject apiObj = null;
            List<string> respondedIssueKeys = new List<string>();

            if (persistState)
            {
                retVal = this.State.Session.Get<CRUDViewModel>(viewStateKey);
                
                // BO not in session, create new BO
                if (retVal == null)
                {
                    retVal = Get(vmPath, persistState, contextData, formValues);
                }
                // If formValues contains a parameter SessionDataId, retrieve BO collection from Session
                if (formValues.ContainsKey("SessionDataId"))
                {
                    apiCollection = State.Session.Get<BusinessObjectCollection>(formValues["SessionDataId"]);
                }
                else
                {
                    apiCollection = this.State.Session.Get<BusinessObjectCollection>(viewStateKey + "_APIObj");
                }
                respondedIssueKeys = State.Session.Get<List<string>>(viewStateKey + "_respondedIssueKeys") ?? new List<string>();
            }
            else
            {
                // without state, the record is read from the API as Get does
                retVal = Get(vmPath, persistState, contextData, formValues);
                apiCollection = Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), (TIMSS.Enumerations.NamespaceEnum)Enum.Parse(typeof(TIMSS.Enumerations.NamespaceEnum), retVal.NamespaceName, true), retVal.TypeName);
                AddFiltersFromObjectid(apiCollection, retVal.RecordDetail.ObjectID);
                apiCollection.Fill();
            }

            // sets the main grid back to view mode, from edit mode - so that if an exception occurs, form switches back to grid view
            contextData.IsEditMode = retVal.IsEditMode;

            Utility.CopyValues(contextData, retVal);

            List<string> formKeys = new List<string>(formValues.Keys); // to avoid System.InvalidOperationException: Collection was modified; enumeration operation may not execute
            foreach (var key in formKeys)
            {
                if (key.Split('.').Skip(0).Contains("encoded"))
                {
                    formValues[key.Split('.')[0]] = Utils.HtmlDecode(formValues[key]);
                }
            }

            // Security Admin tool needs the permissions to be set inside Update, there is a case where Update is called without Get, hence we set the permissions in this case.
            string securityApp = GetSecurityApplication(vmPath, contextData.FormId);

            bool addPermission = System.Web.HttpContext.Current.User.Identity.CanAccessApplication(securityApp, PermissionType.Add);
            bool editPermission = System.Web.HttpContext.Current.User.Identity.CanAccessApplication(securityApp, PermissionType.Update);

            // update datasource with changes entered in the edit form via BO (this in turn updates DB)
            if (apiCollection != null)
            {
                apiObj = apiCollection.Find(obj => obj.UniqueKey.Equals(contextData.RecordDetail.ObjectID ?? retVal.RecordDetail.ObjectID)); // use Recordetail ObjectID if present as it could be more up to date
                if (apiObj.IsNewObjectFlag && !addPermission || !apiObj.IsNewObjectFlag && !editPermission)
                {
                    var e = new UnauthorizedAccessException();
                    this._logger.Error(e.Message, e);
                    throw e;
                }
                // populate model's FormValues with source values to avoid user to lose unsaved data in the case of the view returning to its edit state
                // this is relevant in cases where a validation error prompted us to stay on the edit form
                foreach (var field in retVal.Fields)
                {
                    var result = CommonHelper.GetPropertyInfo(field, apiObj, apiCollection);
                    if (result != null)
                    {
                        string viewModelPropName = result.Item1;
                        PropertyInfo apiProp = result.Item2;
                        BusinessObject obj = result.Item3;

                        if (formValues.ContainsKey(viewModelPropName))
                        {
                            obj.SetPropertyValue(apiProp, formValues[viewModelPropName]);

                            // save posted values in VM so that if an issue occurs, next time we get the VM from the session, we will still have the values posted
                            if (retVal.RecordDetail.Values.ContainsKey(viewModelPropName))
                                retVal.RecordDetail.Values[viewModelPropName][1] = formValues[viewModelPropName];  // index from 1 since 0 holds PropertyInfo.Type value
                        }
                    }
                }

                // copy viewmodel issues to the API collection: validation issues (question/answers)
                sharedRepository.CopyValidationQuestionAnswersToAPI(contextData.Issues, apiCollection.ValidationIssues);

                List<string> currRespondedIssueKeys = sharedRepository.GetRespondedIssueKeys(apiObj.ValidationIssues);
                respondedIssueKeys.AddRange(currRespondedIssueKeys);

                if (formValues.ContainsKey("SessionDataId"))
                {
                    apiObj.Validate();
                }
                else
                {
                    apiCollection.Save();
                }

                // if there were validation questions raised during Save, store a reference to them in the CRUD VM and return to edit mode (we should not navigate to grid view)
                if (apiObj.ValidationIssues.Count > 0)
                {
                    retVal.Issues.Clear();
                    sharedRepository.AddNonRespondedVIsToVM(retVal.Issues, apiObj.ValidationIssues, respondedIssueKeys);
                    State.Session.Set<List<string>>(viewStateKey + "_respondedIssueKeys", respondedIssueKeys);
                    retVal.RecordDetail.ObjectID = apiObj.UniqueKey; // if user tries to switch to Grid View we need to tell the VM about the new ObjectID that was raised during Save above (for an add scenario)
                    retVal.IsUpdatedSucessfully = false;
                }
                else
                {
                    retVal.Issues.Clear();
                    State.Session.Remove(viewStateKey + "_respondedIssueKeys");

                    // make sure that the data gets reloaded when we switch back to main grid view; this is necessary for cases where the user decides to click the save button again 
                    // we should not bind a new edit form to where the old edit data was; we should bind the edit form to the new row. The PKs might have changed so the VM itself may not know of the new BObject
                    // until it re-requests from the server. The refreshed VM will be retrieved from session during the flip from edit -> main grid).                    
                    // need this for flip back from edit to grid view: we must ensure that the VM that is in session is destroyed so that we force the server to create a new one and get a fresh one					
                    
                    // If formValues contains a parameter SessionDataId, do not remove BO collection from session
                    if (!formValues.ContainsKey("SessionDataId"))
                    {
                        State.Session.Remove(viewStateKey + "_APIObj");
                        State.Session.Remove(viewStateKey);
                    }
                    
                    retVal.IsUpdatedSucessfully = true;
                }
            }

            // set the View Model Path
            retVal.VmPath = vmPath.Replace('-', '.');
            return retVal;
        }

        public CRUDViewModel SaveAndLoadChooser(string vmPath, bool persistState, Dictionary<string, string> formValues, CRUDViewModel contextData)
        {
            string viewStateKey = this.SessionKey + "." + contextData.ViewModelGuid;

            CRUDViewModel storeObj = null;

            if (persistState)
            {
                storeObj = this.State.Session.Get<CRUDViewModel>(viewStateKey);
            }

            UpdateChooserVMs(vmPath, storeObj, contextData);

            Utility.CopyValues(contextData, storeObj);

            UpdateFieldsWithFormValues(storeObj, formValues);

            // set the View Model Path
            storeObj.VmPath = vmPath.Replace('-', '.');

            if (persistState)
            {
                State.Session.Set<CRUDViewModel>(viewStateKey, storeObj);
            }

            return storeObj;
        }

        private void UpdateChooserVMs(string vmPath, CRUDViewModel storeObj, CRUDViewModel contextData)
        {
            storeObj.GenericLookUpViewModel = GetXMLGenericLookUpViewModel(
                string.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : (Utility.GetParentVMPath(vmPath) + ".GenericLookUpControlView"),
                false,
                contextData.GenericLookUpViewModel);
            storeObj.GenericLookUpViewModel.CallerViewModelGuid = contextData.ViewModelGuid;
        }

        private GenericLookUpViewModel GetXMLGenericLookUpViewModel(string vmPath, bool persistState, GenericLookUpViewModel contextData)
        {
            if (contextData == null || (contextData != null && string.IsNullOrEmpty(contextData.ChooserName)))
            {
                return new GenericLookUpViewModel();
            }
            
            string viewStateKey = SessionKey + "." + vmPath + "." + contextData.ViewModelGuid;
            GenericLookUpViewModel retVal = null;
            if (persistState)
                retVal = State.Session.Get<GenericLookUpViewModel>(viewStateKey);

            if (retVal == null)
            {
                // The State object will be lost when setting the static GenericLookUpRepository, so set it back to what it was.
                if (chooserRepostiory.State == null)
                {
                    chooserRepostiory.State = this.State;
                }

                retVal = chooserRepostiory.GetGenericLookUpViewModel(vmPath, true, true, contextData);
                retVal.ViewModelGuid = contextData.ViewModelGuid;
                retVal.VmPath = contextData.VmPath;
            }

            Utility.CopyValues(contextData, retVal);

            // set the View Model Path
            retVal.VmPath = vmPath.Replace('-', '.');

            if (persistState)
                State.Session.Set<GenericLookUpViewModel>(viewStateKey, retVal);

            return retVal;
        }

        /// <summary>
        /// Creates new row to be inserted in to SQL table from CRUD Grid
        /// </summary>
        /// <param name="vmPath">Path of the CRUD Control</param>
        /// <param name="persistState">If true, CRUD Grid View will be retrieved from State instead of API.</param>
        /// <param name="contextData">Options that can be specified in the CRUD Control</param>
        /// <param name="formValues">Model</param>
        /// <returns></returns>
        public CRUDViewModel Create(string vmPath, bool persistState, CRUDViewModel contextData, Dictionary<string, string> formValues)
        {
            string viewStateKey = this.SessionKey + "." + contextData.ViewModelGuid;
            CRUDViewModel retVal = null;
            BusinessObject apiObj = null;
            BusinessObjectCollection apiCollection = null;

            if (persistState)
            {
                retVal = this.State.Session.Get<CRUDViewModel>(viewStateKey);
                apiCollection = this.State.Session.Get<BusinessObjectCollection>(viewStateKey + "_APIObj");
            }

            // BO not in session, create new BO
            if (retVal == null || apiCollection == null || apiCollection.Count == 0)
            {
                retVal = new CRUDViewModel() { ViewModelGuid = contextData.ViewModelGuid /* must have this, otherwise if this key was generated again then Delete datasource that was loaded in GetAll (if persistState attribute was true) will be out of sync */};

                Utility.CopyValues(contextData, retVal);

                // If formValues contains a parameter SessionDataId, retrieve BO collection from Session
                if (formValues.ContainsKey("SessionDataId") && !string.IsNullOrEmpty(formValues["SessionDataId"]))
                {
                    apiCollection = State.Session.Get<BusinessObjectCollection>(formValues["SessionDataId"]);
                }
                else
                {
                    apiCollection = Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), (TIMSS.Enumerations.NamespaceEnum)Enum.Parse(typeof(TIMSS.Enumerations.NamespaceEnum), retVal.NamespaceName, true), retVal.TypeName);
                }
                if (apiCollection != null)
                {
                    apiObj = apiCollection.Add(formValues);
                }

                foreach (string field in retVal.Fields)
                {
                    var result = CommonHelper.GetPropertyInfo(field, apiObj, apiCollection);
                    if (result != null)
                    {
                        string viewModelPropName = result.Item1;
                        PropertyInfo apiProp = result.Item2;
                        BusinessObject obj = result.Item3;

                        var v = obj.GetPropertyValue(apiProp.Name);
                        retVal.ApiAttributes.Add(viewModelPropName, CommonHelper.GetApiAttributes(obj, apiProp));

                        if (formValues.ContainsKey(viewModelPropName) && !string.IsNullOrEmpty(formValues[viewModelPropName]))
                            obj.SetPropertyValue(apiProp, formValues[viewModelPropName]);


                        retVal.RecordDetail.Values.Add(viewModelPropName, new string[] { apiProp.Type.ToString(), v == null ? null : v.ToString() });

                        if (apiProp.PropertyType == PropertyTypeEnum.Code)
                        {
                            if (!retVal.IsEditMode && !retVal.RecordDetail.Values.ContainsKey(viewModelPropName + "Desc"))
                            {
                                retVal.RecordDetail.Values.Add(viewModelPropName + "Desc", new string[] { "System.String", obj.GetCodeDetail(apiProp.Name).Description });
                            }

                            AddCodeList(result, retVal, apiCollection, field, formValues);
                        }
                    }
                    else
                    {
                        string recordDetailKeyProp = field.Replace('.', '_');
                        if (!retVal.RecordDetail.Values.ContainsKey(recordDetailKeyProp))
                        {
                            retVal.RecordDetail.Values.Add(recordDetailKeyProp, new string[] { "System.String", string.Empty });
                        }
                    }
                }

                retVal.RecordDetail.ObjectID = apiObj?.UniqueKey;
                retVal.Issues.Clear();
            }
            else
            {
                Utility.CopyValues(contextData, retVal);
            }

            UpdateFieldsWithFormValues(retVal, formValues);

            SetSecurityPermissions(retVal, vmPath);

            // set the View Model Path
            retVal.VmPath = vmPath.Replace('-', '.');

            if (persistState)
            {
                // Store the new grid VM in Session for later retrieval
                State.Session.Set(viewStateKey, retVal);

                // BO should also be stored in session for later retrieval
                State.Session.Set(viewStateKey + "_APIObj", apiCollection);
            }

            return retVal;
        }

        /// <summary>
        /// Gets security application name built from vmPath up to the first dash added with a dot and the formId parameter (if it exists)
        /// </summary>
        /// <param name="vmPath">Path of the CRUD Control(including all dashes)</param>
        /// <param name="formId">Form Id attribute set in the crud control's view model</param>
        /// <returns></returns>
        private static string GetSecurityApplication(string vmPath, string formId)
        {
            var vmPathArr = vmPath.Split(new[] { "-" }, StringSplitOptions.RemoveEmptyEntries);
            var name = vmPathArr[0];
            return name + "." + formId;
        }  
    }
}
