// Stand-in for the TIMSS platform library: its SQL object model. Select requests build their
// SQL text here, with their values as named parameters (@name); running them is the data access
// peer's work.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;

namespace TIMSS.SqlObjects
{
    /// <summary>Anything that yields one SQL statement.</summary>
    public interface IBaseRequest
    {
        string SQL { get; }
    }

    public enum QueryOperatorType
    {
        Equal,
        NotEquals,
        LessThan,
        GreaterThan,
        GreaterThanOrEqual,
        /// <summary>"column IS value" with the value as written (NULL, NOT NULL), not bound.</summary>
        Is,
        /// <summary>Equal, joined by OR to the Or conditions next to it.</summary>
        Or,

        Equal_To = Equal, Equals = Equal, NotEqual = NotEquals, Not_Equal_To = NotEquals
    }

    /// <summary>How a condition joins the one before it.</summary>
    public enum ConjunctionType
    {
        And,
        Or
    }

    public enum JoinType
    {
        Inner
    }

    public enum SqlUnaryLogicalOperators
    {
        IsNull,
        IsNotNull
    }

    /// <summary>Named values bound to a statement's parameters.</summary>
    public interface IRequestParameters : IEnumerable<KeyValuePair<string, object>>
    {
        void Add(string name, object value);
        int Count { get; }
        object this[string name] { get; }
    }

    [Serializable]
    public class RequestParameters : IRequestParameters
    {
        private readonly List<KeyValuePair<string, object>> _items = new List<KeyValuePair<string, object>>();

        public void Add(string name, object value)
        {
            _items.Add(new KeyValuePair<string, object>(name, value));
        }

        public int Count
        {
            get { return _items.Count; }
        }

        public object this[string name]
        {
            get { return _items.FirstOrDefault(p => string.Equals(p.Key, name, StringComparison.OrdinalIgnoreCase)).Value; }
        }

        public IEnumerator<KeyValuePair<string, object>> GetEnumerator()
        {
            return _items.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }

    /// <summary>A statement with the values for its parameters.</summary>
    public interface IQueryRequest
    {
        IBaseRequest Request { get; }
        IRequestParameters Parameters { get; }
    }

    [Serializable]
    public class QueryRequest : IQueryRequest
    {
        public QueryRequest(IBaseRequest request) : this(request, null, null)
        {
        }

        public QueryRequest(IBaseRequest request, IRequestParameters parameters) : this(request, parameters, null)
        {
        }

        /// <summary>The values in parameters are added to those the request itself carries (a select request's parameter items).</summary>
        public QueryRequest(IBaseRequest request, IRequestParameters parameters, ParameterItems additionalParameters)
        {
            Request = request;
            Parameters = new RequestParameters();
            var source = request as IParameterSource;
            if (source != null)
            {
                foreach (ParameterItem item in source.ParameterItems)
                {
                    if (item.Value != null && !(item.Value is DBNull) || source.BindsNullValues)
                        Parameters.Add(item.ParameterName, item.Value ?? DBNull.Value);
                }
            }
            if (parameters != null)
            {
                foreach (var pair in parameters)
                    Parameters.Add(pair.Key, pair.Value);
            }
            if (additionalParameters != null)
            {
                foreach (ParameterItem item in additionalParameters)
                    Parameters.Add(item.ParameterName, item.Value);
            }
        }

        public IBaseRequest Request { get; private set; }

        public IRequestParameters Parameters { get; private set; }
    }

    public interface IQueryRequestCollection : IEnumerable
    {
        int Count { get; }
        int Add(IQueryRequest request);
    }

    [Serializable]
    public class QueryRequestCollection : CollectionBase, IQueryRequestCollection
    {
        public int Add(IQueryRequest request)
        {
            return InnerList.Add(request);
        }

        /// <summary>Adds a statement that takes no parameter values.</summary>
        public int Add(IBaseRequest request)
        {
            return Add(new QueryRequest(request));
        }

        public IQueryRequest this[int index]
        {
            get { return (IQueryRequest)InnerList[index]; }
        }
    }

    /// <summary>The outcome of one query request.</summary>
    public interface IQueryResult
    {
        bool Success { get; }
        DataSet DataSet { get; }
        string Message { get; }
        /// <summary>The failure's message as a list; empty for a success.</summary>
        IList<string> ValidationMessages { get; }
        int RowsAffected { get; }
    }

    [Serializable]
    public class QueryResult : IQueryResult
    {
        public QueryResult(DataSet dataSet) : this(dataSet, 0)
        {
        }

        public QueryResult(DataSet dataSet, int rowsAffected)
        {
            Success = true;
            DataSet = dataSet;
            RowsAffected = rowsAffected;
        }

        /// <summary>A failed request: no rows, the reason in Message.</summary>
        public QueryResult(string message)
        {
            Success = false;
            Message = message;
        }

        public bool Success { get; private set; }
        public DataSet DataSet { get; private set; }
        public string Message { get; private set; }
        public int RowsAffected { get; private set; }

        public IList<string> ValidationMessages
        {
            get { return string.IsNullOrEmpty(Message) ? new List<string>() : new List<string> { Message }; }
        }
    }

    /// <summary>The results of a batch, in the order of its requests.</summary>
    [Serializable]
    public class QueryResultCollection : CollectionBase
    {
        public int Add(IQueryResult result)
        {
            return InnerList.Add(result);
        }

        public IQueryResult this[int index]
        {
            get { return (IQueryResult)InnerList[index]; }
        }
    }

    /// <summary>A condition "table.column operator @parameter" with the parameter's value.</summary>
    [Serializable]
    public class ParameterItem
    {
        public ParameterItem(string tableName, string columnName, string parameterName, object value)
            : this(tableName, columnName, parameterName, value, ParameterDirection.Input, QueryOperatorType.Equal)
        {
        }

        public ParameterItem(string tableName, string columnName, string parameterName, object value, ParameterDirection direction, QueryOperatorType queryOperator = QueryOperatorType.Equal)
        {
            TableName = tableName;
            ColumnName = columnName;
            ParameterName = parameterName;
            Value = value;
            Direction = direction;
            Operator = queryOperator;
        }

        public string TableName { get; set; }
        public string ColumnName { get; set; }
        public string ParameterName { get; set; }
        public object Value { get; set; }
        public object ParameterValue { get { return Value; } }
        public ParameterDirection Direction { get; set; }
        public QueryOperatorType Operator { get; set; }
        public ConjunctionType ConjunctionType { get; set; }
        /// <summary>A "(" before this condition.</summary>
        public bool ParentheseOpen { get; set; }
        /// <summary>A ")" after this condition.</summary>
        public bool ParentheseClose { get; set; }
    }

    [Serializable]
    public class ParameterItems : CollectionBase
    {
        public int Add(ParameterItem item)
        {
            return InnerList.Add(item);
        }

        public int Add(string tableName, string columnName, string parameterName, object value)
        {
            return Add(new ParameterItem(tableName, columnName, parameterName, value));
        }

        public int Add(string tableName, string columnName, string parameterName, object value, ParameterDirection direction, QueryOperatorType queryOperator = QueryOperatorType.Equal)
        {
            return Add(new ParameterItem(tableName, columnName, parameterName, value, direction, queryOperator));
        }

        public ParameterItem this[int index]
        {
            get { return (ParameterItem)InnerList[index]; }
        }

        /// <summary>The item for a column or parameter name in any case; null when there is none.</summary>
        public ParameterItem this[string name]
        {
            get
            {
                foreach (ParameterItem item in InnerList)
                    if (string.Equals(item.ColumnName, name, StringComparison.OrdinalIgnoreCase) ||
                        string.Equals(item.ParameterName, name, StringComparison.OrdinalIgnoreCase))
                        return item;
                return null;
            }
        }
    }

    [Serializable]
    public class ResultColumns : CollectionBase
    {
        /// <summary>When set, every column of the table is returned.</summary>
        public bool SelectAllColumns { get; set; }

        public int Add(string columnName)
        {
            return InnerList.Add(columnName);
        }

        /// <summary>The column under another name: "column AS alias".</summary>
        public int Add(string columnName, string alias)
        {
            return InnerList.Add(columnName + " AS " + alias);
        }

        public string this[int index]
        {
            get { return (string)InnerList[index]; }
        }
    }

    public interface ISelectTable
    {
        string TableName { get; }
        /// <summary>The name the request's conditions give the table; its own name when none is given.</summary>
        string Alias { get; }
        ResultColumns ResultColumns { get; }
        AggregateExpressions AggregateExpressions { get; }
    }

    [Serializable]
    public class SelectTable : ISelectTable
    {
        public SelectTable(string tableName) : this(tableName, tableName)
        {
        }

        public SelectTable(string tableName, string alias)
        {
            TableName = tableName;
            Alias = string.IsNullOrEmpty(alias) ? tableName : alias;
            ResultColumns = new ResultColumns();
            AggregateExpressions = new AggregateExpressions();
        }

        public string TableName { get; private set; }
        public string Alias { get; private set; }
        public ResultColumns ResultColumns { get; private set; }
        public AggregateExpressions AggregateExpressions { get; private set; }
    }

    /// <summary>SUM(table.column) AS alias.</summary>
    [Serializable]
    public class AggregateSumExpression
    {
        public AggregateSumExpression(string tableName, string columnName, string alias)
        {
            TableName = tableName;
            ColumnName = columnName;
            Alias = alias;
        }

        public string TableName { get; private set; }
        public string ColumnName { get; private set; }
        public string Alias { get; private set; }

        public string ToSql()
        {
            return "SUM(" + TableName + "." + ColumnName + ") AS " + Alias;
        }
    }

    [Serializable]
    public class AggregateExpressions : CollectionBase
    {
        public int Add(AggregateSumExpression expression)
        {
            return InnerList.Add(expression);
        }
    }

    [Serializable]
    public class SelectTables : CollectionBase
    {
        public int Add(ISelectTable table)
        {
            return InnerList.Add(table);
        }

        public ISelectTable Add(string tableName)
        {
            return Add(tableName, tableName);
        }

        public ISelectTable Add(string tableName, string alias)
        {
            var table = new SelectTable(tableName, alias);
            InnerList.Add(table);
            return table;
        }

        public ISelectTable this[int index]
        {
            get { return (ISelectTable)InnerList[index]; }
        }

        /// <summary>The table of that name or alias, ignoring case; null when there is none.</summary>
        public ISelectTable this[string tableName]
        {
            get
            {
                return InnerList.Cast<ISelectTable>().FirstOrDefault(t => string.Equals(t.Alias, tableName, StringComparison.OrdinalIgnoreCase))
                    ?? InnerList.Cast<ISelectTable>().FirstOrDefault(t => string.Equals(t.TableName, tableName, StringComparison.OrdinalIgnoreCase));
            }
        }
    }

    [Serializable]
    public class OrderByColumn
    {
        public OrderByColumn(string tableName, string columnName, bool ascending)
        {
            TableName = tableName;
            ColumnName = columnName;
            Ascending = ascending;
        }

        public string TableName { get; private set; }
        public string ColumnName { get; private set; }
        public bool Ascending { get; private set; }
    }

    [Serializable]
    public class OrderByColumns : CollectionBase
    {
        public int Add(string tableName, string columnName, bool ascending)
        {
            return InnerList.Add(new OrderByColumn(tableName, columnName, ascending));
        }

        public OrderByColumn this[int index]
        {
            get { return (OrderByColumn)InnerList[index]; }
        }
    }

    [Serializable]
    public class ColumnJoin
    {
        public ColumnJoin(string leftColumn, string rightColumn) : this(leftColumn, rightColumn, QueryOperatorType.Equal)
        {
        }

        public ColumnJoin(string leftColumn, string rightColumn, QueryOperatorType queryOperator)
        {
            LeftColumn = leftColumn;
            RightColumn = rightColumn;
            Operator = queryOperator;
        }

        public string LeftColumn { get; private set; }
        public string RightColumn { get; private set; }
        public QueryOperatorType Operator { get; private set; }
    }

    [Serializable]
    public class ColumnJoins : CollectionBase
    {
        public int Add(string leftColumn, string rightColumn, QueryOperatorType queryOperator)
        {
            return InnerList.Add(new ColumnJoin(leftColumn, rightColumn, queryOperator));
        }

        public int Add(string leftColumn, string rightColumn)
        {
            return Add(new ColumnJoin(leftColumn, rightColumn));
        }

        public int Add(ColumnJoin columnJoin)
        {
            return InnerList.Add(columnJoin);
        }

        public ColumnJoin this[int index]
        {
            get { return (ColumnJoin)InnerList[index]; }
        }
    }

    public interface ITableJoin
    {
        string Name { get; }
        string LeftTable { get; }
        string RightTable { get; }
        ColumnJoins ColumnJoins { get; }
    }

    /// <summary>An inner join of two of the request's tables on column pairs.</summary>
    [Serializable]
    public class TableJoin : ITableJoin
    {
        public TableJoin(string name, string leftTable, string rightTable, JoinType joinType) : this(name, leftTable, rightTable)
        {
        }

        public TableJoin(string name, string leftTable, string rightTable)
        {
            Name = name;
            LeftTable = leftTable;
            RightTable = rightTable;
            ColumnJoins = new ColumnJoins();
        }

        public string Name { get; private set; }
        public string LeftTable { get; private set; }
        public string RightTable { get; private set; }
        public ColumnJoins ColumnJoins { get; private set; }
    }

    [Serializable]
    public class TableJoins : CollectionBase
    {
        public int Add(ITableJoin join)
        {
            return InnerList.Add(join);
        }

        public ITableJoin this[int index]
        {
            get { return (ITableJoin)InnerList[index]; }
        }

        public ITableJoin this[string name]
        {
            get { return InnerList.Cast<ITableJoin>().FirstOrDefault(j => string.Equals(j.Name, name, StringComparison.OrdinalIgnoreCase)); }
        }
    }

    [Serializable]
    public class SelectedColumn
    {
        public SelectedColumn(string tableName, string columnName)
        {
            TableName = tableName;
            ColumnName = columnName;
        }

        public string TableName { get; private set; }
        public string ColumnName { get; private set; }
    }

    /// <summary>A condition of the WHERE clause.</summary>
    public interface ISqlExpression
    {
        string ToSql();
    }

    [Serializable]
    public class SqlUnaryLogicalExpression : ISqlExpression
    {
        public SqlUnaryLogicalExpression(SqlUnaryLogicalOperators logicalOperator, SelectedColumn column)
        {
            Operator = logicalOperator;
            Column = column;
        }

        public SqlUnaryLogicalOperators Operator { get; private set; }
        public SelectedColumn Column { get; private set; }

        public string ToSql()
        {
            return Column.TableName + "." + Column.ColumnName + (Operator == SqlUnaryLogicalOperators.IsNull ? " IS NULL" : " IS NOT NULL");
        }
    }

    [Serializable]
    public class WhereExpressions : CollectionBase
    {
        public int Add(ISqlExpression expression)
        {
            return InnerList.Add(expression);
        }
    }

    /// <summary>A request whose values travel as parameter items.</summary>
    public interface IParameterSource
    {
        IEnumerable<ParameterItem> ParameterItems { get; }

        /// <summary>Whether null values are bound too (they are written), or left out (conditions read IS NULL).</summary>
        bool BindsNullValues { get; }
    }

    public interface ISelectRequest : IBaseRequest
    {
        string Name { get; }
        SelectTables Tables { get; }
        ParameterItems Parameters { get; }
        ParameterItems QueryParameters { get; }
        OrderByColumns OrderByColumns { get; }
        TableJoins TableJoins { get; }
        WhereExpressions WhereExpressions { get; }
    }

    /// <summary>
    /// A SELECT over one or more tables: the joins and parameter conditions become the WHERE
    /// clause (joined tables are listed in FROM and matched there). The result table is named
    /// after the request.
    /// </summary>
    [Serializable]
    public class SelectRequest : ISelectRequest, IParameterSource
    {
        public SelectRequest(string name)
        {
            Name = name;
            Tables = new SelectTables();
            Parameters = new ParameterItems();
            OrderByColumns = new OrderByColumns();
            TableJoins = new TableJoins();
            WhereExpressions = new WhereExpressions();
        }

        public string Name { get; private set; }
        public SelectTables Tables { get; private set; }
        public ParameterItems Parameters { get; private set; }

        /// <summary>The same list as Parameters.</summary>
        public ParameterItems QueryParameters
        {
            get { return Parameters; }
        }

        public OrderByColumns OrderByColumns { get; private set; }
        public TableJoins TableJoins { get; private set; }
        public WhereExpressions WhereExpressions { get; private set; }

        IEnumerable<ParameterItem> IParameterSource.ParameterItems
        {
            get { return Parameters.Cast<ParameterItem>(); }
        }

        bool IParameterSource.BindsNullValues
        {
            get { return false; }
        }

        /// <summary>What the statement selects; RowCountRequest and ExistsRequest select a count and a marker.</summary>
        protected virtual string SelectList()
        {
            var columns = new List<string>();
            foreach (ISelectTable table in Tables)
            {
                if (table.ResultColumns.SelectAllColumns)
                    columns.Add(table.Alias + ".*");
                foreach (string column in table.ResultColumns)
                    columns.Add(table.Alias + "." + column);
                foreach (AggregateSumExpression aggregate in table.AggregateExpressions)
                    columns.Add(aggregate.ToSql());
            }
            return columns.Count == 0 ? "*" : string.Join(", ", columns);
        }

        public virtual string SQL
        {
            get
            {
                var sql = new StringBuilder("SELECT ");
                sql.Append(SelectList());
                sql.Append(" FROM ").Append(string.Join(", ", Tables.Cast<ISelectTable>().Select(t => t.Alias == t.TableName ? t.TableName : t.TableName + " " + t.Alias)));

                var conditions = new List<string>();
                foreach (ITableJoin join in TableJoins)
                {
                    foreach (ColumnJoin column in join.ColumnJoins)
                        conditions.Add(join.LeftTable + "." + column.LeftColumn + OperatorText(column.Operator) + join.RightTable + "." + column.RightColumn);
                }
                if (Parameters.Count > 0)
                    conditions.Add("(" + Conditions(Parameters, p => Qualify(p.TableName, p.ColumnName)) + ")");
                foreach (ISqlExpression expression in WhereExpressions)
                    conditions.Add(expression.ToSql());
                if (conditions.Count > 0)
                    sql.Append(" WHERE ").Append(string.Join(" AND ", conditions));

                if (OrderByColumns.Count > 0)
                    sql.Append(" ORDER BY ").Append(string.Join(", ", OrderByColumns.Cast<OrderByColumn>().Select(o => Qualify(o.TableName, o.ColumnName) + (o.Ascending ? " ASC" : " DESC"))));
                return sql.ToString();
            }
        }

        /// <summary>A column is qualified only by a table the request selects from.</summary>
        private string Qualify(string tableName, string columnName)
        {
            return Tables[tableName] == null ? columnName : tableName + "." + columnName;
        }

        /// <summary>
        /// The conditions joined by AND, or by OR where an item's ConjunctionType says so, with the
        /// items' parentheses; neighbouring Or-operator items form one (a = @x OR a = @y) group.
        /// </summary>
        internal static string Conditions(ParameterItems parameters, Func<ParameterItem, string> column)
        {
            var sql = new StringBuilder();
            var items = parameters.Cast<ParameterItem>().ToList();
            for (int i = 0; i < items.Count; i++)
            {
                ParameterItem item = items[i];
                bool inOrGroup = item.Operator == QueryOperatorType.Or && i > 0 && items[i - 1].Operator == QueryOperatorType.Or;
                if (i > 0)
                    sql.Append(inOrGroup || item.ConjunctionType == ConjunctionType.Or ? " OR " : " AND ");
                if (item.ParentheseOpen || item.Operator == QueryOperatorType.Or && !inOrGroup)
                    sql.Append("(");
                sql.Append(Condition(column(item), item));
                if (item.ParentheseClose || item.Operator == QueryOperatorType.Or && (i + 1 == items.Count || items[i + 1].Operator != QueryOperatorType.Or))
                    sql.Append(")");
            }
            return sql.ToString();
        }

        /// <summary>"column operator @parameter", or IS [NOT] NULL for a null value.</summary>
        internal static string Condition(string column, ParameterItem parameter)
        {
            if (parameter.Operator == QueryOperatorType.Is)
                return column + " IS " + Convert.ToString(parameter.Value);
            if (parameter.Value == null || parameter.Value is DBNull)
                return column + (parameter.Operator == QueryOperatorType.NotEquals ? " IS NOT NULL" : " IS NULL");
            return column + OperatorText(parameter.Operator) + "@" + parameter.ParameterName;
        }

        internal static string OperatorText(QueryOperatorType queryOperator)
        {
            switch (queryOperator)
            {
                case QueryOperatorType.NotEquals:
                    return " <> ";
                case QueryOperatorType.LessThan:
                    return " < ";
                case QueryOperatorType.GreaterThan:
                    return " > ";
                case QueryOperatorType.GreaterThanOrEqual:
                    return " >= ";
                default:
                    return " = ";
            }
        }
    }

    public interface IInsertRequest : IBaseRequest
    {
        ParameterItems Parameters { get; }
    }

    public interface IUpdateRequest : IBaseRequest
    {
        ParameterItems UpdateParameters { get; }
        ParameterItems Parameters { get; }
        ParameterItems QueryParameters { get; }
    }

    public interface IDeleteRequest : IBaseRequest
    {
        ParameterItems Parameters { get; }
    }

    /// <summary>INSERT INTO table (columns) VALUES (@parameters).</summary>
    [Serializable]
    public class InsertRequest : IInsertRequest, IParameterSource
    {
        public InsertRequest(string tableName)
        {
            TableName = tableName;
            Parameters = new ParameterItems();
        }

        public string TableName { get; private set; }
        public ParameterItems Parameters { get; private set; }

        IEnumerable<ParameterItem> IParameterSource.ParameterItems
        {
            get { return Parameters.Cast<ParameterItem>(); }
        }

        bool IParameterSource.BindsNullValues
        {
            get { return true; }
        }

        public string SQL
        {
            get
            {
                var items = Parameters.Cast<ParameterItem>().ToList();
                return "INSERT INTO " + TableName + " (" + string.Join(", ", items.Select(p => p.ColumnName)) +
                    ") VALUES (" + string.Join(", ", items.Select(p => "@" + p.ParameterName)) + ")";
            }
        }
    }

    /// <summary>UPDATE table SET column = @parameter ... WHERE conditions; Parameters and QueryParameters are the one WHERE list.</summary>
    [Serializable]
    public class UpdateRequest : IUpdateRequest, IParameterSource
    {
        public UpdateRequest(string tableName)
        {
            TableName = tableName;
            UpdateParameters = new ParameterItems();
            Parameters = new ParameterItems();
        }

        public string TableName { get; private set; }
        public ParameterItems UpdateParameters { get; private set; }
        public ParameterItems Parameters { get; private set; }

        public ParameterItems QueryParameters
        {
            get { return Parameters; }
        }

        /// <summary>The SET values are bound even when null; the WHERE values only when they are not.</summary>
        IEnumerable<ParameterItem> IParameterSource.ParameterItems
        {
            get
            {
                return UpdateParameters.Cast<ParameterItem>()
                    .Select(p => p.Value == null ? new ParameterItem(p.TableName, p.ColumnName, p.ParameterName, DBNull.Value) : p)
                    .Concat(Parameters.Cast<ParameterItem>().Where(p => p.Value != null && !(p.Value is DBNull)));
            }
        }

        bool IParameterSource.BindsNullValues
        {
            get { return true; }
        }

        public string SQL
        {
            get
            {
                string sql = "UPDATE " + TableName + " SET " + string.Join(", ", UpdateParameters.Cast<ParameterItem>().Select(p => p.ColumnName + " = @" + p.ParameterName));
                if (Parameters.Count > 0)
                    sql += " WHERE " + SelectRequest.Conditions(Parameters, p => p.ColumnName);
                return sql;
            }
        }
    }

    /// <summary>DELETE FROM table WHERE conditions.</summary>
    [Serializable]
    public class DeleteRequest : IDeleteRequest, IParameterSource
    {
        public DeleteRequest(string tableName)
        {
            TableName = tableName;
            Parameters = new ParameterItems();
        }

        public string TableName { get; private set; }
        public ParameterItems Parameters { get; private set; }

        IEnumerable<ParameterItem> IParameterSource.ParameterItems
        {
            get { return Parameters.Cast<ParameterItem>(); }
        }

        bool IParameterSource.BindsNullValues
        {
            get { return false; }
        }

        public string SQL
        {
            get
            {
                string sql = "DELETE FROM " + TableName;
                if (Parameters.Count > 0)
                    sql += " WHERE " + SelectRequest.Conditions(Parameters, p => p.ColumnName);
                return sql;
            }
        }
    }
}

namespace TIMSS.SqlObjects
{
    /// <summary>One row, one column: how many rows the select's tables and conditions give.</summary>
    [Serializable]
    public class RowCountRequest : SelectRequest
    {
        public RowCountRequest(string name) : base(name)
        {
        }

        protected override string SelectList()
        {
            return "COUNT(*) AS ROW_COUNT";
        }
    }

    /// <summary>A row when the select's tables and conditions give any, none otherwise.</summary>
    [Serializable]
    public class ExistsRequest : SelectRequest
    {
        public ExistsRequest(string name) : base(name)
        {
        }

        protected override string SelectList()
        {
            return "1 AS ROW_EXISTS";
        }

        public override string SQL
        {
            get { return base.SQL + " LIMIT 1"; }
        }
    }

    [Serializable]
    public class StoredProcedureParameterItem
    {
        public StoredProcedureParameterItem(string parameterName, object value) : this(parameterName, value, ParameterDirection.Input)
        {
        }

        public StoredProcedureParameterItem(string parameterName, object value, ParameterDirection direction)
        {
            ParameterName = parameterName.TrimStart('@');
            Value = value;
            Direction = direction;
        }

        public string ParameterName { get; private set; }
        public object Value { get; set; }
        public ParameterDirection Direction { get; private set; }
    }

    public interface IStoredProcedureParameterItems : IEnumerable
    {
        int Count { get; }
        int Add(StoredProcedureParameterItem item);
        StoredProcedureParameterItem this[string parameterName] { get; }
    }

    [Serializable]
    public class StoredProcedureParameterItems : CollectionBase, IStoredProcedureParameterItems
    {
        public int Add(StoredProcedureParameterItem item)
        {
            return InnerList.Add(item);
        }

        public StoredProcedureParameterItem this[string parameterName]
        {
            get { return InnerList.Cast<StoredProcedureParameterItem>().FirstOrDefault(p => string.Equals(p.ParameterName, parameterName.TrimStart('@'), StringComparison.OrdinalIgnoreCase)); }
        }
    }

    public interface IStoredProcedureRequest : IBaseRequest
    {
        string ProcedureName { get; }
        IStoredProcedureParameterItems InvocationParameters { get; }
    }

    /// <summary>
    /// EXEC procedure @name = @name, ... with the parameters' values bound (output parameters go in
    /// as their given value, or null).
    /// </summary>
    [Serializable]
    public class StoredProcedureRequest : IStoredProcedureRequest, IParameterSource
    {
        public StoredProcedureRequest(string procedureName)
        {
            ProcedureName = procedureName.Trim();
            InvocationParameters = new StoredProcedureParameterItems();
        }

        public string ProcedureName { get; private set; }
        public IStoredProcedureParameterItems InvocationParameters { get; private set; }

        IEnumerable<ParameterItem> IParameterSource.ParameterItems
        {
            get { return InvocationParameters.Cast<StoredProcedureParameterItem>().Select(p => new ParameterItem(null, p.ParameterName, p.ParameterName, p.Value ?? DBNull.Value)); }
        }

        bool IParameterSource.BindsNullValues
        {
            get { return true; }
        }

        public string SQL
        {
            get
            {
                var items = InvocationParameters.Cast<StoredProcedureParameterItem>().Select(p => "@" + p.ParameterName + " = @" + p.ParameterName);
                return "EXEC " + ProcedureName + " " + string.Join(", ", items);
            }
        }
    }
}
