// Stand-in for the TIMSS platform library: the request/result contracts of its data access.
using System;
using System.Collections;
using System.Data;
using TIMSS.SqlObjects;

namespace TIMSS.Interfaces
{
    /// <summary>One named SQL statement sent to the data access peer.</summary>
    public interface IRequest : IBaseRequest
    {
        new string Name { get; set; }
    }

    /// <summary>An ordered list of IRequest; adding a set adds its requests.</summary>
    public interface IRequestSet : IList
    {
        int Add(IRequest item);
        int Add(IRequestSet list);
    }

    /// <summary>What the data access peer hands back for a request set.</summary>
    public interface IResultSet
    {
        /// <summary>The rows, one table per request, each named after its request.</summary>
        DataSet Unpack();
    }

    /// <summary>A result set holding its rows in a DataSet.</summary>
    [Serializable]
    public class ResultSet : IResultSet
    {
        private readonly DataSet _data;

        public ResultSet(DataSet data)
        {
            _data = data ?? new DataSet();
        }

        public DataSet Unpack()
        {
            return _data;
        }
    }

    /// <summary>Receives the SQL statements sent, for auditing and break-on-statement debugging.</summary>
    public interface ISQLAuditor
    {
        bool TrappingEnabled { get; }
        bool ShouldTrap(string sql);
        void SQLEvent(string databaseName, string login, string sql);
        void SQLEventBegin(DateTime startTime);
        void SQLEventComplete(DateTime startTime, DateTime completeTime);
        void SQLBatchEventBegin(DateTime startTime, int requestCount);
        void SQLBatchEventComplete(DateTime startTime, DateTime completeTime);
    }
}
