// Stand-in for the TIMSS application server: its message processor, run in the client's process.
// It does the server's work for each request message: runs the requests' SQL on PostgreSQL
// (through Npgsql, T-SQL rewritten by TSqlTranslator), hands out next numbers, reads the user's
// options, writes e-mail to a pickup folder, keeps uploaded files (ResourceStorage.cs), writes
// online reports as plain files (ReportServer.cs) and hands payments to the payment handler
// plug-in (PaymentHandler.cs).
// Settings (TIMSS configuration section):
//   ApplicationServer.ConnectionString     the Npgsql connection string of the Milerel database
//   ApplicationServer.MailPickupDirectory  the folder e-mail is written to as .eml files
//                                          (a relative path is taken from the application folder)
//   ApplicationServer.ResourceDirectory    the folder uploaded files are kept in (likewise)
//   ApplicationServer.ReportDirectory      the folder online reports are written to (likewise)
// The setting Remoting.MessageProcessor names this type as the process's delivery strategy. A
// message it has no handler for goes to ProcessOtherMessage; other parts of the stand-in (such as
// the address and duplicate-matching messages, CDQP/) add handlers with Handle<T> in AddHandlers.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net.Mail;
using System.Text.RegularExpressions;
using Npgsql;
using NpgsqlTypes;
using TIMSS.DataAccess;
using TIMSS.Interfaces;
using TIMSS.Messaging;
using TIMSS.Messaging.Asynchronous;
using TIMSS.Security.Network;
using TIMSS.Server.BusinessMessages.DataAccess;
using TIMSS.Server.BusinessMessages.EmailAndFax;
using TIMSS.Server.BusinessMessages.FileUploadDownload;
using TIMSS.Server.ResourceStorage.Authentication;
using TIMSS.Server.ResourceStorage.InstallationDatabase;
using TIMSS.Server.ResourceStorage.Ping;
using TIMSS.SqlObjects;

namespace TIMSS.Server
{
    public partial class ServerMessageProcessor : IMessageProcessor
    {
        private readonly Dictionary<Type, Func<IMessage, IMessage>> _handlers = new Dictionary<Type, Func<IMessage, IMessage>>();
        private readonly string _connectionString;
        private readonly string _mailPickupDirectory;

        public ServerMessageProcessor()
            : this(Setting("ConnectionString"), Setting("MailPickupDirectory"))
        {
        }

        public ServerMessageProcessor(string connectionString, string mailPickupDirectory)
        {
            _connectionString = connectionString;
            _mailPickupDirectory = string.IsNullOrEmpty(mailPickupDirectory) ? mailPickupDirectory : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, mailPickupDirectory);
            Handle<OldGetDataRequest>(GetData);
            Handle<OldSaveDataRequest>(SaveData);
            Handle<QueryRequestExecutionRequest>(r => new QueryRequestExecutionResponse { QueryResult = Execute(new[] { r.QueryRequest })[0] });
            Handle<QueryBatchExecutionRequest>(BatchExecute);
            Handle<GetNextNumberRequest>(NextNumber);
            Handle<UserOptionsRequest>(UserOptions);
            Handle<SendEmailRequest>(SendEmail);
            Handle<ClientInstallationInfoRequest>(InstallationInfo);
            Handle<PingRequestResponse>(Ping);
            Handle<UploadResourceRequest>(UploadResource);
            Handle<ChunkedDownloadResourceRequest>(DownloadResourceChunk);
            Handle<DeleteResourceRequest>(DeleteResource);
            Handle<ResourceExistRequest>(ResourceExists);
            Handle<Reporting.Messages.OnlineReportRequest>(OnlineReport);
            AddPaymentHandlers();
            AddHandlers();
        }

        /// <summary>Where the other parts of the stand-in register their handlers.</summary>
        partial void AddHandlers();

        protected void Handle<T>(Func<T, IMessage> handler) where T : IMessage
        {
            _handlers[typeof(T)] = message => handler((T)message);
        }

        public IMessage ProcessSync(IMessage message)
        {
            Func<IMessage, IMessage> handler;
            return _handlers.TryGetValue(message.GetType(), out handler) ? handler(message) : ProcessOtherMessage(message);
        }

        public void ProcessAsync(IMessage message, TimssAsynchronousResponseHandlerWrapper responseHandler)
        {
            responseHandler.HandleResponse(ProcessSync(message), this);
        }

        protected virtual IMessage ProcessOtherMessage(IMessage message)
        {
            throw new NotSupportedException("The application server has no handler for " + message.GetType().FullName + ".");
        }

        private static string Setting(string name)
        {
            return Convert.ToString(TIMSS.Configuration.Settings.GetValue("ApplicationServer", name));
        }

        public NpgsqlConnection OpenConnection()
        {
            var connection = new NpgsqlConnection(_connectionString);
            connection.Open();
            return connection;
        }

        /// <summary>
        /// Runs the statement; each result set becomes a table named name, name1, name2 ... A
        /// procedure hands back its result sets as cursors (refcursor parameters): they are read in
        /// their order, inside a transaction of their own when the caller gives none.
        /// </summary>
        public static DataSet Run(NpgsqlConnection connection, NpgsqlTransaction transaction, string name, string sql, IEnumerable<KeyValuePair<string, object>> parameters, out int rowsAffected)
        {
            // IF (condition) BEGIN ... END ELSE BEGIN ... END: the branch the condition chooses is run.
            Match branch = Regex.Match(sql, @"^\s*if\s*(\(.*?\))\s*begin\b(.*?)\bend\s+else\s+begin\b(.*)\bend\s*$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            if (branch.Success)
                return Run(connection, transaction, name, (bool)Run(connection, transaction, name, "SELECT " + branch.Groups[1].Value, parameters, out rowsAffected).Tables[0].Rows[0][0]
                    ? branch.Groups[2].Value : branch.Groups[3].Value, parameters, out rowsAffected);
            var data = new DataSet();
            var cursors = new List<string>();
            string text = TSqlTranslator.Translate(sql);
            using (NpgsqlTransaction own = transaction == null && Regex.IsMatch(text, @"^\s*call\b", RegexOptions.IgnoreCase) ? connection.BeginTransaction() : null)
            {
                using (var command = new NpgsqlCommand(text, connection, transaction ?? own))
                {
                    foreach (var parameter in parameters ?? Enumerable.Empty<KeyValuePair<string, object>>())
                        command.Parameters.Add(Parameter(parameter.Key, parameter.Value));
                    using (NpgsqlDataReader reader = command.ExecuteReader())
                    {
                        do
                        {
                            if (reader.FieldCount > 0 && Enumerable.Range(0, reader.FieldCount).All(i => reader.GetDataTypeName(i) == "refcursor"))
                            {
                                while (reader.Read())
                                    cursors.AddRange(Enumerable.Range(0, reader.FieldCount).Where(i => !reader.IsDBNull(i)).Select(i => reader.GetString(i)));
                            }
                            else if (reader.FieldCount > 0)
                                data.Tables.Add(ReadTable(reader, data.Tables.Count == 0 ? name : name + data.Tables.Count));
                        } while (reader.NextResult());
                        rowsAffected = Math.Max(reader.RecordsAffected, 0);
                    }
                }
                foreach (string cursor in cursors)
                {
                    using (var fetch = new NpgsqlCommand("FETCH ALL FROM \"" + cursor.Replace("\"", "\"\"") + "\"", connection, transaction ?? own))
                    using (NpgsqlDataReader reader = fetch.ExecuteReader())
                        data.Tables.Add(ReadTable(reader, data.Tables.Count == 0 ? name : name + data.Tables.Count));
                }
                if (own != null)
                    own.Commit();
            }
            return data;
        }

        /// <summary>Values go as text of unknown type, so that PostgreSQL takes them as the type the statement needs.</summary>
        private static NpgsqlParameter Parameter(string name, object value)
        {
            if (value == null || value is DBNull || value is byte[])
                return new NpgsqlParameter(name.TrimStart('@'), value ?? DBNull.Value);
            string text = value is DateTime ? ((DateTime)value).ToString("yyyy-MM-ddTHH:mm:ss.fff", CultureInfo.InvariantCulture) : Convert.ToString(value, CultureInfo.InvariantCulture);
            return new NpgsqlParameter(name.TrimStart('@'), NpgsqlDbType.Unknown) { Value = text };
        }

        /// <summary>Column names PostgreSQL folded to lower case come back upper case, as the callers write them.</summary>
        private static DataTable ReadTable(NpgsqlDataReader reader, string name)
        {
            var table = new DataTable(name);
            for (int i = 0; i < reader.FieldCount; i++)
            {
                string column = reader.GetName(i);
                if (column == column.ToLowerInvariant())
                    column = column.ToUpperInvariant();
                string unique = column;
                for (int n = 1; table.Columns.Contains(unique); n++)
                    unique = column + n.ToString(CultureInfo.InvariantCulture);
                table.Columns.Add(unique, reader.GetFieldType(i));
            }
            var values = new object[reader.FieldCount];
            while (reader.Read())
            {
                reader.GetValues(values);
                table.Rows.Add(values);
            }
            table.AcceptChanges();
            return table;
        }

        private static string NameOf(object request)
        {
            var property = request.GetType().GetProperty("Name", typeof(string));
            string name = property == null ? null : (string)property.GetValue(request, null);
            return string.IsNullOrEmpty(name) ? "Table" : name;
        }

        private OldGetDataResponse GetData(OldGetDataRequest message)
        {
            var data = new DataSet();
            using (NpgsqlConnection connection = OpenConnection())
            {
                foreach (object item in message.Request)
                {
                    // A collection's prefetch adds its look-ups to the set as query requests.
                    var query = item as IQueryRequest;
                    IBaseRequest request = query != null ? query.Request : (IRequest)item;
                    int rows;
                    DataSet result;
                    try
                    {
                        result = Run(connection, null, NameOf(request), request.SQL, query == null ? null : query.Parameters, out rows);
                    }
                    catch (PostgresException ex)
                    {
                        throw new TIMSS.Exceptions.TimssException(ex.MessageText + Environment.NewLine + request.SQL, ex);
                    }
                    foreach (DataTable table in result.Tables.Cast<DataTable>().ToList())
                    {
                        result.Tables.Remove(table);
                        data.Tables.Add(table);
                    }
                }
            }
            return new OldGetDataResponse { Result = new ResultSet(data) };
        }

        /// <summary>
        /// Runs the requests in one transaction. The result has a row (Name, Success, Message,
        /// RowsAffected) per request run; a failing statement rolls all back and its row carries
        /// the database's message. An update conditioned on CONCURRENCY_ID that finds no row means
        /// another save came first: all is rolled back and ConcurrencyException thrown.
        /// </summary>
        private OldSaveDataResponse SaveData(OldSaveDataRequest message)
        {
            var table = new DataTable("Results");
            table.Columns.Add("Name", typeof(string));
            table.Columns.Add("Success", typeof(bool));
            table.Columns.Add("Message", typeof(string));
            table.Columns.Add("RowsAffected", typeof(int));
            using (NpgsqlConnection connection = OpenConnection())
            using (NpgsqlTransaction transaction = connection.BeginTransaction())
            {
                foreach (IRequest request in Requests(message.Request))
                {
                    if (string.IsNullOrEmpty(request.SQL))
                        continue;
                    int rows;
                    try
                    {
                        Run(connection, transaction, NameOf(request), request.SQL, null, out rows);
                    }
                    catch (PostgresException ex)
                    {
                        transaction.Rollback();
                        // The callers recognise a duplicate key by SQL Server's wording.
                        string text = ex.SqlState == PostgresErrorCodes.UniqueViolation ? "Cannot insert duplicate key in object 'dbo." + ex.TableName + "'. " + ex.MessageText : ex.MessageText;
                        table.Rows.Add(NameOf(request), false, text, 0);
                        return new OldSaveDataResponse { Result = new ResultSet(ToDataSet(table)) };
                    }
                    if (rows == 0 && Regex.IsMatch(request.SQL, @"^\s*update\b.*\bwhere\b.*\bconcurrency_id\s*=", RegexOptions.IgnoreCase | RegexOptions.Singleline))
                    {
                        transaction.Rollback();
                        throw new ConcurrencyException("The row was changed or deleted since it was read: " + request.SQL);
                    }
                    table.Rows.Add(NameOf(request), true, string.Empty, rows);
                }
                transaction.Commit();
            }
            return new OldSaveDataResponse { Result = new ResultSet(ToDataSet(table)) };
        }

        /// <summary>
        /// The set's requests in order. The callers add a child's whole set as one item (through
        /// IList.Add), and sometimes a null: the child's requests are taken in its place, a null
        /// skipped.
        /// </summary>
        private static IEnumerable<IRequest> Requests(IRequestSet set)
        {
            foreach (object item in set)
            {
                if (item is IRequestSet)
                {
                    foreach (IRequest request in Requests((IRequestSet)item))
                        yield return request;
                }
                else if (item != null)
                    yield return (IRequest)item;
            }
        }

        private static DataSet ToDataSet(DataTable table)
        {
            var data = new DataSet();
            data.Tables.Add(table);
            return data;
        }

        /// <summary>One result per request, in order; a statement the database refuses gives a failed result with its message.</summary>
        private List<IQueryResult> Execute(IEnumerable<IQueryRequest> requests)
        {
            var results = new List<IQueryResult>();
            using (NpgsqlConnection connection = OpenConnection())
            {
                foreach (IQueryRequest request in requests)
                {
                    try
                    {
                        int rows;
                        DataSet data = Run(connection, null, NameOf(request.Request), request.Request.SQL, request.Parameters, out rows);
                        // A procedure's output parameters (its rows of ParameterName and ParameterValue) are the table ParameterReturnValues.
                        foreach (DataTable table in data.Tables)
                            if (request.Request is IStoredProcedureRequest && table.Columns.Contains("ParameterValue"))
                                table.TableName = "ParameterReturnValues";
                        results.Add(new QueryResult(data, rows));
                    }
                    catch (PostgresException ex)
                    {
                        results.Add(new QueryResult(ex.MessageText));
                    }
                }
            }
            return results;
        }

        private QueryBatchExecutionResponse BatchExecute(QueryBatchExecutionRequest message)
        {
            var results = new QueryResultCollection();
            foreach (IQueryResult result in Execute(message.QueryRequestCollection.Cast<IQueryRequest>()))
                results.Add(result);
            return new QueryBatchExecutionResponse { QueryResultCollection = results };
        }

        private GetNextNumberResponse NextNumber(GetNextNumberRequest message)
        {
            using (NpgsqlConnection connection = OpenConnection())
            {
                int rows;
                DataSet data = Run(connection, null, "NextNumber", "SELECT GetNextId(@t, @c) AS \"NextId\"",
                    new Dictionary<string, object> { { "t", message.TableName }, { "c", message.ColumnName } }, out rows);
                return new GetNextNumberResponse { NextNumber = Convert.ToInt64(data.Tables[0].Rows[0]["NextId"], CultureInfo.InvariantCulture) };
            }
        }

        /// <summary>The seat's user (PSM_USER, matched ignoring case) and language; the instance is the seat's.</summary>
        private UserOptionsResponse UserOptions(UserOptionsRequest message)
        {
            var seat = (SeatInformation)message.SeatInformation;
            using (NpgsqlConnection connection = OpenConnection())
            {
                int rows;
                DataTable user = Run(connection, null, "User", "SELECT USER_ID, LANGUAGE_CODE FROM PSM_USER WHERE upper(USER_ID) = upper(@login)",
                    new Dictionary<string, object> { { "login", seat.Login } }, out rows).Tables[0];
                return new UserOptionsResponse
                {
                    InstanceId = seat.InstanceId,
                    UserId = user.Rows.Count == 0 ? seat.Login : user.Rows[0]["USER_ID"],
                    Language = user.Rows.Count == 0 ? null : user.Rows[0]["LANGUAGE_CODE"] as string
                };
            }
        }

        /// <summary>The installation the client names, with the database the server runs on (one row, table Installation).</summary>
        private ClientInstallationInfoResponse InstallationInfo(ClientInstallationInfoRequest message)
        {
            var installation = new DataSet_Installation();
            using (NpgsqlConnection connection = OpenConnection())
            {
                int rows;
                DataTable table = Run(connection, null, "Installation", "SELECT CAST(@association AS text) AS \"AssociationName\", CAST(@environment AS text) AS \"EnvironmentName\", CAST(@appType AS text) AS \"AppTypeName\", CAST(@version AS text) AS \"VersionName\", current_database() AS \"DatabaseName\"",
                    new Dictionary<string, object> { { "association", message.AssociationName }, { "environment", message.EnvironmentName }, { "appType", message.AppTypeName }, { "version", message.VersionName } }, out rows).Tables[0];
                table.TableName = "Installation";
                installation.Tables.Add(table.Copy());
            }
            return new ClientInstallationInfoResponse { InstallationInfo = installation };
        }

        /// <summary>Answers with the database server's time, which also shows the database is reachable.</summary>
        private PingRequestResponse Ping(PingRequestResponse message)
        {
            using (NpgsqlConnection connection = OpenConnection())
            {
                int rows;
                DataTable table = Run(connection, null, "Ping", "SELECT localtimestamp AS \"ServerTime\"", null, out rows).Tables[0];
                return new PingRequestResponse { ServerTime = Convert.ToDateTime(table.Rows[0][0], CultureInfo.InvariantCulture) };
            }
        }

        /// <summary>Writes the message as an .eml file into the pickup folder; no mail server is involved.</summary>
        private SendEmailResponse SendEmail(SendEmailRequest message)
        {
            if (string.IsNullOrEmpty(_mailPickupDirectory))
                return new SendEmailResponse { Success = false, Message = "No mail pickup directory is set (ApplicationServer.MailPickupDirectory)." };
            try
            {
                using (var mail = new MailMessage())
                {
                    mail.From = Address(message.From);
                    if (!string.IsNullOrWhiteSpace(message.ReplyTo.Address))
                        mail.ReplyToList.Add(Address(message.ReplyTo));
                    foreach (EmailAddress address in message.To.Where(a => !string.IsNullOrWhiteSpace(a.Address)))
                        mail.To.Add(Address(address));
                    foreach (EmailAddress address in message.Cc.Where(a => !string.IsNullOrWhiteSpace(a.Address)))
                        mail.CC.Add(Address(address));
                    foreach (EmailAddress address in message.Bcc.Where(a => !string.IsNullOrWhiteSpace(a.Address)))
                        mail.Bcc.Add(Address(address));
                    mail.Subject = message.Subject;
                    mail.Body = message.Body;
                    mail.IsBodyHtml = message.IsBodyHtml;
                    foreach (EmailAttachment file in message.Attachments)
                    {
                        var attachment = new Attachment(new MemoryStream(file.Content ?? new byte[0]), Path.GetFileName(file.FileName));
                        if (file.Embedded)
                        {
                            attachment.ContentId = attachment.Name;
                            attachment.ContentDisposition.Inline = true;
                        }
                        mail.Attachments.Add(attachment);
                    }
                    Directory.CreateDirectory(_mailPickupDirectory);
                    using (var client = new SmtpClient { DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory, PickupDirectoryLocation = _mailPickupDirectory })
                        client.Send(mail);
                }
            }
            catch (Exception ex) when (ex is SmtpException || ex is IOException || ex is FormatException)
            {
                return new SendEmailResponse { Success = false, Message = ex.Message };
            }
            return new SendEmailResponse { Success = true };
        }

        private static MailAddress Address(EmailAddress address)
        {
            return new MailAddress(address.Address.Trim(), address.DisplayName);
        }
    }
}
