using System;
using System.Collections.Generic;
using System.Data;
using TIMSS.Enumerations;
using Milerel.UserManagement;
using Milerel.API.Core;
using Milerel.Logging;
using Milerel.API.Core.Validation;

namespace Milerel.SearchHelper
{
    public class SearchParameter
    {
        private string _propertyPath = string.Empty;
        private string _columnName = string.Empty;
        private bool _showInQuery = true;
        private bool _useInQuery = true;
        private bool _showInResults = true;
        private QueryOperatorEnum _searchOperator = QueryOperatorEnum.Equal;
        private string _defaultValue = string.Empty;
        private string _searchValue = string.Empty;
        private SortDirection _sortDirection = SortDirection.Unassigned;
        private int _sortOrder = 0;
        private bool _fullTextSearchField = false;

        /// <summary>
        /// Default Constructor
        /// </summary>
        public SearchParameter()
        {

        }

        /// <summary>
        /// Used to display default values for the search input fields
        /// </summary>
        public string DefaultValue
        {
            get { return _defaultValue; }
            set { _defaultValue = value; }
        }

        /// <summary>
        /// Assign the criteria to be used during the search.
        /// </summary>
        public QueryOperatorEnum SearchOperator
        {
            get { return _searchOperator; }
            set { _searchOperator = value; }
        }

        /// <summary>
        /// Indicates if field is be shown within the query string
        /// </summary>
        public bool ShowInQuery
        {
            get { return _showInQuery; }
            set { _showInQuery = value; }
        }

        /// <summary>
        /// Exclude field from search and query result set
        /// </summary>
        public bool UseInQuery
        {
            get { return _useInQuery; }
            set { _useInQuery = value; }
        }

        /// <summary>
        /// Indicates what fields should be included within the search.  This value
        /// is not dependent on whether the fields are returned within the result set.
        /// </summary>
        public bool ShowInResults
        {
            get { return _showInResults; }
            set { _showInResults = value; }
        }

        /// <summary>
        /// Indicates if the column is returned in ascending, descending or unassigned order
        /// </summary>
        public SortDirection SortDirection
        {
            get { return _sortDirection; }
            set { _sortDirection = value; }
        }

        /// <summary>
        /// Indicates the sort order of the column
        /// </summary>
        public int SortOrder
        {
            get { return _sortOrder; }
            set { _sortOrder = value; }
        }

        /// <summary>
        /// Indicates the Path of the Query for finding the property (i.e Account.ID)
        /// </summary>
        public string PropertyPath
        {
            get { return _propertyPath; }
            set { _propertyPath = value; }
        }

        /// <summary>
        /// Assigns ColumnName if different from property name.  If ColumnName is
        /// NOT the same as the Property Name it may lead to results that are not
        /// expected if the same PropertyName is used in multiple queries.
        /// </summary>
        public string ColumnName
        {
            get { return _columnName; }
            set { _columnName = value; }
        }

        /// <summary>
        /// The appropriate search value for the Property
        /// </summary>
        public string SearchValue
        {
            get { return _searchValue; }
            set { _searchValue = value; }
        }

        public bool FullTextSearchField
        {
            get { return _fullTextSearchField; }
            set { _fullTextSearchField = value; }
        }

    }

    public class SearchResult
    {
        private string _JsonOutput = string.Empty;
        private string _ErrorMessage = string.Empty;
        private int _TotalRecordCount = 0;
        private DataView _DataviewOutput = null;

        /// <summary>
        /// The public constructor.
        /// </summary>
        public SearchResult()
        {

        }

        /// <summary>
        /// Json Result.
        /// </summary>
        public string JsonOutput
        {
            get { return _JsonOutput; }
            set { _JsonOutput = value; }
        }

        /// <summary>
        /// Error Message
        /// </summary>
        public string ErrorMessage
        {
            get { return _ErrorMessage; }
            set { _ErrorMessage = value; }
        }

        /// <summary>
        /// Total number of records.
        /// </summary>
        public int TotalRecordCount
        {
            get { return _TotalRecordCount; }
            set { _TotalRecordCount = value; }
        }

        /// <summary>
        /// Result of data view
        /// </summary>
        public DataView DataviewOutput
        {
            get { return _DataviewOutput; }
            set { _DataviewOutput = value; }
        }

    }

    /// <summary>
    /// Returns the Query Results
    /// </summary>
    public sealed class SearchInfo
    {
        /// <summary>
        /// Logging.
        /// </summary>
        private static readonly Logger _logger = LogManager.GetCurrentClassLogger();

        private BusinessContext _Context;
        private SearchObject _SearchObject;
        private List<SearchParameter> _SearchParameters;
        private SearchResult _SearchResult;
        private string _TargetCollection = string.Empty;
        private int _MaxErrorCount = 0;
        private bool _FetchTotalCount = false;
        private int _PageSize = 0;
        private int _PageIndex = 0;

        /// <summary>
        /// Result formats.
        /// </summary>
        public enum ResultFormatEnum
        {
            /// <summary>
            /// Data view format.
            /// </summary>
            DATAVIEW,
            /// <summary>
            /// JSON Format.
            /// </summary>
            JSON
        }

        /// <summary>
        /// SearchInfo public constructor
        /// </summary>
        public SearchInfo(BusinessContext oContext)
        {
            _Context = oContext;
        }

        /// <summary>
        /// SearchInfo Constructor
        /// </summary>
        public SearchInfo(BusinessContext oContext, string strTargetCollection, List<SearchParameter> searchParameters, int maxErrorCount = 0, bool fetchTotalCount = false)
        {
            _Context = oContext;
            _TargetCollection = strTargetCollection;
            _SearchParameters = searchParameters;
            _MaxErrorCount = maxErrorCount;
            _FetchTotalCount = fetchTotalCount;
        }

        /// <summary>
        /// Returns the search results for the given target collection and search parameters.
        /// </summary>
        public SearchResult GetSearchResultObject(string strTargetCollection, List<SearchParameter> searchParameters, int pageSize = 0, int pageIndex = 0, int maxErrorCount = 0, bool fetchTotalCount = false, ResultFormatEnum resultFormat = ResultFormatEnum.DATAVIEW)
        {
            _logger.Debug(_Context, "Executing GetSearchResultObject");
            this._TargetCollection = strTargetCollection;
            this._SearchParameters = searchParameters;
            this._MaxErrorCount = maxErrorCount;
            this._FetchTotalCount = fetchTotalCount;
            this._PageIndex = pageIndex;
            this._PageSize = pageSize;

            if (!BuildSearchObject()) return _SearchResult;

            return GetSearchResult(resultFormat, this._FetchTotalCount);
        }

        /// <summary>
        /// This method is used for getting the next result set
        /// </summary>
        public SearchResult GetNextSearchResultObject(int pageSize, int pageIndex, bool fetchTotalCount = false, ResultFormatEnum resultFormat = ResultFormatEnum.DATAVIEW)
        {
            this._PageIndex = pageIndex;
            this._PageSize = pageSize;
            this._FetchTotalCount = fetchTotalCount;

            if (!BuildSearchObject()) return _SearchResult;

            return GetSearchResult(resultFormat, fetchTotalCount);
        }

        /// <summary>
        /// Executes the search and fills the search result.
        /// </summary>
        private SearchResult GetSearchResult(ResultFormatEnum resultFormat, bool fetchTotalCount)
        {
            try
            {
                _logger.Debug(_Context, "Executing GetSearchResult");
                _SearchObject.Search();
                // TotalRecordCount is the server-side total only when a count was requested;
                // otherwise it is just the number of rows on this page, so with paging it can
                // equal at most RowsPerPage.
                _SearchResult.TotalRecordCount = fetchTotalCount ? _SearchObject.TotalRecordCount : _SearchObject.Results.Count;
                _logger.Warn(_Context, string.Format("Executing _SearchResult.TotalRecordCount : {0}", _SearchResult.TotalRecordCount));
                // With zero rows both outputs stay at their defaults (empty JSON string, null
                // DataView), so callers must check TotalRecordCount or ErrorMessage rather than
                // assume a value.
                if (_SearchObject.Results.Count > 0)
                {
                    if (resultFormat == ResultFormatEnum.JSON)
                    {
                        _SearchResult.JsonOutput = _SearchObject.ResultsInJson;
                    }
                    else
                    {
                        _SearchResult.DataviewOutput = _SearchObject.Results;
                    }
                }

            }
            catch (Exception errorOcurred)
            {
                _logger.Error(_Context, string.Format("Error in Milerel.SearchHelper.SearchInfo.GetSearchResult: error occured while executing the query and parsing the result. Error Message {0}", Environment.NewLine), errorOcurred);
                // Exceptions are not rethrown; the caller learns of a failure only through
                // ErrorMessage on the returned object.
                _SearchResult.ErrorMessage = string.Format("Error : error occured while executing the query and parsing the result. Error Message {0}", errorOcurred.Message);
            }
            finally
            {
                // Handlers are detached after every search because BuildSearchObject attaches them
                // to a new search object each run; without this the old object keeps a reference
                // to this instance.
                if (_SearchObject != null)
                {
                    _SearchObject.QueryLimitWarning -= OnQueryLimitWarning;
                    _SearchObject.QueryLimitError -= OnQueryLimitError;
                }
            }

            return _SearchResult;
        }

        /// <summary>
        /// Capture Query warning message
        /// </summary>
        private void OnQueryLimitWarning(object sender, QueryLimitWarningEventArgs e)
        {
            e.Cancel = false;
        }

        /// <summary>
        /// Capture Query error message
        /// </summary>
        private void OnQueryLimitError(object sender, QueryLimitErrorEventArgs e)
        {
            // The limit message is written into the same result object returned to the caller, so
            // it can appear even when rows were also returned.
            if (e.Records > e.Limit)
            {
                _logger.Error(_Context, String.Format("This query would retrieve more than the maximum of {0} records.  Please limit you criteria.", e.Limit));
                _SearchResult.ErrorMessage = String.Format("This query would retrieve more than the maximum of {0} records.  Please limit you criteria.", e.Limit);
            }
        }

        /// <summary>
        /// Used to build the search object based on the passed parameters
        /// </summary>
        private bool BuildSearchObject()
        {
            _logger.Debug(_Context, "Executing BuildSearchObject");
            SearchProperty queryProperty = null;
            PropertyInfo schemaPropertyInfo = null;

            // A fresh result is created on every build, so values from a previous page never leak
            // into the next call.
            _SearchResult = new SearchResult();

            // An empty target collection stops the build before any search object exists;
            // GetSearchResult is then never reached, so _SearchObject may still hold an earlier
            // object or null.
            if (String.IsNullOrEmpty(_TargetCollection))
            {
                _logger.Error(_Context, "Please assign the Target Collection");
                _SearchResult.ErrorMessage = "Please assign the Target Collection";
                return false;
            }

            // Advanced Configuration
            var _QueryCollection = Global.GetCollectionReadOnly(_Context, _TargetCollection);
            _SearchObject = Global.GetSearchObject(_Context);
            _SearchObject.QueryLimitWarning += OnQueryLimitWarning;
            _SearchObject.QueryLimitError += OnQueryLimitError;
            _SearchObject.Target = _QueryCollection;
            // Captions come from SearchParameter.ColumnName rather than API property names.
            _SearchObject.SetColumnNameToAPIProperties = false;

            // View Configuration
            if (_FetchTotalCount)
            {
                _SearchObject.EnforceLimits = true;
                _SearchObject.IgnoreCount = false;
            }
            else
            {
                _SearchObject.EnforceLimits = false;
                _SearchObject.IgnoreCount = true;
            }
            // A page size of zero means no paging, and PageIndex is then ignored entirely.
            if (_PageSize != 0)
            {
                _SearchObject.PageNumber = _PageIndex;
                _SearchObject.RowsPerPage = _PageSize;
            }

            // Zero keeps the search object's own error limit rather than setting a limit of zero.
            if (_MaxErrorCount != 0)
            {
                _SearchObject.ErrorLimit = _MaxErrorCount;
            }

            // Query Configuration
            foreach (SearchParameter param in _SearchParameters)
            {
                // Parameters whose path is not in the collection schema are skipped silently
                // rather than reported.
                schemaPropertyInfo = _QueryCollection.Schema.Find(param.PropertyPath);

                if (schemaPropertyInfo != null)
                {
                    // A bare property name is qualified with its parent, e.g. "ID" with parent
                    // "Account" becomes "Account.ID". The change is written back to the caller's
                    // SearchParameter, so a repeat call sees the dotted path and does not prefix
                    // it again.
                    if (!string.IsNullOrEmpty(schemaPropertyInfo.ParentObject) && !param.PropertyPath.Contains("."))
                    {
                        param.PropertyPath = string.Format("{0}.{1}", schemaPropertyInfo.ParentObject, param.PropertyPath);
                    }

                    queryProperty = new SearchProperty();
                    queryProperty.PropertyName = param.PropertyPath;
                    queryProperty.Caption = param.ColumnName;
                    queryProperty.Operator = param.SearchOperator;
                    queryProperty.UseInQuery = param.UseInQuery;
                    queryProperty.ShowInQuery = param.ShowInQuery;
                    queryProperty.ShowInResults = param.ShowInResults;
                    queryProperty.SortOrder = param.SortOrder;
                    queryProperty.SortDirection = param.SortDirection;
                    // A non-empty SearchValue wins over DefaultValue; the default is used only
                    // when no search value was entered.
                    queryProperty.Value = String.IsNullOrEmpty(param.SearchValue) ? param.DefaultValue : param.SearchValue;
                    _SearchObject.Parameters.Add(queryProperty);
                }
            }

            return true;
        }

    }

}
