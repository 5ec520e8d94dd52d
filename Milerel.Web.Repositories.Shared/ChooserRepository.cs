/*
 * Builds the view model for an XML-configured lookup ("chooser") dialog and, when asked, fills its
 * result grid. GetGenericLookUpViewModel is the entry point. It can start from a copy kept in
 * session, takes a cached or newly parsed chooser definition, lays out the query-panel controls,
 * and applies the request's form values, page number and title. PerformSearch then picks one of
 * three back ends by the chooser type: an API search object built from XML search parameters, an
 * in-memory filter over a code list, or a raw SQL query. Each back end leaves one page of rows in
 * DataSource and sets TotalRecords. The private helpers share the model and its XMLChooserObj and
 * change both in place.
 */
#region Using Namespace
using Milerel.API.Core;
using Milerel.Logging;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Common.XMLBasedGenericLookUps;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared.Chooser;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using TIMSS.Enumerations;
using TIMSS.Interfaces;
using Milerel.Web.Repositories.Shared.Interfaces;
using Utils = Milerel.Web.Common.Utils;
#endregion

namespace Milerel.Web.Repositories.Shared
{
    /// <summary>
    /// Repository behind the generic lookup screens. SessionKey, State and the code-list helpers
    /// used below are not declared in this class.
    /// </summary>
    public class ChooserRepository : BaseControllerRepository, IChooserRepository
    {
        #region Member variables
        /// <summary>
        /// Logger for this class; it records chooser-level diagnostics such as missing definitions
        /// and which search path was taken.
        /// </summary>
        private Logger _loggerObj = LogManager.GetCurrentClassLogger();
        #endregion

        /// <summary>
        /// To create search parameter list
        /// </summary>
        /// <param name="fieldName"></param>
        /// <param name="fieldValue"></param>
        /// <param name="propertyPath"></param>
        /// <param name="useInQuery"></param>
        /// <param name="showInQuery"></param>
        /// <param name="showInResults"></param>
        /// <param name="oper"></param>
        /// <returns>SearchParameter</returns>
        public Milerel.SearchHelper.SearchParameter AddSearchParams(string fieldName, string fieldValue, string propertyPath,
                                    bool useInQuery, bool showInQuery, bool showInResults, QueryOperatorEnum oper)
        {
            // Copies its arguments into a new SearchHelper.SearchParameter and returns it; nothing
            // here adds it to a search.
            Milerel.SearchHelper.SearchParameter searchParam = new Milerel.SearchHelper.SearchParameter();
            searchParam.PropertyPath = propertyPath;
            searchParam.ColumnName = fieldName;
            searchParam.SearchOperator = oper;
            // SearchValue is set only for a non-empty fieldValue, so null and "" both leave the
            // parameter's own default value in place.
            if (!string.IsNullOrEmpty(fieldValue))
            {
                searchParam.SearchValue = fieldValue;
            }
            searchParam.UseInQuery = useInQuery;
            searchParam.ShowInQuery = showInQuery;
            searchParam.ShowInResults = showInResults;

            return searchParam;
        }


        /// <summary>
        /// Get Generic LookUp ViewModel
        /// </summary>
        /// <param name="vmPath"></param>
        /// <param name="loadFromDB"></param>
        /// <param name="saveToDB"></param>
        /// <param name="contextData"></param>
        public GenericLookUpViewModel GetGenericLookUpViewModel(string vmPath, bool loadFromDB, bool saveToDB, GenericLookUpViewModel contextData)
        {
            // Filled by CreateAndPopulateViewModel from the chooser's QueryPannel.PageSize, or 20
            // when no definition can be loaded.
            int pageSize;

            GenericLookUpViewModel model = null;

            // The key joins the shared SessionKey prefix with the model's GUID, so each open
            // chooser instance gets its own session entry.
            string sessionKey = SessionKey + contextData.ViewModelGuid;

            // Session state is read only when loadFromDB is set; otherwise the request's
            // contextData alone drives the result.
            if (loadFromDB)
            {
                GenericLookUpViewModel sessionModel = State.Session.Get<GenericLookUpViewModel>(sessionKey);

                // Works on a deep clone, so changes made during this request do not touch the
                // object held in session until it is written back.
                if (sessionModel != null)
                    model = Utils.DeepClone<GenericLookUpViewModel>(sessionModel);
            }

            // The session clone is combined with contextData through CopyValues. With no session
            // copy, contextData itself becomes the working model.
            if (model != null)
            {
                Milerel.Web.Models.Core.Utility.CopyValues<GenericLookUpViewModel>(contextData, model);
            }
            else
            {
                model = contextData;
            }

            // Returns null when the chooser name is blank or its XML cannot be parsed. In that
            // case every later step is skipped and null is returned.
            GenericLookUpViewModel newModel = CreateAndPopulateViewModel(model, vmPath, out pageSize);
            if (newModel != null)
            {
                // Applies the merged request state, such as form values, page number and title, to
                // the freshly built model.
                UpdateViewModelWithContextData(newModel, model, pageSize, contextData);

                // Carries the GUID forward so that the next request finds this model under the
                // same session key.
                newModel.ViewModelGuid = model.ViewModelGuid;

                // The grid is queried only when LoadResults is set; otherwise only the query panel
                // is built.
                if (newModel.LoadResults)
                {
                    PerformSearch(newModel, model);
                }
            }

            // Dashes in the route path become dots, so "a-b-c" is stored as "a.b.c". This runs
            // after the search and so overrides any VmPath copied in earlier.
            if (newModel != null && !string.IsNullOrEmpty(vmPath))
                newModel.VmPath = vmPath.Replace("-", ".");

            // Written back only when reading and saving are both enabled. A null newModel is
            // stored as null under the key.
            if (loadFromDB && saveToDB)
            {
                State.Session.Set<GenericLookUpViewModel>(sessionKey, newModel);
            }


            return newModel;
        }

        /// <summary>
        /// Dispatches on the chooser type from XML. A type other than the three handled ones leaves
        /// the model without results.
        /// </summary>
        private void PerformSearch(GenericLookUpViewModel model, GenericLookUpViewModel contextData)
        {
            if (model.XMLChooserObj.ChooserType == ChooserTypeEnum.SearchParams)
            {
                _loggerObj.Debug($"Search paramters are defined for chooser -{contextData.ChooserName}");
                PerformSearchBasedonSearchParams(model, contextData);
            }
            else if (model.XMLChooserObj.ChooserType == ChooserTypeEnum.CodeProperty)
            {
                _loggerObj.Debug($"Code properties are defined for chooser -{contextData.ChooserName}");
                PerformSearchBasedonCodeProperty(model, contextData);
            }
            else if (model.XMLChooserObj.ChooserType == ChooserTypeEnum.SQL)
            {
                _loggerObj.Debug($"SQL chooser are defined for chooser -{contextData.ChooserName}");
                PerformSearchBasedOnSQLQuery(model, contextData);
            }
        }


        /// <summary>
        /// Runs the SQL text and parameters carried in contextData.SQLQuery, then adjusts labels,
        /// filters by Code/Desc, strips spaces from column names and pages in memory.
        /// </summary>
        private void PerformSearchBasedOnSQLQuery(GenericLookUpViewModel model, GenericLookUpViewModel contextData)
        {
            if (model.XMLChooserObj != null)
            {
                string sqltext = string.Empty;
                Dictionary<string, string> parameters = new Dictionary<string, string>();
                // SQLQuery pairs the query text with its named parameter values. Without text the
                // request is still sent with an empty string and an empty dictionary.
                if (contextData != null && contextData.SQLQuery != null && !string.IsNullOrEmpty(contextData.SQLQuery.Item1))
                {
                    sqltext = contextData.SQLQuery.Item1;
                    parameters = contextData.SQLQuery.Item2;
                }

                Milerel.DataAccess.SimpleRequest request = new Milerel.DataAccess.SimpleRequest("Reports", sqltext, null);
                _loggerObj.Debug($"SQL chooser is about to run query -{sqltext}");

                TIMSS.SqlObjects.IQueryResult rs;
                try
                {
                    // The business context is built from the model's user and organization IDs,
                    // not from the logged-in user helpers used for combo box data.
                    rs = Global.App.Execute(new BusinessContext(model.UserID, model.ORGID, model.ORGUNITID), request, parameters);

                    // A failed result is turned into an exception so that the catch below records
                    // its message in SQLError.
                    DataSet returnValues = rs.Success ? rs.DataSet : throw new InvalidOperationException(rs.Message);

                    // Counts every row the query returned. The later filtering and paging work on
                    // the table and leave this count as it is.
                    model.TotalRecords = returnValues.Tables[0].Rows.Count;

                    // Query-panel labels act as format strings whose {0} receives a result column
                    // name. For example, "Search by {0}" with a first column "CODE" becomes
                    // "Search by CODE". Only text boxes at row 0, column 0 and row 0, column 1 are
                    // adjusted.
                    if (model.Controls != null && model.Controls.Count > 0 && model.Controls[0] != null && model.Controls[0].Count > 0)
                    {
                        if (returnValues.Tables[0].Columns.Count > 0)
                        {
                            DataColumn dc = returnValues.Tables[0].Columns[0];
                            if (dc != null)
                            {
                                if (model.Controls != null && model.Controls.Count > 0 && model.Controls[0] != null && model.Controls[0].Count > 0)
                                {
                                    if (model.Controls[0][0] != null && model.Controls[0][0].Count > 0)
                                    {
                                        if (model.Controls[0][0][0].ControlType.Equals("TextBox"))
                                        {
                                            GenericLookUpTextBoxControlInfoViewModel textbx = model.Controls[0][0][0] as GenericLookUpTextBoxControlInfoViewModel;
                                            if (textbx != null)
                                            {
                                                textbx.LabelText = string.Format(textbx.LabelText, dc.ColumnName);
                                            }
                                        }
                                    }
                                }
                            }
                        }


                        // The second result column names the label in row 0, column 1.
                        if (returnValues.Tables[0].Columns.Count > 1)
                        {
                            DataColumn dc = returnValues.Tables[0].Columns[1];
                            if (dc != null)
                            {
                                if (model.Controls != null && model.Controls.Count > 0 && model.Controls[0] != null && model.Controls[0].Count > 0)
                                {
                                    if (model.Controls[0].Count > 1 && model.Controls[0][1] != null && model.Controls[0][1].Count > 0)
                                    {
                                        if (model.Controls[0][1][0].ControlType.Equals("TextBox"))
                                        {
                                            GenericLookUpTextBoxControlInfoViewModel textbx = model.Controls[0][1][0] as GenericLookUpTextBoxControlInfoViewModel;
                                            if (textbx != null)
                                            {
                                                textbx.LabelText = string.Format(textbx.LabelText, dc.ColumnName);
                                            }
                                        }
                                    }
                                }
                            }
                        }
                        else
                        {

                            // With only one result column, the row 0, column 1 label gets
                            // "Description" in place of a column name.
                            if (model.Controls != null && model.Controls.Count > 0 && model.Controls[0] != null && model.Controls[0].Count > 0)
                            {
                                if (model.Controls[0].Count > 1 && model.Controls[0][1] != null && model.Controls[0][1].Count > 0)
                                {
                                    if (model.Controls[0][1][0].ControlType.Equals("TextBox"))
                                    {
                                        GenericLookUpTextBoxControlInfoViewModel textbx = model.Controls[0][1][0] as GenericLookUpTextBoxControlInfoViewModel;
                                        if (textbx != null)
                                        {
                                            textbx.LabelText = string.Format(textbx.LabelText, "Description");
                                        }
                                    }
                                }
                            }
                        }
                    }

                    string codeVal = string.Empty;
                    string descVal = string.Empty;
                    IEnumerable<DataRow> results = null;
                    DataTable dt = null;
                    bool isSearchBySQL = false;

                    // Code is matched against column 0 and Desc against column 1, by
                    // case-insensitive substring. When both are given, a row must match both.
                    // Field<string> requires these two columns to hold strings.
                    if (!string.IsNullOrEmpty(model.FormCollection.GetValueOrDefault("Code", string.Empty)) && !string.IsNullOrEmpty(model.FormCollection.GetValueOrDefault("Desc", string.Empty)))
                    {
                        codeVal = model.FormCollection.GetValueOrDefault("Code", string.Empty);
                        descVal = model.FormCollection.GetValueOrDefault("Desc", string.Empty);

                        results = returnValues.Tables[0].AsEnumerable().Where(dTable => dTable.Field<string>(0).ToUpper().Contains(codeVal.ToUpper())
                                        && dTable.Field<string>(1).ToUpper().Contains(descVal.ToUpper()));
                        if (results.Any())
                            dt = results.CopyToDataTable();
                        isSearchBySQL = true;
                    }

                    else if (!string.IsNullOrEmpty(model.FormCollection.GetValueOrDefault("Desc", string.Empty)))
                    {
                        descVal = model.FormCollection.GetValueOrDefault("Desc", string.Empty);

                        // With only Desc given, only the second column is tested.
                        results = returnValues.Tables[0].AsEnumerable().Where(dTable => dTable.Field<string>(1).ToUpper().Contains(descVal.ToUpper()));

                        if (results.Any())
                            dt = results.CopyToDataTable();
                        isSearchBySQL = true;
                    }
                    else if (!string.IsNullOrEmpty(model.FormCollection.GetValueOrDefault("Code", string.Empty)))
                    {
                        codeVal = model.FormCollection.GetValueOrDefault("Code", string.Empty);
                        // With only Code given, only the first column is tested.
                        results = returnValues.Tables[0].AsEnumerable().Where(dTable => dTable.Field<string>(0).ToUpper().Contains(codeVal.ToUpper()));

                        if (results.Any())
                            dt = results.CopyToDataTable();
                        isSearchBySQL = true;
                    }

                    // isSearchBySQL is set only when a Code or Desc filter was applied; otherwise
                    // the whole query result is shown.
                    if (isSearchBySQL)
                    {
                        if (dt != null)
                        {
                            foreach (DataColumn col in dt.Columns.Cast<DataColumn>().ToList())
                            {
                                //for person number column data while creating data column remove the extra spacing so that grid can show it properly.
                                if (col.ColumnName.Contains(" "))
                                {
                                    col.ColumnName = col.ColumnName.Replace(" ", string.Empty);
                                }
                            }

                            model.DataSource = dt;
                        }
                        else
                        {
                            // A filter that matches nothing clears the rows but keeps the columns,
                            // so the grid still has its headers.
                            returnValues.Tables[0].Clear();
                            model.DataSource = returnValues.Tables[0];
                        }
                    }
                    else
                    {
                        // With no filter, the query's own table is used after the same space
                        // removal from column names.
                        foreach (DataColumn col in returnValues.Tables[0].Columns.Cast<DataColumn>().ToList())
                        {
                            //for person number column data while creating data column remove the extra spacing so that grid can show it properly.
                            if (col.ColumnName.Contains(" "))
                            {
                                col.ColumnName = col.ColumnName.Replace(" ", string.Empty);
                            }
                        }
                        model.DataSource = returnValues.Tables[0];
                    }

                    // Pages in memory. For example, PageNumber 3 with RowsPerPage 20 skips 40 rows
                    // and takes rows 41 to 60. An empty page clears DataSource and keeps its
                    // columns.
                    results = model.DataSource.AsEnumerable().Skip((model.PageNumber - 1) * model.RowsPerPage).Take(model.RowsPerPage).ToList();
                    if (results.Any())
                    {
                        model.DataSource = results.CopyToDataTable();
                    }
                    else
                        model.DataSource.Clear();
                }
                catch (Exception ex)
                {
                    // Any failure, including a failed query result, is shown through SQLError.
                    // DataSource then keeps whatever it held before.
                    model.SQLError = ex.Message;
                }



            }
        }

        /// <summary>
        /// Loads a code list for the chooser's TargetCollection, filters and sorts it in memory,
        /// converts it to a DataTable for the grid, then applies the request sort and paging.
        /// </summary>
        private void PerformSearchBasedonCodeProperty(GenericLookUpViewModel model, GenericLookUpViewModel contextData)
        {
            // Restricts the code list to the caller's organization and organization unit.
            Dictionary<string, object> additionaFilterByParams = new Dictionary<string, object>
            {
                {"OrganizationId", contextData.ORGID },
                {"OrganizationUnitId", contextData.ORGUNITID }
            };

            LookUpTypeViewModelColl lookUpCol = null;

            lookUpCol = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, model.XMLChooserObj.TargetCollection, additionaFilterByParams);

            // An empty or missing list logs a debug message and leaves the model's DataSource and
            // TotalRecords untouched.
            if (lookUpCol != null && lookUpCol.Collection.Count > 0)
            {
                //Prepare search parameters.
                //For now only code and description are added for query
                if (!string.IsNullOrEmpty(model.FormCollection.GetValueOrDefault("Code", string.Empty)))
                {
                    // Case-insensitive substring match on Code. For example, form value "us" keeps
                    // codes "US" and "AUS".
                    lookUpCol.Collection = lookUpCol.Collection.Where(c => c.Code.ToLower().Contains(model.FormCollection.GetValueOrDefault("Code", string.Empty).ToLower()))
                                .Select(s => s).ToList();
                }

                if (!string.IsNullOrEmpty(model.FormCollection.GetValueOrDefault("Desc", string.Empty)))
                {
                    // Desc filtering runs on the result of the Code filter, so both filters must
                    // pass when both are given.
                    lookUpCol.Collection = lookUpCol.Collection.Where(c => c.Desc.ToLower().Contains(model.FormCollection.GetValueOrDefault("Desc", string.Empty).ToLower()))
                                .Select(s => s).ToList();
                }

                // Here TotalRecords is the filtered count, taken before paging.
                model.TotalRecords = lookUpCol.Collection.Count;

                // Only columns flagged ShowInSearchGrid become table columns. The grid settings
                // are still recorded for every column.
                List<string> columnsToDisplay = new List<string>();
                //Prepare the result and convert to table so that grid can bind properly

                if (model.XMLChooserObj.CodePropertySearchResults != null && model.XMLChooserObj.CodePropertySearchResults.Columns != null)
                {
                    // Sort the list based on column sortorder and direction
                    lookUpCol.Collection = GetSortedCollection(model.XMLChooserObj.CodePropertySearchResults.Columns, lookUpCol.Collection);

                    // Collects the visible column names and records each column's grid visibility
                    // and display order on the model.
                    foreach (Column col in model.XMLChooserObj.CodePropertySearchResults.Columns)
                    {
                        if (col.ShowInSearchGrid)
                        {
                            columnsToDisplay.Add(col.Name);
                        }

                        SetModelResultGridColumnProps(col, model);
                    }

                    // Builds the table from the list using only the visible columns.
                    DataTable dataTable = Utils.ConvertToDataTable(lookUpCol.Collection, columnsToDisplay.ToArray());

                    foreach (DataColumn col in dataTable.Columns.Cast<DataColumn>().ToList())
                    {
                        //for person number column data while creating data column remove the extra spacing so that grid can show it properly.
                        if (col.ColumnName.Contains(" "))
                        {
                            col.ColumnName = col.ColumnName.Replace(" ", string.Empty);
                        }

                        // Headings from XML are matched by name, ignoring case, after spaces are
                        // removed, and become the column captions.
                        Column colProp = model.XMLChooserObj.CodePropertySearchResults.Columns.FirstOrDefault(s => s.Name.Equals(col.ColumnName, StringComparison.OrdinalIgnoreCase));
                        if (colProp != null)
                        {
                            if (!string.IsNullOrEmpty(colProp.Heading))
                            {
                                col.Caption = colProp.Heading;
                            }
                        }
                    }


                    // Moves columns to their XML display positions before the rows are paged.
                    ReArrageGridColsBasedOnDisplayOrder(model.XMLChooserObj, dataTable);

                    //Sort & Page the records manaully as we are getting collection by below filters from BOE methods
                    var data = dataTable.AsEnumerable();

                    // Only the exact lowercase values "desc" and "asc" apply a request sort.
                    // SortProperty must name a string column in the table. Enumerable ordering is
                    // stable, so rows with equal keys keep the XML order from GetSortedCollection.
                    if (string.Equals(model.SortDirection, "desc", StringComparison.InvariantCulture))
                    {
                        data = data.OrderByDescending(r => r.Field<string>(model.SortProperty));
                    }
                    else if (string.Equals(model.SortDirection, "asc", StringComparison.InvariantCulture))
                    {
                        data = data.OrderBy(r => r.Field<string>(model.SortProperty));
                    }

                    // Same in-memory paging as the SQL path: skip (PageNumber - 1) * RowsPerPage
                    // rows and take RowsPerPage.
                    var results = data.Skip((model.PageNumber - 1) * model.RowsPerPage).Take(model.RowsPerPage).ToList();
                    if (results.Any())
                    {
                        model.DataSource = results.CopyToDataTable();
                    }
                    else
                        model.DataSource.Clear();
                }
                else
                {
                    // Without result columns in XML, no grid data is produced for this chooser.
                    _loggerObj.Error($"No column structure defined for chooser -{contextData.ChooserName}");
                }

            }
            else
            {
                _loggerObj.Debug($"No results found for chooser -{contextData.ChooserName}");
            }
        }

        /// <summary>
        /// Runs a paged API search over the chooser's TargetCollection using the XML search
        /// parameters, then adjusts the result columns and records the total count.
        /// </summary>
        private void PerformSearchBasedonSearchParams(GenericLookUpViewModel model, GenericLookUpViewModel contextData)
        {
            // The search runs as the user and organization given in contextData.
            BusinessContext bizCntx = new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID);

            BusinessObjectCollection boColl = Global.GetCollectionReadOnly(bizCntx, model.XMLChooserObj.TargetCollection);

            SearchObject soSearch = Global.GetSearchObject(bizCntx);

            soSearch.Target = boColl;

            soSearch.EnforceLimits = true;

            // Both result limits are set to the same large value. EnforceLimits is on above.
            soSearch.WarningLimit = 999999999;
            soSearch.ErrorLimit = 999999999;

            //Add all search parameters
            ParseAndAddSearchParameters(model.XMLChooserObj, soSearch, contextData);

            // A request sort column that is also a search parameter is given SortOrder 1.
            // ParseAndAddSearchParameters moves XML sort orders up by one, so the user's choice
            // ranks first.
            if (soSearch.Parameters.IndexOf(model.SortProperty) != -1)
            {
                soSearch.Parameters[model.SortProperty].SortOrder = 1;

                if (string.Equals(model.SortDirection, "desc", StringComparison.InvariantCulture))
                {
                    soSearch.Parameters[model.SortProperty].SortDirection = TIMSS.Enumerations.SortDirection.Descending;
                }
                else
                {
                    soSearch.Parameters[model.SortProperty].SortDirection = TIMSS.Enumerations.SortDirection.Ascending;
                }
            }

            // The API pages on the server, unlike the SQL and code-property paths, which page in
            // memory.
            soSearch.PageNumber = model.PageNumber;
            soSearch.RowsPerPage = model.RowsPerPage;

            // Adds the XML SQL fragment with form values filled in. An empty result adds nothing.
            string additionalSQLFilter = GetAdditionalSQLFilter(model.XMLChooserObj, model.FormCollection);
            if (!string.IsNullOrEmpty(additionalSQLFilter))
            {
                _loggerObj.Debug($"AdditionalSQLFilter defined for chooser -{contextData.ChooserName} with value -{additionalSQLFilter}");
                soSearch.AdditionalSQLFilter = additionalSQLFilter;
            }

            //need not set column names to API Properties.
            soSearch.SetColumnNameToAPIProperties = false;
            // Runs after every parameter, group, sort, page and filter setting is in place,
            // because these settings shape the query.
            soSearch.Search();

            // Null Results only logs a message, and the model keeps its previous DataSource.
            if (soSearch.Results != null)
            {
                // Primary-key columns are hidden in the grid unless a matching search parameter
                // has ShowInSearchGrid set. The match uses the caption with spaces removed,
                // ignoring case.
                foreach (API.Core.PropertyInfo prop in boColl.Schema.PrimaryKey)
                {
                    SearchParameter searchParam = model.XMLChooserObj.SearchParameters.FirstOrDefault(s => s.ColumnName.Equals(prop.Caption.Replace(" ", string.Empty), StringComparison.OrdinalIgnoreCase));
                    if (searchParam != null)
                    {
                        if (!searchParam.ShowInSearchGrid)
                        {
                            GenericLookUpControlHelper.SetColumnPropertyValue(model, prop.Caption.Replace(" ", string.Empty), "ShowInSearchGrid", "false");
                        }
                    }
                    else
                    {   //by default set it to false , If not available
                        GenericLookUpControlHelper.SetColumnPropertyValue(model, prop.Caption.Replace(" ", string.Empty), "ShowInSearchGrid", "false");
                    }
                }

                // ToList takes a copy of the column list first, so renaming columns does not
                // disturb the enumeration.
                foreach (DataColumn col in soSearch.Results.Table.Columns.Cast<DataColumn>().ToList())
                {
                    //for person number column data while creating data column remove the extra spacing so that grid can show it properly.
                    if (col.ColumnName.Contains(" "))
                    {
                        col.ColumnName = col.ColumnName.Replace(" ", string.Empty);
                    }

                    // The matching search parameter supplies the caption and the grid settings for
                    // that column. Columns with no parameter keep their API captions.
                    SearchParameter searchParam = model.XMLChooserObj.SearchParameters.FirstOrDefault(s => s.ColumnName.Equals(col.ColumnName, StringComparison.OrdinalIgnoreCase));
                    if (searchParam != null)
                    {
                        if (!string.IsNullOrEmpty(searchParam.Heading))
                        {
                            col.Caption = searchParam.Heading;
                        }

                        SetModelResultGridColumnProps(searchParam, model, col);
                    }

                }
                // The API table is reordered in place and then used directly as the grid's data.
                ReArrageGridColsBasedOnDisplayOrder(model.XMLChooserObj, soSearch.Results.Table);

                model.DataSource = soSearch.Results.Table;

                // TotalRecordCount comes from the search and counts all matches, while Results
                // holds only the requested page.
                model.TotalRecords = soSearch.TotalRecordCount;
            }
            else
            {
                _loggerObj.Debug($"No results found for search of chooser -{contextData.ChooserName}");
            }
        }

        /// <summary>
        /// Applies the merged request model onto the freshly built one, then the formatted title,
        /// the page number and the control values from the form.
        /// </summary>
        private void UpdateViewModelWithContextData(GenericLookUpViewModel model, GenericLookUpViewModel contextData, int pageSize, GenericLookUpViewModel currentContextData)
        {
            // Copies the merged request values onto the new model before anything reads its
            // FormCollection.
            Milerel.Web.Models.Core.Utility.CopyValues<GenericLookUpViewModel>(contextData, model);

            // Builds the title from the XML template and the caller's TitleText.
            model.FormattedTitleText = GetTitle(model.XMLChooserObj.TitleText, contextData);

            //override the default page sie and load the page number data from request.
            int loadPageNumber;
            // A missing PageNumber counts as "1". A non-numeric value fails TryParse and leaves
            // the copied page number as it was.
            if (int.TryParse(model.FormCollection.GetValueOrDefault("PageNumber", "1"), out loadPageNumber))
                model.PageNumber = loadPageNumber;

            //Update Search params value from form collection.
            UpdateQueryPannelCtlInfo(model, contextData, currentContextData);
        }


        /// <summary>
        /// Returns a per-request copy of the chooser view model. A cached copy is used when
        /// present; otherwise the chooser XML is parsed, the controls are built and the result is
        /// cached.
        /// </summary>
        private GenericLookUpViewModel CreateAndPopulateViewModel(GenericLookUpViewModel contextData, string vmPath, out int pageSize)
        {
            GenericLookUpViewModel vModel = null;
            // Used when no definition is loaded. It is replaced by the XML page size on both the
            // parse and the cache paths.
            pageSize = 20;

            // A blank chooser name gives null, so the caller skips the search and the session
            // save.
            if (string.IsNullOrEmpty(contextData.ChooserName))
            {
                _loggerObj.Error("Blank or Empty chooser name passed");
                return vModel;
            }

            // The cache key pairs chooser and view path. For example, chooser "Country" with
            // vmPath "a-b" gives "Country.a-b", so one chooser can be cached separately per view.
            string strVmPath = contextData.ChooserName + "." + vmPath;

            vModel = GenericLookUpControlHelper.GetFromHTTPCache(strVmPath);

            if (vModel == null)
            {
                // On a cache miss, the caller's model loses its chooser object and controls, so
                // stale layout from an earlier request is not kept.
                contextData.XMLChooserObj = null;
                contextData.Controls.Clear();

                string controlLastModifiedDate;
                GenericLookUpControl xmlChooserObj = GenericLookUpControlHelper.ParseAndLoadChooserXML(contextData.ChooserName, out controlLastModifiedDate);
                if (xmlChooserObj != null)
                {
                    vModel = new GenericLookUpViewModel();
                    // With no vmPath, the default view name is used; otherwise dashes become dots.
                    vModel.VmPath = string.IsNullOrEmpty(vmPath) ? "GenericLookUpViewModelView" : vmPath.Replace("-", ".");

                    //set the page size
                    vModel.RowsPerPage = pageSize = xmlChooserObj.QueryPannel.PageSize;
                    vModel.TotalRecords = 0;
                    vModel.XMLChooserObj = xmlChooserObj;
                    vModel.ChooserName = contextData.ChooserName;

                    if (xmlChooserObj.LinkToInsert != null)
                    {
                        vModel.InsertText = xmlChooserObj.LinkToInsert.LinkText;
                        vModel.InsertSecurity = xmlChooserObj.LinkToInsert.Security;
                    }

                    AddQueryPannelCtlInfo(vModel);

                    // The cache gets its own deep clone, and controlLastModifiedDate goes with it.
                    // Later changes to vModel in this request, such as formatted labels and
                    // reordered columns, stay out of the cached copy.
                    GenericLookUpControlHelper.CacheChooserVM(strVmPath, Utils.DeepClone<GenericLookUpViewModel>(vModel), controlLastModifiedDate);
                }
                else
                {
                    _loggerObj.Error($"Not able to parse XML with chooser name -{contextData.ChooserName}");
                }
            }
            else
            {
                //read the page size from xml as seperate vm is not initialized when it comes from cache.
                pageSize = vModel.XMLChooserObj.QueryPannel.PageSize;
                // Each request works on a clone, so the in-place changes made during search never
                // reach the cached model.
                vModel = Utils.DeepClone<GenericLookUpViewModel>(vModel);
            }

            return vModel;
        }


        /// <summary>
        /// Fills each query-panel control from the form, based on its XML ValueFrom setting.
        /// Controls with no XML definition or no ValueFrom keep their values.
        /// </summary>
        private void UpdateQueryPannelCtlInfo(GenericLookUpViewModel model, GenericLookUpViewModel contextData, GenericLookUpViewModel currentContextData)
        {
            if (model.XMLChooserObj != null)
            {
                // Flattens the row, column and control nesting so that every control is visited
                // once.
                foreach (GenericLookUpBaseControlInfoViewModel ctl in model.Controls.SelectMany(s => s).SelectMany(s => s))
                {
                    //If control defination not found in XML, then no update is done for that control.
                    if (model.XMLChooserObj.QueryPannel.Controls.Items.Any(c => c.Name.Equals(ctl.Name)))
                    {
                        //update the DefaultControlValue property value from request.

                        DefaultControlValue dcv = model.XMLChooserObj.QueryPannel.Controls.Items.FirstOrDefault(c => c.Name.Equals(ctl.Name)).DefaultControlValue;

                        // Only controls whose XML default names a ValueFrom source are refreshed.
                        if (dcv != null && !string.IsNullOrEmpty(dcv.ValueFrom))
                        {
                            bool isPerformSearchBtnClicked;
                            // A missing or non-boolean PerformSearchBySearchButton value is passed
                            // on as false.
                            if (bool.TryParse(contextData.FormCollection.GetValueOrDefault("PerformSearchBySearchButton", string.Empty), out isPerformSearchBtnClicked))
                            {
                                //Update control value from xml value from form collection.
                                Milerel.Web.Models.Shared.Utility.UpdateControlValue(ctl, contextData, dcv.ValueFrom, isPerformSearchBtnClicked, currentContextData);
                            }
                            else
                            {
                                Milerel.Web.Models.Shared.Utility.UpdateControlValue(ctl, contextData, dcv.ValueFrom, false, currentContextData);
                            }

                        }
                    }
                }
            }
            else
            {
                _loggerObj.Debug($"XMLChooserObj is null for chooser -{model.ChooserName} so could not update controls value");
            }
        }

        /// <summary>
        /// Add Query Pannel Ctl Info
        /// </summary>
        /// <param name="model"></param>
        private void AddQueryPannelCtlInfo(GenericLookUpViewModel model)
        {
            //Parse control from XML
            QueryPannel queryPannelObj = model.XMLChooserObj.QueryPannel;

            //this is for searc params
            if (queryPannelObj != null)
            {
                // Builds model.Controls as a list of rows. Each row holds two column lists, for
                // ColIdx 0 and ColIdx 1. Controls at any other ColIdx are not placed.
                if (queryPannelObj.Controls != null && queryPannelObj.Controls.Items != null && queryPannelObj.Controls.Items.Length > 0)
                {
                    // Tracks the highest RowIdx so the row count can be derived from it.
                    int maxRowIdx = -1;

                    foreach (BaseControl xmlParams in queryPannelObj.Controls.Items)
                    {
                        if (maxRowIdx < xmlParams.RowIdx)
                            maxRowIdx = xmlParams.RowIdx;
                    }

                    // For example, controls in rows 0 and 2 give TotalRows 3.
                    if (maxRowIdx > -1)
                        model.TotalRows = maxRowIdx + 1;

                    _loggerObj.Debug($"Total rows found -{model.TotalRows}");

                    // A row index with no controls logs an error and adds nothing, so
                    // model.Controls can have fewer entries than TotalRows.
                    for (int rowIdx = 0; rowIdx < model.TotalRows; rowIdx++)
                    {
                        // Rows appear in ascending RowIdx order, and each row gets both column
                        // lists even when one of them is empty.
                        if (queryPannelObj.Controls.Items.Any(c => c.RowIdx == rowIdx))
                        {
                            List<List<GenericLookUpBaseControlInfoViewModel>> rowList = new List<List<GenericLookUpBaseControlInfoViewModel>>();
                            List<GenericLookUpBaseControlInfoViewModel> col0List = new List<GenericLookUpBaseControlInfoViewModel>();

                            // Several controls can share a row and column. They keep their XML
                            // order within the cell.
                            if (queryPannelObj.Controls.Items.Any(c => c.RowIdx == rowIdx && c.ColIdx == 0))
                            {
                                IEnumerable<BaseControl> ctlDefinations = queryPannelObj.Controls.Items.Where(c => c.RowIdx == rowIdx && c.ColIdx == 0);
                                if (ctlDefinations != null && ctlDefinations.Count() > 0)
                                {
                                    foreach (BaseControl xmlControl in ctlDefinations)
                                    {
                                        GenericLookUpBaseControlInfoViewModel controlInfo = null;
                                        controlInfo = GetControlInfoFromXMLObj(xmlControl);
                                        if(controlInfo != null)
                                            controlInfo.VmPath = model.VmPath;
                                        col0List.Add(controlInfo);
                                    }
                                }
                            }
                            else
                            {
                                _loggerObj.Debug($"No control found in Row -{rowIdx} and col - 0");
                            }

                            // Column 0 is always added before column 1, which the SQL label code
                            // relies on when it reads Controls[0][0] and Controls[0][1].
                            rowList.Add(col0List);

                            List<GenericLookUpBaseControlInfoViewModel> col1List = new List<GenericLookUpBaseControlInfoViewModel>();

                            if (queryPannelObj.Controls.Items.Any(c => c.RowIdx == rowIdx && c.ColIdx == 1))
                            {
                                IEnumerable<BaseControl> ctlDefinations = queryPannelObj.Controls.Items.Where(c => c.RowIdx == rowIdx && c.ColIdx == 1);
                                if (ctlDefinations != null && ctlDefinations.Count() > 0)
                                {
                                    foreach (BaseControl xmlControl in ctlDefinations)
                                    {
                                        GenericLookUpBaseControlInfoViewModel controlInfo = null;
                                        controlInfo = GetControlInfoFromXMLObj(xmlControl);
                                        if (controlInfo != null)
                                            controlInfo.VmPath = model.VmPath;
                                        col1List.Add(controlInfo);
                                    }
                                }
                            }
                            else
                            {
                                _loggerObj.Debug($"No control found in Row -{rowIdx} and col - 1");
                            }
                            rowList.Add(col1List);

                            model.Controls.Add(rowList);
                        }
                        else
                        {
                            _loggerObj.Error($"No Control defination found in row number {rowIdx}");
                        }
                    }
                }
                else
                {
                    _loggerObj.Error($"No Control defination found in chooser {model.ChooserName}");
                }
            }
            else
            {
                _loggerObj.Error($"No Query pannel found for chooser {model.ChooserName}");
            }
        }

        /// <summary>
        /// Orders the code list by the XML columns with a non-zero SortOrder, reading each property
        /// by reflection through the column's Name. Without such columns, the input order is
        /// returned as a new list.
        /// </summary>
        private List<LookUpTypeViewModel> GetSortedCollection(Column[] columns, List<LookUpTypeViewModel> collection)
        {
            var sortedCollection = collection.AsEnumerable();

            //Sort the collection using column sorting defined in XML
            if (columns != null && collection != null)
            {
                // Columns are applied in array order, so the column with SortOrder 1 must come
                // first among the sorted ones, because it starts the ordering that the others
                // extend with ThenBy.
                if (columns.Any(c => c.SortOrder != 0))
                {
                    IOrderedEnumerable<LookUpTypeViewModel> vmColHelper = null;

                    foreach (Column sortingOrder in columns.Where(c => c.SortOrder != 0))
                    {
                        // Column.Name must match a public property of LookUpTypeViewModel exactly,
                        // since GetProperty is case-sensitive.
                        Func<LookUpTypeViewModel, object> propertyToSort = item => item.GetType().GetProperty(sortingOrder.Name).GetValue(item, null);
                        if (sortingOrder.SortDirection == SortDirectionXML.Ascending)
                        {
                            // For example, Code (SortOrder 1, ascending) followed by Desc
                            // (SortOrder 2, descending) gives
                            // OrderBy(Code).ThenByDescending(Desc).
                            vmColHelper = sortingOrder.SortOrder == 1
                                                    ? sortedCollection.OrderBy(propertyToSort)
                                                    : vmColHelper.ThenBy(propertyToSort);
                        }
                        else if (sortingOrder.SortDirection == SortDirectionXML.Descending)
                        {
                            vmColHelper = sortingOrder.SortOrder == 1
                                           ? sortedCollection.OrderByDescending(propertyToSort)
                                           : vmColHelper.ThenByDescending(propertyToSort);
                        }
                    }

                    sortedCollection = vmColHelper;
                }

            }

            return sortedCollection.ToList();
        }

        private static void SetModelResultGridColumnProps(Column col, GenericLookUpViewModel model)
        {
            // Grid settings are stored on the model as strings keyed by column name, for example
            // "False" for a hidden column.
            GenericLookUpControlHelper.SetColumnPropertyValue(model, col.Name, "ShowInSearchGrid", col.ShowInSearchGrid.ToString());
            GenericLookUpControlHelper.SetColumnPropertyValue(model, col.Name, "DisplayOrder", col.DisplayOrder.ToString());
        }

        /// <summary>
        /// Fills the XML SQL filter template from form values. Each Values entry supplies the next
        /// placeholder: {0}, {1} and so on.
        /// </summary>
        private string GetAdditionalSQLFilter(GenericLookUpControl xmlChooserObj, Dictionary<string, string> formCollection)
        {
            string additionalFilter = string.Empty;
            if (xmlChooserObj.AdditionalSqlFilter != null)
            {
                string addSQLfilterStr = xmlChooserObj.AdditionalSqlFilter.FormattedSQLStr;

                if (!string.IsNullOrEmpty(addSQLfilterStr))
                {
                    if (xmlChooserObj.AdditionalSqlFilter.Values != null && xmlChooserObj.AdditionalSqlFilter.Values.Length > 0)
                    {
                        List<string> valuesForSQLFilter = new List<string>();

                        foreach (AdditionalSqlFilterValue sqlFilterVal in xmlChooserObj.AdditionalSqlFilter.Values)
                        {
                            //It will use the default value if from value is empty.
                            string tempValue = formCollection.GetValueOrDefault(sqlFilterVal.ValueFrom, string.Empty);
                            // An empty form value falls back to the XML DefaultValue, which is
                            // inserted as written.
                            if (!string.IsNullOrEmpty(tempValue))
                            {
                                // Form values have single quotes doubled. For example, a'b inside
                                // "X = '{0}'" gives "X = 'a''b'".
                                valuesForSQLFilter.Add(tempValue.Replace("'", "''"));
                            }
                            else
                            {
                                valuesForSQLFilter.Add(sqlFilterVal.DefaultValue);
                            }
                        }

                        // The template needs as many placeholders as there are Values entries, or
                        // fewer. An index above the supplied values makes string.Format throw.
                        additionalFilter = string.Format(addSQLfilterStr, valuesForSQLFilter.ToArray());
                    }
                    else
                    {
                        additionalFilter = addSQLfilterStr;
                    }
                }
            }
            return additionalFilter;
        }

        private void ReArrageGridColsBasedOnDisplayOrder(GenericLookUpControl xmlChooserObj, DataTable table)
        {
            // Reorders the table's columns in place from the XML display orders, using the search
            // parameters or the code-property columns to match the chooser type.
            if (xmlChooserObj.ChooserType == ChooserTypeEnum.SearchParams)
            {
                if (xmlChooserObj.SearchParameters != null)
                {
                    //set all non search parameter from huge number
                    if (xmlChooserObj.SearchParameters.Any(p => !p.ShowInSearchGrid))
                    {
                        foreach (var param in xmlChooserObj.SearchParameters.Where(p => !p.ShowInSearchGrid))
                        {
                            // Hidden parameters get display order 100 in the chooser object
                            // itself, which is the per-request clone when the model came from
                            // cache.
                            param.DisplayOrder = 100;
                        }
                    }
                    if (xmlChooserObj.SearchParameters.Any(p => p.ShowInSearchGrid && p.DisplayOrderSpecified))
                    {
                        // Ascending order places lower positions first. For example, with five
                        // columns, DisplayOrder 0 moves its column to the front, and DisplayOrder
                        // 7 is skipped because it is not below the column count.
                        foreach (var param in xmlChooserObj.SearchParameters.Where(p => p.ShowInSearchGrid && p.DisplayOrderSpecified).OrderBy(p => p.DisplayOrder))
                        {
                            // Parameters whose column is not in the table are skipped.
                            if (param.DisplayOrder < table.Columns.Count && param.ShowInSearchGrid)
                            {
                                if (table.Columns.Contains(param.ColumnName))
                                {
                                    table.Columns[param.ColumnName].SetOrdinal(param.DisplayOrder);
                                }
                            }
                        }
                    }
                }

            }
            else if (xmlChooserObj.ChooserType == ChooserTypeEnum.CodeProperty)
            {
                if (xmlChooserObj.CodePropertySearchResults != null && xmlChooserObj.CodePropertySearchResults.Columns != null)
                {
                    if (xmlChooserObj.CodePropertySearchResults.Columns.Any(p => !p.ShowInSearchGrid))
                    {
                        foreach (var c in xmlChooserObj.CodePropertySearchResults.Columns.Where(p => !p.ShowInSearchGrid))
                        {
                            // Same handling as for search parameters: hidden columns get 100, and
                            // visible ones with a specified order are placed in ascending order.
                            c.DisplayOrder = 100;
                        }
                    }
                    if (xmlChooserObj.CodePropertySearchResults.Columns.Any(p => p.ShowInSearchGrid && p.DisplayOrderSpecified))
                    {
                        foreach (var c in xmlChooserObj.CodePropertySearchResults.Columns.Where(p => p.ShowInSearchGrid && p.DisplayOrderSpecified).OrderBy(p => p.DisplayOrder))
                        {
                            if (c.DisplayOrder < table.Columns.Count && c.ShowInSearchGrid)
                            {
                                if (table.Columns.Contains(c.Name))
                                {
                                    table.Columns[c.Name].SetOrdinal(c.DisplayOrder);
                                }
                            }
                        }
                    }
                }
            }

        }

        private static void SetModelResultGridColumnProps(SearchParameter searchParam, GenericLookUpViewModel model, DataColumn col)
        {
            // The client template is recorded only when XML gives one. The column name used is the
            // one already stripped of spaces.
            if (!string.IsNullOrEmpty(searchParam.DataGridColClientTemplate))
            {
                GenericLookUpControlHelper.SetColumnPropertyValue(model, col.ColumnName, "DataGridColClientTemplate", searchParam.DataGridColClientTemplate);
            }

            GenericLookUpControlHelper.SetColumnPropertyValue(model, col.ColumnName, "ShowInSearchGrid", searchParam.ShowInSearchGrid.ToString());
            GenericLookUpControlHelper.SetColumnPropertyValue(model, col.ColumnName, "DisplayOrder", searchParam.DisplayOrder.ToString());
        }

        private void ParseAndAddSearchParameters(GenericLookUpControl xmlChooserObj, SearchObject apiSearchObj, GenericLookUpViewModel contextData)
        {
            // Adds one API search property per XML search parameter whose conditions pass, with
            // grouping, operator, sort and value. Without parameters, it only logs an error.
            if (xmlChooserObj != null && xmlChooserObj.SearchParameters != null && xmlChooserObj.SearchParameters.Length > 0)
            {
                foreach (SearchParameter param in xmlChooserObj.SearchParameters)
                {
                    bool canApplyParam = true;

                    #region Check whther to include param search criteria or not
                    //Check if we have to check any conditions before applying the param to the query
                    if (param.Conditions != null && (param.Conditions.ORConditions != null || param.Conditions.ANDConditions != null))
                    {
                        // When both condition lists exist, both are evaluated, because & does not
                        // short-circuit, and both must pass.
                        if (param.Conditions.ORConditions != null && param.Conditions.ANDConditions != null)
                        {
                            canApplyParam = EvaluateOrConditions(xmlChooserObj, param.Conditions.ORConditions, contextData) &
                                                EvaluateAndConditions(xmlChooserObj, param.Conditions.ANDConditions, contextData);
                        }
                        else if (param.Conditions.ANDConditions != null)
                        {
                            canApplyParam = EvaluateAndConditions(xmlChooserObj, param.Conditions.ANDConditions, contextData);
                        }
                        else
                        {
                            canApplyParam = EvaluateOrConditions(xmlChooserObj, param.Conditions.ORConditions, contextData);
                        }
                    }
                    #endregion

                    if (canApplyParam)
                    {
                        // Parameters are joined with And unless the XML ExpressionOperator is
                        // "or", matched in any case.
                        ExpressionOperatorEnum groupOperator = ExpressionOperatorEnum.And;

                        #region Open Group
                        // OpenGroup opens that many nested groups before this parameter.
                        if (param.OpenGroupSpecified)
                        {
                            for (int idx = 0; idx < param.OpenGroup; idx++)
                            {
                                apiSearchObj.Parameters.OpenGroup();
                            }
                        }

                        //There will be OR condition if param.ExpressionOperator has OR value , so set it accordingly
                        if (!string.IsNullOrEmpty(param.ExpressionOperator))
                        {
                            if (param.ExpressionOperator.ToLower().Equals("Or", StringComparison.OrdinalIgnoreCase))
                            {
                                groupOperator = ExpressionOperatorEnum.Or;
                            }
                        }

                        #endregion

                        #region Close Group
                        if (param.CloseGroupSpecified)
                        {
                            for (int idx = 0; idx < param.CloseGroup; idx++)
                            {
                                apiSearchObj.Parameters.CloseGroup();
                            }
                        }
                        #endregion

                        #region Add Search Parameter
                        BaseControl ctlControl = null;
                        string defaultControlValue = string.Empty;


                        if (xmlChooserObj.QueryPannel != null && xmlChooserObj.QueryPannel.Controls != null && xmlChooserObj.QueryPannel.Controls.Items != null && xmlChooserObj.QueryPannel.Controls.Items.Length > 0)
                        {
                            // The query-panel control named by the parameter's ValueFrom can
                            // supply a default value.
                            ctlControl = xmlChooserObj.QueryPannel.Controls.Items.FirstOrDefault(c => c.Name.Equals(param.ValueFrom, StringComparison.OrdinalIgnoreCase));
                        }
                        if (ctlControl != null && ctlControl.DefaultControlValue != null && !string.IsNullOrEmpty(ctlControl.DefaultControlValue.Value))
                        {
                            defaultControlValue = ctlControl.DefaultControlValue.Value;
                        }

                        //This logic is added because search button is not reset when the fields are cleared
                        //causing last searched results on grid.
                        bool isPerfornSearchBtnClicked;
                        // When the search-button flag parses as either true or false, the
                        // control's default is dropped, so a field cleared by the user stays
                        // empty.
                        if (bool.TryParse(contextData.FormCollection.GetValueOrDefault("PerformSearchBySearchButton", string.Empty), out isPerfornSearchBtnClicked))
                        {
                            defaultControlValue = string.Empty;
                        }

                        string searchValue = string.Empty;
                        // Value precedence: the form value, then the control's default, then the
                        // parameter's DefaultValue.
                        if (!string.IsNullOrEmpty(contextData.FormCollection.GetValueOrDefault(param.ValueFrom, string.Empty)))
                        {
                            searchValue = contextData.FormCollection.GetValueOrDefault(param.ValueFrom, string.Empty);
                        }
                        else if (!string.IsNullOrEmpty(defaultControlValue))
                        {
                            searchValue = defaultControlValue;
                        }
                        else
                        {
                            searchValue = param.DefaultValue;
                        }

                        // A parameter is used in the query when XML says so or when it has a
                        // value. XML sort orders other than 0 are moved up by one, so 1 becomes 2
                        // and order 1 stays free for the request sort. The operator and sort
                        // direction are converted by enum name, so the XML names must exist in the
                        // TIMSS enums.
                        apiSearchObj.Parameters.Add(GetSearchProperty(param.PropertyPath, param.ColumnName, (QueryOperatorEnum)Enum.Parse(typeof(QueryOperatorEnum), param.Operator.ToString()),
                                    (param.UseInQuery || !string.IsNullOrEmpty(searchValue)), param.ShowInQuery, param.ShowInResults,
                                       param.SortOrder == 0 ? param.SortOrder : (param.SortOrder + 1), (TIMSS.Enumerations.SortDirection)Enum.Parse(typeof(TIMSS.Enumerations.SortDirection), param.SortDirection.ToString()),
                                        searchValue, groupOperator));
                        #endregion
                    }
                }
            }
            else
            {
                _loggerObj.Error("Search parameters are not defined.");
            }
        }

        /// <summary>
        /// All-must-pass check of AND conditions against form values, falling back to the
        /// query-panel defaults. An empty or null list passes.
        /// </summary>
        private bool EvaluateAndConditions(GenericLookUpControl xmlChooserObj, Addif[] andConditions, GenericLookUpViewModel contextData)
        {
            bool canApplyParam = true;

            if (andConditions != null && andConditions.Length > 0)
            {
                foreach (Addif condition in andConditions)
                {
                    string requiredValue = condition.FieldValue;

                    OperatorEnum operatorToApply = condition.Operator;

                    // A condition without FieldValue or FieldName fails the whole AND group.
                    if (!string.IsNullOrEmpty(requiredValue) && !string.IsNullOrEmpty(condition.FieldName))
                    {
                        // The form value is preferred. The control default is used only when the
                        // form field is missing or empty.
                        string checkValue = contextData.FormCollection.GetValueOrDefault(condition.FieldName, string.Empty);
                        if (!string.IsNullOrEmpty(checkValue))
                        {
                            canApplyParam &= IsConditionOperatorPassed(requiredValue, checkValue, operatorToApply);
                        }
                        else
                        {
                            BaseControl ctlControl = null;

                            if (xmlChooserObj.QueryPannel != null && xmlChooserObj.QueryPannel.Controls != null && xmlChooserObj.QueryPannel.Controls.Items != null && xmlChooserObj.QueryPannel.Controls.Items.Length > 0)
                            {
                                ctlControl = xmlChooserObj.QueryPannel.Controls.Items.FirstOrDefault(c => c.Name.Equals(condition.FieldName, StringComparison.OrdinalIgnoreCase));
                            }
                            // The control is found by name, ignoring case, and its default is
                            // compared with the same operator.
                            if (ctlControl != null && ctlControl.DefaultControlValue != null && !string.IsNullOrEmpty(ctlControl.DefaultControlValue.Value))
                            {
                                canApplyParam &= IsConditionOperatorPassed(requiredValue, ctlControl.DefaultControlValue.Value, operatorToApply);
                            }
                            else
                            {
                                // No form value and no default means the condition cannot be met,
                                // so the group fails.
                                canApplyParam = false;
                            }
                        }
                    }
                    else
                    {
                        canApplyParam = false;
                    }

                    // Stops at the first failing condition, since the result cannot become true
                    // again.
                    if (!canApplyParam)
                        break;
                }
            }
            else
            {
                canApplyParam = true;
            }

            return canApplyParam;
        }


        /// <summary>
        /// Any-may-pass check of OR conditions. An empty or null list passes, and so does a
        /// condition that has no data to test.
        /// </summary>
        private bool EvaluateOrConditions(GenericLookUpControl xmlChooserObj, Addif[] oRConditions, GenericLookUpViewModel contextData)
        {
            // Starts false, so at least one condition has to pass.
            bool canApplyParam = false;


            if (oRConditions != null && oRConditions.Length > 0)
            {
                foreach (Addif condition in oRConditions)
                {
                    string requiredValue = condition.FieldValue;

                    OperatorEnum operatorToApply = condition.Operator;
                    if (!string.IsNullOrEmpty(requiredValue) && !string.IsNullOrEmpty(condition.FieldName))
                    {
                        string checkValue = contextData.FormCollection.GetValueOrDefault(condition.FieldName, string.Empty);
                        if (!string.IsNullOrEmpty(checkValue))
                        {
                            // A failed comparison leaves the result false and moves on to the next
                            // condition.
                            canApplyParam |= IsConditionOperatorPassed(requiredValue, checkValue, operatorToApply);
                        }
                        else
                        {
                            BaseControl ctlControl = null;

                            if (xmlChooserObj.QueryPannel != null && xmlChooserObj.QueryPannel.Controls != null && xmlChooserObj.QueryPannel.Controls.Items != null && xmlChooserObj.QueryPannel.Controls.Items.Length > 0)
                            {
                                ctlControl = xmlChooserObj.QueryPannel.Controls.Items.FirstOrDefault(c => c.Name.Equals(condition.FieldName, StringComparison.OrdinalIgnoreCase));
                            }
                            if (ctlControl != null && ctlControl.DefaultControlValue != null && !string.IsNullOrEmpty(ctlControl.DefaultControlValue.Value))
                            {
                                canApplyParam |= IsConditionOperatorPassed(requiredValue, ctlControl.DefaultControlValue.Value, operatorToApply);
                            }
                            else
                            {
                                // A field with no form value and no default counts as passed.
                                canApplyParam = true;
                            }
                        }
                    }
                    else
                    {
                        canApplyParam = true;
                    }

                    // Stops at the first passing condition.
                    if (canApplyParam)
                        break;
                }
            }
            else
            {
                canApplyParam = true;
            }

            return canApplyParam;
        }

        /// <summary>
        /// Compares the XML value with the actual value. Either one empty gives false, whatever the
        /// operator.
        /// </summary>
        private bool IsConditionOperatorPassed(string requiredValue, string checkValue, OperatorEnum operatorToApply)
        {
            bool ret = false;

            if (!string.IsNullOrEmpty(requiredValue) && !string.IsNullOrEmpty(checkValue))
            {
                switch (operatorToApply)
                {
                    case OperatorEnum.EqualsOperator:
                        // Equality and inequality ignore case.
                        ret = requiredValue.Equals(checkValue, StringComparison.OrdinalIgnoreCase);
                        break;
                    case OperatorEnum.NotEqualOperator:
                        ret = !(requiredValue.Equals(checkValue, StringComparison.OrdinalIgnoreCase));
                        break;
                    case OperatorEnum.EndsWithOperator:
                        // The XML value must end with the actual value. For example, required
                        // "ABC" passes for check "bc".
                        ret = requiredValue.EndsWith(checkValue, StringComparison.OrdinalIgnoreCase);
                        break;
                    case OperatorEnum.ContainsOperator:
                        // Contains uses the default ordinal, case-sensitive comparison.
                        ret = requiredValue.Contains(checkValue);
                        break;
                    case OperatorEnum.StartsWithOperator:
                        ret = requiredValue.StartsWith(checkValue, StringComparison.OrdinalIgnoreCase);
                        break;
                    case OperatorEnum.GreaterThanOperator:
                        break;
                    case OperatorEnum.LesserThanOperator:
                        break;
                }
            }

            return ret;
        }

        /// <summary>
        /// Maps an XML control to its view model by the runtime type's simple name. A null or
        /// unknown control gives null.
        /// </summary>
        private GenericLookUpBaseControlInfoViewModel GetControlInfoFromXMLObj(BaseControl xmlControl)
        {
            GenericLookUpBaseControlInfoViewModel retControl = null;

            if (xmlControl != null)
            {
                // The match is on the exact class name, so any other type name, including a
                // subclass, falls to the default and is only logged.
                switch (xmlControl.GetType().Name)
                {
                    case "TextBox":
                        retControl = ParseTextBoxControl(xmlControl as Common.XMLBasedGenericLookUps.TextBox);
                        break;
                    case "ComboBox":
                        retControl = ParseComboBoxControl(xmlControl as Common.XMLBasedGenericLookUps.ComboBox);
                        break;
                    case "CheckBox":
                        retControl = ParseCheckBoxControl(xmlControl as Common.XMLBasedGenericLookUps.CheckBox);
                        break;
                    case "Radio":
                        retControl = ParseRadioControl(xmlControl as Common.XMLBasedGenericLookUps.Radio);
                        break;
                    case "DatePicker":
                        retControl = ParseDatePickerControl(xmlControl as Common.XMLBasedGenericLookUps.DatePicker);
                        break;
                    default:
                        _loggerObj.Debug($"Not able to parse control of type -{xmlControl.GetType().Name}");
                        break;
                }

            }

            return retControl;
        }

        /// <summary>
        /// Parse Date Picker Control
        /// </summary>
        /// <param name="xmlControl">XML control</param>
        /// <returns></returns>
        private GenericLookUpBaseControlInfoViewModel ParseDatePickerControl(Common.XMLBasedGenericLookUps.DatePicker xmlControl)
        {
            // Ids and label ids get a type prefix plus the XML name or label id. For example, name
            // "Start" gives id "dtStart".
            GenericLookUpDatePickerControlInfoViewModel dpVM = new GenericLookUpDatePickerControlInfoViewModel()
            {
                LabelTextId = "lbl" + xmlControl.LabelTextId
            };

            dpVM.Name = xmlControl.Name;
            dpVM.Id = "dt" + xmlControl.Name;
            dpVM.IsEnable = xmlControl.IsEnable;
            dpVM.IsVisible = xmlControl.IsVisible;
            dpVM.LabelText = xmlControl.LabelText;
            dpVM.DateTimeFormat = xmlControl.DateTimeFormat;
            dpVM.IsReadOnly = xmlControl.IsReadOnly;

            if (xmlControl.DefaultControlValue != null && !string.IsNullOrEmpty(xmlControl.DefaultControlValue.Value))
            {
                DateTime tempDt;
                // A default that does not parse as a date leaves ControlValue unset, with nothing
                // logged.
                if (DateTime.TryParse(xmlControl.DefaultControlValue.Value, out tempDt))
                {
                    dpVM.ControlValue = tempDt;
                }
            }
            else
            {
                _loggerObj.Debug($"No default value defined for DatePicker - {xmlControl.Name}");
            }

            return dpVM;
        }

        /// <summary>
        /// Parse Radio Control
        /// </summary>
        /// <param name="xmlControl">XML control</param>
        /// <returns></returns>
        private GenericLookUpBaseControlInfoViewModel ParseRadioControl(Common.XMLBasedGenericLookUps.Radio xmlControl)
        {
            // The radio's group name comes from XML, so radios in the same group can share it.
            GenericLookUpRadioControlInfoViewModel rdVM = new GenericLookUpRadioControlInfoViewModel()
            {
                Label = xmlControl.Label
            };

            rdVM.Id = "rd" + xmlControl.Name;
            rdVM.Name = xmlControl.Name;
            rdVM.IsEnable = xmlControl.IsEnable;
            rdVM.IsVisible = xmlControl.IsVisible;
            rdVM.RadioGroupName = xmlControl.RadioGroupName;
            rdVM.IsReadOnly = xmlControl.IsReadOnly;

            if (xmlControl.DefaultControlValue != null && !string.IsNullOrEmpty(xmlControl.DefaultControlValue.Value))
            {
                bool tempBool;
                // Only "true" or "false", in any case, set a default; other text leaves
                // ControlValue unset.
                if (bool.TryParse(xmlControl.DefaultControlValue.Value, out tempBool))
                {
                    rdVM.ControlValue = tempBool;
                }
            }
            else
            {
                _loggerObj.Debug($"No default value defined for Radio - {xmlControl.Name}");
            }
            return rdVM;
        }

        /// <summary>
        /// Parse Check Box Control
        /// </summary>
        /// <param name="xmlControl">XML control</param>
        /// <returns></returns>
        private GenericLookUpBaseControlInfoViewModel ParseCheckBoxControl(Common.XMLBasedGenericLookUps.CheckBox xmlControl)
        {
            // Check boxes take the "txt" prefix for their Id.
            GenericLookUpCheckBoxControlInfoViewModel chkVM = new GenericLookUpCheckBoxControlInfoViewModel()
            {
                Label = xmlControl.Label
            };

            chkVM.Name = xmlControl.Name;
            chkVM.Id = "txt" + xmlControl.Name;
            chkVM.IsEnable = xmlControl.IsEnable;
            chkVM.IsVisible = xmlControl.IsVisible;
            chkVM.IsReadOnly = xmlControl.IsReadOnly;

            if (xmlControl.DefaultControlValue != null && !string.IsNullOrEmpty(xmlControl.DefaultControlValue.Value))
            {
                bool tempBool;
                // Same boolean parsing as for radios: unparsable defaults are ignored.
                if (bool.TryParse(xmlControl.DefaultControlValue.Value, out tempBool))
                {
                    chkVM.ControlValue = tempBool;
                }
            }
            else
            {
                _loggerObj.Debug($"No default value defined for CheckBox - {xmlControl.Name}");
            }

            return chkVM;
        }

        /// <summary>
        /// Parse Combo Box Control
        /// </summary>
        /// <param name="xmlControl">XML control</param>
        /// <returns></returns>
        private GenericLookUpBaseControlInfoViewModel ParseComboBoxControl(Common.XMLBasedGenericLookUps.ComboBox xmlControl)
        {
            // The combo box keeps its XML text and value field names for binding, and its options
            // come from PopulateDataSource.
            GenericLookUpComboBoxControlInfoViewModel cbVM = new GenericLookUpComboBoxControlInfoViewModel()
            {
                LabelTextId = "lbl" + xmlControl.LabelTextId
            };

            cbVM.Id = "cmb" + xmlControl.Name;
            cbVM.Name = xmlControl.Name;
            cbVM.IsEnable = xmlControl.IsEnable;
            cbVM.IsVisible = xmlControl.IsVisible;
            cbVM.LabelText = xmlControl.LabelText;
            cbVM.IsReadOnly = xmlControl.IsReadOnly;
            cbVM.DataTextField = xmlControl.DataTextField;
            cbVM.DataValueField = xmlControl.DataValueField;
            cbVM.Placeholder = xmlControl.Placeholder;

            if (xmlControl.DefaultControlValue != null && !string.IsNullOrEmpty(xmlControl.DefaultControlValue.Value))
            {
                // The default value is kept as a string, with no check against the option list.
                cbVM.ControlValue = xmlControl.DefaultControlValue.Value;
            }
            else
            {
                _loggerObj.Debug($"No default value defined for ComboBox - {xmlControl.Name}");
            }

            // Options are loaded each time the control is built, and the result is cached with the
            // view model.
            cbVM.DataSource = PopulateDataSource(xmlControl);

            return cbVM;
        }

        /// <summary>
        /// Chooses the option source in priority order: a code list by target collection, then
        /// application codes by subsystem and type, then fixed XML pairs. With none of these, the
        /// list is empty.
        /// </summary>
        private List<LookUpTypeViewModel> PopulateDataSource(Common.XMLBasedGenericLookUps.ComboBox xmlControl)
        {
            List<LookUpTypeViewModel> data = new List<LookUpTypeViewModel>();
            if (xmlControl != null && xmlControl.DataSource != null)
            {
                // A named target collection takes precedence over Type and DefaultValues.
                if (!string.IsNullOrEmpty(xmlControl.DataSource.Targetcoll))
                {
                    //property/code list.
                    LookUpTypeViewModelColl collection = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, xmlControl.DataSource.Targetcoll);
                    // The code-list and application-code calls use the logged-in user's
                    // organization helpers, not the model's IDs.
                    data = collection.Collection;
                }
                else if (!string.IsNullOrEmpty(xmlControl.DataSource.Type))
                {
                    //application code.
                    data = GetCachedApplicationCodeForSubSystem(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, xmlControl.DataSource.SubSystem, xmlControl.DataSource.Type);
                }
                else
                {
                    // Each XML default becomes one Code/Desc option, in file order.
                    if (xmlControl.DataSource.DefaultValues != null && xmlControl.DataSource.DefaultValues.Length > 0)
                    {
                        //list from XML file.
                        foreach (DefaultValue def in xmlControl.DataSource.DefaultValues)
                        {
                            data.Add(new LookUpTypeViewModel()
                            {
                                Code = def.Code,
                                Desc = def.Desc
                            });
                        }
                    }
                }
            }

            return data;
        }
        /// <summary>
        /// Parse Text Box Control
        /// </summary>
        /// <param name="xmlControl">XML Control</param>
        /// <returns></returns>
        private GenericLookUpBaseControlInfoViewModel ParseTextBoxControl(Common.XMLBasedGenericLookUps.TextBox xmlControl)
        {
            // Text boxes use the "txt" and "lbl" prefixes. Their label text can later act as a
            // format string in the SQL path.
            GenericLookUpTextBoxControlInfoViewModel tbVM = new GenericLookUpTextBoxControlInfoViewModel()
            {
                LabelTextId = "lbl" + xmlControl.LabelTextId
            };

            tbVM.Name = xmlControl.Name;
            tbVM.Id = "txt" + xmlControl.Name;
            tbVM.IsEnable = xmlControl.IsEnable;
            tbVM.IsVisible = xmlControl.IsVisible;
            tbVM.LabelText = xmlControl.LabelText;
            tbVM.IsReadOnly = xmlControl.IsReadOnly;

            if (xmlControl.DefaultControlValue != null && !string.IsNullOrEmpty(xmlControl.DefaultControlValue.Value))
            {
                tbVM.ControlValue = xmlControl.DefaultControlValue.Value;
            }
            else
            {
                _loggerObj.Debug($"No default value defined for TextBox - {xmlControl.Name}");
            }

            return tbVM;
        }

        private string GetTitle(TitleText titleText, GenericLookUpViewModel contextData)
        {
            string title = string.Empty;
            // The title template receives the caller's TitleText as {0}. For example, "Select {0}"
            // with "Country" gives "Select Country". A missing template gives an empty title.
            if (titleText != null && !string.IsNullOrEmpty(titleText.FormattedStr))
            {
                title = string.Format(titleText.FormattedStr, contextData.TitleText);
            }
            else
            {
                _loggerObj.Debug($"Blank title found for chooser -{contextData.ChooserName}");
            }
            return title;
        }

        /// <summary>
        /// Packs the given values into an API SearchProperty for ParseAndAddSearchParameters.
        /// </summary>
        private API.Core.SearchProperty GetSearchProperty(string propertyName, string caption, TIMSS.Enumerations.QueryOperatorEnum queryOperator, bool useInQuery,
                                                                bool showInQuery, bool showInResults, int sortOrder, TIMSS.Enumerations.SortDirection sortDirection, string searchValue, Milerel.API.Core.ExpressionOperatorEnum groupOperator)
        {
            // The search value is trimmed, so "  US " is sent as "US".
            SearchProperty searchParam = new SearchProperty()
            {
                PropertyName = propertyName,
                Caption = caption,
                Operator = queryOperator,
                UseInQuery = useInQuery,
                ShowInQuery = showInQuery,
                ShowInResults = showInResults,
                SortOrder = sortOrder,
                SortDirection = sortDirection,
                Value = searchValue.Trim(),
                ExpressionOperator = groupOperator
            };

            return searchParam;
        }
    }
}
