/*
 * Holds one query request: the columns to return, the filters, the ordering, paging values and the
 * business-object assembly name. CleanUp is called once the column and filter lists are filled. It
 * normalizes names and values, and when columns come from tables other than the result table it
 * switches to expanding mode. In that mode it resolves each "rowtype" column through another
 * column's alias and rebuilds ResultColumnNames and ResultTableName. GetTranslatedCondition then
 * walks Filters in order and feeds a FilterGroupManager, which produces the condition text, and an
 * optional callback sees each real filter before it is added.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Milerel.DataServices.Common.Helpers;

namespace Milerel.DataServices.Common.Interfaces
{
    /// <summary>
    /// Encapsulates Collection Related information of what C# Properites are to be Returned and what filtering is applied
    /// </summary>
    public class MilerelApiParams
    {
        private static Logging.Logger _logger = Logging.LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Holds OrderBy Columns
        /// </summary>
        public List<MilerelAPIOrderByParam> OrderByColumns;
        /// <summary>
        /// Holds ResultColumn Details
        /// </summary>
        public List<ResultColumnType> ColumnList;
        /// <summary>
        /// Holds Resulting Columns that will be ToExpanded
        /// </summary>
        public List<ResultColumnType> ResultColumnNames;
        /// <summary>
        /// Holds the Filters
        /// </summary>
        public List<MilerelApiFilterParam> Filters;
        /// <summary>
        /// Set only by CleanUp and never reset, so once expanding is detected it stays true for
        /// this object.
        /// </summary>
        private bool _IsExpanding = false;
        /// <summary>
        /// Denotes to freeze the Filter Collection
        /// </summary>
        public bool isFreezeFilterCollection { get; set; }
        /// <summary>
        /// Denotes the Name of the Assembly that has the BusinessObject. For eg TIMSS.API.Core
        /// </summary>
        public string AssemblyName { get; set; }
        /// <summary>
        /// Name of the Main Result Table
        /// </summary>
        public string ResultTableName { get; set; }
        /// <summary>
        /// Denotes the Page Number
        /// </summary>
        public int PageNumber { get; set; }
        /// <summary>
        /// Denotes the # of Records that will be retrieved.
        /// </summary>
        public int RowsPerPage { get; set; }
        /// <summary>
        /// Denotes if the Expanding is Set true or false
        /// </summary>
        public bool IsExpanding
        {
            get { return _IsExpanding; }
        }

        /// <summary>
        /// Receives the column, filter operator, value, expression operator and mapped column name;
        /// the mapped name is empty when called from the overload without a mapper.
        /// </summary>
        public delegate void FilterEvaluated(string colName, string oper, string value, string expOper, string colMapped);

        /// <summary>
        /// Constructor, Creates Instance of the List of Properties to Return
        /// </summary>
        public MilerelApiParams()
        {
            this.ColumnList = new List<ResultColumnType>();
            this.Filters = new List<MilerelApiFilterParam>();
            this.OrderByColumns = new List<MilerelAPIOrderByParam>();
        }

        /// <summary>
        /// Cleanup the Result Column, Result Column Name After all the Changes to the ColumnList
        /// </summary>
        public void CleanUp()
        {
            // Column names and table names pass through StripSpecialChars unconditionally. Filter
            // fields below are stripped only when non-empty.
            this.ColumnList.ForEach(o => { o.ColumnName = Utils.StripSpecialChars(o.ColumnName); o.TableName = Utils.StripSpecialChars(o.TableName); });
            this.Filters.ForEach(o => {
                if (!string.IsNullOrEmpty(o.ColumnName)) o.ColumnName = Utils.StripSpecialChars(o.ColumnName);
                if (!string.IsNullOrEmpty(o.TableName)) o.TableName = Utils.StripSpecialChars(o.TableName);
                // The Value setter escapes single quotes again, so the escaped quotes are undone first.
                if (!string.IsNullOrEmpty(o.Value)) o.Value = Utils.StripSpecialChars(o.Value.Replace("''", "'"));
                //small force if could not be avoided
                bool bVal;
                // bool.TryParse accepts "true" or "false" in any letter case, so such values
                // become "Y" or "N"; any other value is kept.
                if( bool.TryParse(o.Value, out bVal) ) o.Value = bVal ? "Y" : "N";   
            } );
            ResultTableName = Utils.StripSpecialChars(ResultTableName);
            // Without expansion, ResultColumnNames is the very same list object as ColumnList, not
            // a copy.
            this.ResultColumnNames = this.ColumnList;
            // Counts distinct table names that are non-empty, differ from ResultTableName and do
            // not start with "rowtype". Example: tables "customer" and "rowtype1" with
            // ResultTableName "page" give 1, so expansion starts.
            int Cnt = this.ColumnList.GroupBy(o => o.TableName).Where(g => !string.IsNullOrEmpty(g.Key) && g.Key != ResultTableName && !(g.Key.StartsWith("rowtype"))).Select(g => g.Key).ToList().Count;

            if (Cnt > 0)
            {
                _IsExpanding = true;                
                this.ResultColumnNames = new List<ResultColumnType>();
                for (int i = 0; i < ColumnList.Count; i++)
                {
                    // Only rowtype columns reach ResultColumnNames, and each one's ColumnName must
                    // equal another column's AliasName, or First throws InvalidOperationException.
                    // Example: {cust_id, rowtype1, alias CustomerId} finds {id, customer, alias
                    // cust_id}. It is rewritten in place to id/customer, and an entry id/customer
                    // with alias CustomerId is added.
                    if ((ColumnList[i].TableName ?? "").StartsWith("rowtype"))
                    {
                        ResultColumnType col = ColumnList.First(c => c.AliasName == ColumnList[i].ColumnName);
                        ColumnList[i].ColumnName = col.ColumnName;
                        ColumnList[i].TableName = col.TableName;
                        ColumnList[i].ConstantValue = col.ConstantValue;
                        ResultColumnNames.Add(new ResultColumnType { ColumnName = col.ColumnName, TableName = col.TableName, ConstantValue = col.ConstantValue, AliasName = ColumnList[i].AliasName });
                    }
                }
                // The result table becomes the table of the first resolved column, "customer" in
                // the example. At least one rowtype column must exist here, or the index throws.
                ResultTableName = ResultColumnNames[0].TableName;
            }
        }

        public string GetTranslatedCondition(FilterEvaluated dlgFilterEvaluated)
        {
            FilterGroupManager oSqlFilterGroupManager = new FilterGroupManager();
            foreach (MilerelApiFilterParam oApiFilterParam in this.Filters)
            {
                // An entry without a filter operator only marks grouping. OpenGroup and CloseGroup
                // open or close a group, and any other expression operator is skipped.
                if (string.IsNullOrEmpty(oApiFilterParam.FilterOperator))
                {
                    switch (oApiFilterParam.ExpressionOperator)
                    {
                        case "OpenGroup":
                            oSqlFilterGroupManager.OpenGroup();
                            break;
                        case "CloseGroup":
                            oSqlFilterGroupManager.CloseGroup();
                            break;
                    }
                    continue;
                }
                // The callback runs before the filter is added, and it gets an empty mapped column
                // name.
                if( dlgFilterEvaluated != null) dlgFilterEvaluated(oApiFilterParam.ColumnName, oApiFilterParam.FilterOperator, oApiFilterParam.Value, oApiFilterParam.ExpressionOperator, string.Empty);
                oSqlFilterGroupManager.AddFilter(oApiFilterParam.ColumnName, oApiFilterParam.FilterOperator, oApiFilterParam.Value, oApiFilterParam.ExpressionOperator);
            }

            string translatedCondition = oSqlFilterGroupManager.GetTranslatedCondition();

            _logger.Debug("Translated condition: " + translatedCondition );

            return translatedCondition;
        }

        public string GetTranslatedCondition(Dictionary<string, string> EntityFieldMapper, FilterEvaluated dlgFilterEvaluated)
        {
            FilterGroupManager oSqlFilterGroupManager = new FilterGroupManager();
            foreach (MilerelApiFilterParam oApiFilterParam in this.Filters)
            {
                if (string.IsNullOrEmpty(oApiFilterParam.FilterOperator))
                {
                    switch (oApiFilterParam.ExpressionOperator)
                    {
                        case "OpenGroup":
                            oSqlFilterGroupManager.OpenGroup();
                            break;
                        case "CloseGroup":
                            oSqlFilterGroupManager.CloseGroup();
                            break;
                    }
                    continue;
                }
                // Filter columns are translated through the mapper, and the mapped name goes both
                // to the callback and into the condition.
                if (EntityFieldMapper.ContainsKey(oApiFilterParam.ColumnName))
                {
                    if (dlgFilterEvaluated != null) dlgFilterEvaluated(oApiFilterParam.ColumnName, oApiFilterParam.FilterOperator, oApiFilterParam.Value, oApiFilterParam.ExpressionOperator,EntityFieldMapper[oApiFilterParam.ColumnName]);
                    oSqlFilterGroupManager.AddFilter(EntityFieldMapper[oApiFilterParam.ColumnName], oApiFilterParam.FilterOperator, oApiFilterParam.Value, oApiFilterParam.ExpressionOperator);      
                }
                else
                {
                    // An unmapped column is logged as a warning and replaced by a constant
                    // comparison that keeps the filter's expression operator, so the entry is not
                    // dropped; the callback is not called for it.
                    string sMessage = string.Format("WARNING: cannot apply filter on '{0}' as it could not be found in Mapper in System Entity Manager", oApiFilterParam.ColumnName);
                    _logger.Warn(sMessage);
                    // meaningless condition
                    oSqlFilterGroupManager.AddFilter("'1'", "Equals", "1", oApiFilterParam.ExpressionOperator);            
                }
            }

            string translatedCondition = oSqlFilterGroupManager.GetTranslatedCondition();

            _logger.Debug("Translated condition: " + translatedCondition);

            return translatedCondition;
        }

        public override string ToString()
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("MilerelApiParams object");
            sb.AppendLine("=========================");
            sb.AppendLine("-->ColumnsList (original): ");
            foreach (var item in ColumnList)
            {
                // Names, tables and aliases are padded to 40 characters so the rows line up in the
                // log.
                sb.AppendFormat("---->Col: {0} Table: {1} Alias: {2} Constant Value: {3}",
                    item.ColumnName.PadRight(40, ' '),
                    (item.TableName ?? "").PadRight(40, ' '),
                    (item.AliasName ?? "").PadRight(40, ' '),
                    (item.ConstantValue ?? ""));
                sb.AppendLine();
            }
            sb.AppendLine();
            sb.AppendLine("-->ResultTableName: " + ResultTableName);
            sb.AppendLine("-->ResultColumnNames (after cleanup): ");
            // ResultColumnNames is null until CleanUp runs, so this loop needs CleanUp to have
            // been called first.
            foreach (var item in ResultColumnNames)
            {
                sb.AppendFormat("---->Col: {0} Table: {1} Alias: {2} Constant Value: {3}",
                    item.ColumnName.PadRight(40, ' '),
                    (item.TableName ?? "").PadRight(40, ' '),
                    (item.AliasName ?? "").PadRight(40, ' '),
                    (item.ConstantValue ?? ""));
                sb.AppendLine();
            }
            sb.AppendLine();
            sb.AppendLine("-->Filters: ");
            foreach (var item in Filters)
            {
                sb.AppendFormat("---->Tbl:{0} Col:{1} Op:{2} ExpOp:{3} Value:{4}",
                    item.TableName,
                    item.ColumnName,
                    item.FilterOperator,
                    item.ExpressionOperator,
                    item.Value);
                sb.AppendLine();
            }
            sb.AppendLine();
            sb.AppendLine("-->Model Assembly Name: " + this.AssemblyName);
            sb.AppendLine("-->IsExpanding: " + this.IsExpanding);
            return sb.ToString();
        }
    }
}
