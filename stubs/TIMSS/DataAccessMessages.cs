// Stand-in for the TIMSS application server: the data access messages. Plain data; the server's
// processor runs the requests' SQL and fills the responses.
using System;
using TIMSS.Interfaces;
using TIMSS.Messaging;
using TIMSS.SqlObjects;

namespace TIMSS.Server.BusinessMessages.DataAccess
{
    /// <summary>Runs a set of IRequest statements and hands back their rows.</summary>
    [Serializable]
    public class OldGetDataRequest : Message
    {
        public IRequestSet Request { get; set; }
    }

    [Serializable]
    public class OldGetDataResponse : Message
    {
        public IResultSet Result { get; set; }
    }

    /// <summary>Runs a set of IRequest statements that change data, in one transaction.</summary>
    [Serializable]
    public class OldSaveDataRequest : Message
    {
        public IRequestSet Request { get; set; }
    }

    [Serializable]
    public class OldSaveDataResponse : Message
    {
        public IResultSet Result { get; set; }
    }

    /// <summary>Runs one query request.</summary>
    [Serializable]
    public class QueryRequestExecutionRequest : Message
    {
        public IQueryRequest QueryRequest { get; set; }
    }

    [Serializable]
    public class QueryRequestExecutionResponse : Message
    {
        public IQueryResult QueryResult { get; set; }
    }

    /// <summary>Runs a batch of query requests; the results come back in request order.</summary>
    [Serializable]
    public class QueryBatchExecutionRequest : Message
    {
        public QueryRequestCollection QueryRequestCollection { get; set; }
    }

    [Serializable]
    public class QueryBatchExecutionResponse : Message
    {
        public QueryResultCollection QueryResultCollection { get; set; }
    }

    /// <summary>Hands out the next number of a table's numbering column.</summary>
    [Serializable]
    public class GetNextNumberRequest : Message
    {
        public string TableName { get; set; }
        public string ColumnName { get; set; }
    }

    [Serializable]
    public class GetNextNumberResponse : Message
    {
        public long NextNumber { get; set; }
    }
}
