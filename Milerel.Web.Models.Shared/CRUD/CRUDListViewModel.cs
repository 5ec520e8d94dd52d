/*
 * Serializable list-screen model that adds paging values, several string-to-string maps for
 * filters and context, and a DataTable of rows to the CRUD base. The constructor creates all of
 * its dictionaries, the inherited ApiAttributes and code-list maps, and the table, so views can
 * read them without null checks; the Fields array is left null. The table is never part of
 * serialized output: binary serialization skips its backing field and JavaScriptSerializer skips
 * the property.
 */
#region

using Milerel.Web.Models.Core;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Web.Script.Serialization;

#endregion using directives

namespace Milerel.Web.Models.Shared.CRUD
{
    [Serializable]
    public class CRUDListViewModel : CRUDBaseModel
    {
        #region fields

        /// <summary>
        /// NonSerialized, so binary serialization skips the DataTable; a deserialized copy holds
        /// null here, not the empty table the constructor makes.
        /// </summary>
        [NonSerialized] private DataTable datasourceField;

        #endregion fields

        #region constructor

        public CRUDListViewModel()
        {
            ApiAttributes = new Dictionary<string, Hashtable>();
            FilterMap = new Dictionary<string, string>();
            ContextParams = new Dictionary<string, string>();
            ContextValues = new Dictionary<string, string>();
            UIFiltersState = new Dictionary<string, string>();
            BOFilters = new Dictionary<string, string>();
            CodeListPropsMappings = new Dictionary<string, string>();
            // Starts as an empty table named CRUDDT, so callers can add columns and rows at once.
            DataSource = new DataTable("CRUDDT");

            CodeListProps = new Dictionary<string, List<LookUpTypeViewModel>>();
        }

        #endregion constructor

        #region Properties

        public bool HasMoreRecords { get; set; }

        public int MaxRecordsReturn { get; set; }

        public string CustomerType { get; set; }

        public Dictionary<string, string> FilterMap { get; set; }

        public Dictionary<string, string> ContextParams { get; set; }

        public Dictionary<string, string> ContextValues { get; set; }

        public Dictionary<string, string> UIFiltersState { get; set; }

        public Dictionary<string, string> BOFilters { get; set; }

        public bool? LoadMore { get; set; }

        public Dictionary<string, string> CodeListPropsMappings { get; set; }

        /// <summary>
        /// ScriptIgnore keeps the table out of JavaScriptSerializer output; the property only
        /// forwards to the NonSerialized field.
        /// </summary>
        [ScriptIgnore]
        public DataTable DataSource
        {
            get { return datasourceField; }
            set { datasourceField = value; }
        }

        public String ObjectID { get; set; }

        #endregion Properties
    }
}
