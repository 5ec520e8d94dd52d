/*
 * Carries the state of a generic lookup screen: its nested control layout, paging and sort
 * settings, result rows and display texts. MVC binds posted forms into it through
 * GenericLookUpControlViewModelBinder, and the implicit base constructor gives each new instance a
 * fresh ViewModelGuid. DataSource, XMLChooserObj and SQLQuery are marked ScriptIgnore, so
 * JavaScriptSerializer leaves them out of JSON.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Mvc;
using Milerel.Web.Common.XMLBasedGenericLookUps;
using System.Data;
using System.Web.Script.Serialization;

namespace Milerel.Web.Common.Models
{
    [Serializable]
    [ModelBinder(typeof(GenericLookUpControlViewModelBinder))]
    public class GenericLookUpViewModel : BaseViewModel
    {
        /// <summary>
        /// Excluded from binary serialization, so a deserialized copy has a null DataSource;
        /// ScriptIgnore on the property also keeps it out of JSON.
        /// </summary>
        [NonSerialized]
        private DataTable datasourceField;
        private Dictionary<string,string> formColl;
        /// <summary>
        /// Starts on page 1 with RowsPerPage 0 and with empty Controls, ColumnProperties and
        /// FormCollection, so callers can add to them without null checks.
        /// </summary>
        public GenericLookUpViewModel() {
            this.Controls = new List<List<List<GenericLookUpBaseControlInfoViewModel>>>();
            this.PageNumber = 1;
            this.RowsPerPage = 0;
            this.ColumnProperties = new Dictionary<string,Dictionary<string,string>>();
            this.formColl = new Dictionary<string,string>();
        }

        /// <summary>
        /// Three levels of nesting, where each innermost entry is one control's display state.
        /// </summary>
        public List<List<List<GenericLookUpBaseControlInfoViewModel>>> Controls
        {
            get;
            set;
        }
        public int TotalRows
        {
            get;
            set;
        }
        public bool LoadResults
        {
            get;
            set;
        }

        [ScriptIgnore]
        public DataTable DataSource
        {
            get
            {
                return this.datasourceField;
            }
            set
            {
                this.datasourceField = value;
            }
        }
        public bool IsMultipleLineSelectAllowed
        {
            get;
            set;
        }
        public int PageNumber
        {
            get;
            set;
        }
        public int RowsPerPage
        {
            get;
            set;
        }
        
        public int TotalRecords
        {
            get;
            set;
        }

        public string SortProperty
        {
            get;
            set;
        }

        public string SortDirection
        {
            get;
            set;
        }
        public string TargetEventName
        {
            get;
            set;
        }

        public string SourceGridColNames
        {
            get;
            set;
        }

        public string TargetFieldNames
        {
            get;
            set;
        }
        /// <summary>
        /// Declared here without new, so it hides BaseViewModel.CallerViewModelGuid; code that
        /// holds a BaseViewModel reference reads and writes the separate base value.
        /// </summary>
        public string CallerViewModelGuid
        {
            get;
            set;
        }

        public string TargetControlIDToRenderChooser
        {
            get;
            set;
        }

        public int CustomerIdLength
        {
            get;
            set;
        }

        public string TitleText
        {
            get;
            set;
        }

        public string FormattedTitleText
        {
            get;
            set;
        }

        public string BackLinkText
        {
            get;
            set;
        }

        public string InsertText
        {
            get;
            set;
        }

        public string InsertSecurity
        {
            get;
            set;
        }

        public string ChooserName
        {
            get;
            set;
        }

        public string SQLError
        {
            get;
            set;
        }

        public Dictionary<string, Dictionary<string, string>> ColumnProperties
        {
            get;
            set;
        }

        /// <summary>
        /// Backed by formColl, which the constructor sets to an empty dictionary; assigning null
        /// here makes later reads return null.
        /// </summary>
        public Dictionary<string, string> FormCollection
        {
            get
            {
                return this.formColl;
            }
            set
            {
                this.formColl = value;
            }
        }

        /// <summary>
        /// Ignored by JavaScriptSerializer, so this lookup definition object is not written into
        /// JSON sent to the page.
        /// </summary>
        [ScriptIgnore]
        public GenericLookUpControl XMLChooserObj
        {
            get;
            set;
        }

        /// <summary>
        /// The SQL chooser's query, its values as @ parameters, and the values by name. The server
        /// sets it; no posted field binds to a property of this type.
        /// </summary>
        [ScriptIgnore]
        public Tuple<string, Dictionary<string, string>> SQLQuery
        {
            get;
            set;
        }
    }
}
