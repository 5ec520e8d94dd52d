Imports Milerel.API.Core
Imports TIMSS
Imports System.Reflection
Imports PropertyInfo = System.Reflection.PropertyInfo
Imports Milerel.DataAccess
Imports TIMSS.Enumerations
Imports System.ComponentModel
Imports Milerel.DataServices.Common
Imports TIMSS.Server.BusinessMessages.DataAccess


''' <summary>
''' Serves as a process-wide static hub. It lazily creates and caches shared services, builds
''' business objects and collections by reflection from types resolved through the data context's
''' type cache, and sends data-access work as synchronous messages through the remoting context's
''' message processor. The get and save paths wrap each send in optional SQL-auditor begin and
''' complete callbacks, plus debug-level SQL logging and per-statement audit events. Most lazy
''' initializers share the single SyncRoot lock. BaseRemotingContext must be assigned before any
''' data call, because CurrentDeliveryStrategy and GetSeatInformation dereference it unchecked.
''' Business rules are read as XML from a cached document and run as a workflow.
''' </summary>
<Serializable>
Public NotInheritable Class [Global]

    ''' <summary>
    ''' Returns the service definition for the given model namespace
    ''' </summary>
    Public Shared ReadOnly Property ServiceInformation(DataModelNameSpace As String) As Milerel.DataServices.Common.ServiceInfoDefinition.ServiceInformation
        Get
            ' The fast path reads the synchronized Hashtable without taking SyncRoot.
            ' Hashtable.Synchronized makes each single call thread safe, so a hit needs no lock.
            If _ServiceInfoHash.Contains(DataModelNameSpace) Then
                Return _ServiceInfoHash(DataModelNameSpace)
            End If

            ' On a miss, the definition is loaded outside the lock, so two threads can both load
            ' it. Only the first to pass the locked re-check stores it, but each thread returns
            ' the instance it loaded. A Nothing result is never cached, so a namespace without a
            ' definition is loaded again on every call.
            Dim service = Milerel.DataServices.Common.Helpers.SerializationUtils.GetServiceInformation(DataModelNameSpace)
            If service IsNot Nothing Then
                SyncLock SyncRoot
                    ' The re-check is required because Hashtable.Add throws when the key is
                    ' already present, which can happen when another thread stored it between the
                    ' fast-path check and the lock.
                    If Not _ServiceInfoHash.Contains(DataModelNameSpace) Then
                        _ServiceInfoHash.Add(DataModelNameSpace, service)
                    End If
                End SyncLock
            End If

            Return service
        End Get
    End Property

    ''' <summary>
    ''' The single facade is created when the type initializes; App returns this same instance on
    ''' every call.
    ''' </summary>
    Private Shared _applicationFacade As New ApplicationFacade
    Private Shared _syncRoot As Object = New Object()
    Private Shared ReadOnly Property SyncRoot As Object
        Get
            ' _syncRoot is already set at its declaration, so this branch does not run in the
            ' shown code and every caller locks on the same object.
            If _syncRoot Is Nothing Then
                _syncRoot = New Object()
            End If
            Return _syncRoot
        End Get
    End Property

    ' App is used for querying and attribute-based audit trail insertions.
    ' All events fired by objects must still use the events defined in the business objects.
    Public Shared Property BaseRemotingContext As TIMSS.Messaging.RemotingContext.BaseRemotingContext

    Public Shared ReadOnly Property App As ApplicationFacade
        <DebuggerStepThrough()>
        Get
            ' The lock only makes the read wait while another SyncRoot holder, such as a lazy
            ' initializer below, is running; the returned instance is always the one created at
            ' type initialization.
            SyncLock SyncRoot
                Return _applicationFacade
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Created once for ApplicationName.Milerel. Its TypeCache backs every name-to-type resolution
    ''' in this class: GetAPIType, GetTopInheritedAPIType, GetAPITypeForInterface and the lookup
    ''' properties.
    ''' </summary>
    Private Shared _milerelDataContext As New MilerelDataContext(ApplicationName.Milerel)
    ''' <summary>
    ''' A separate logger named "SQL" receives only statement text at debug level, so SQL tracing
    ''' can be switched on without the class logger's other debug output.
    ''' </summary>
    Private Shared _sqlLogger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetLogger("SQL")
    Private Shared _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' Cached ServiceInfo by DataModelNameSpace
    ''' </summary>
    Private Shared _ServiceInfoHash As Hashtable = Hashtable.Synchronized(New Hashtable)

    Private Shared _CacheManager As Milerel.CacheStore.CacheManager
    Public Shared ReadOnly Property CacheManager As Milerel.CacheStore.CacheManager
        Get
            ' Double-checked creation: the unlocked test avoids locking once the manager exists,
            ' and the locked re-test stops two threads that both saw Nothing from creating two
            ' managers.
            If _CacheManager Is Nothing Then
                SyncLock SyncRoot
                    If _CacheManager Is Nothing Then
                        _CacheManager = New Milerel.CacheStore.CacheManager
                    End If
                End SyncLock
            End If
            Return _CacheManager
        End Get
    End Property

    ''' <summary>
    ''' Provides access to the generic lookup service
    ''' </summary>
    Private Shared _LookupService As LookupService
    Public Shared ReadOnly Property LookupService As LookupService
        Get
            ' The same double-checked pattern as CacheManager. VB names are case-insensitive, so
            ' Syncroot here is the same SyncRoot lock.
            If _LookupService Is Nothing Then
                SyncLock Syncroot
                    If _LookupService Is Nothing Then
                        ' The concrete type is found by name through the type cache and built with
                        ' its parameterless constructor; DirectCast requires it to be or derive
                        ' from LookupService. If no type is registered, the field stays Nothing,
                        ' the property returns Nothing, and the lookup is retried on the next
                        ' call.
                        Dim apiType As Type = CurrentMilerelDataContext.TypeCache.GetAPIType("Lookups.LookupService")
                        If apiType IsNot Nothing Then
                            _LookupService = DirectCast(Activator.CreateInstance(apiType), LookupService)
                        End If
                    End If
                End SyncLock
            End If

            Return _LookupService
        End Get
    End Property

    ''' <summary>
    ''' Allows the creation of a SearchObject
    ''' </summary>
    Public Shared Function GetSearchObject(businessContext As BusinessContext) As SearchObject
        ' args(2) declares three slots, filled with user, organization and organization unit in
        ' that order, so the SearchObject type needs a public constructor taking those three
        ' values.
        Dim args(2) As Object

        Try
            Dim apiType As Type = [Global].GetAPIType("SearchObject")
            If Not apiType Is Nothing Then
                args(0) = businessContext.UserId
                args(1) = businessContext.OrgId
                args(2) = businessContext.OrgUnitId
                ' CreateInstance with ignoreCase False and BindingFlags.CreateInstance picks a
                ' constructor matching the argument types. If the type name is not registered, the
                ' function falls through and returns Nothing instead of throwing.
                Return CType(apiType.Assembly.CreateInstance(apiType.FullName, False, Reflection.BindingFlags.CreateInstance, Nothing, args, Nothing, Nothing), SearchObject)
            End If
        Catch ex As Exception
            ' Every failure, including a Nothing businessContext or a missing matching
            ' constructor, is rethrown as a plain Exception wrapping the original.
            Throw New Exception("Can't create an instance of SearchObject", ex)
        End Try

        Return Nothing
    End Function

    Private Shared _Lookups As Lookups
    Public Shared ReadOnly Property Lookups As Lookups
        Get
            If _Lookups Is Nothing Then
                SyncLock Syncroot
                    If _Lookups Is Nothing Then
                        ' Resolved and created exactly like LookupService, under the same lock and
                        ' with the same retry when no type is registered.
                        Dim apiType As Type = CurrentMilerelDataContext.TypeCache.GetAPIType("Lookups.Lookups")
                        If apiType IsNot Nothing Then
                            _Lookups = DirectCast(Activator.CreateInstance(apiType), Lookups)
                        End If
                    End If
                End SyncLock
            End If

            Return _Lookups
        End Get
    End Property

    Public Shared ReadOnly Property CurrentMilerelDataContext() As MilerelDataContext
        Get
            Return _milerelDataContext
        End Get
    End Property

    ''' <summary>
    ''' Read fresh on each call, so replacing BaseRemotingContext changes where every later request
    ''' is sent. If it is Nothing, this throws NullReferenceException.
    ''' </summary>
    Public Shared ReadOnly Property CurrentDeliveryStrategy() As TIMSS.Messaging.IMessageProcessor
        Get
            Return BaseRemotingContext.MessageProcessor
        End Get
    End Property

    Public Shared Function GetSeatInformation() As TIMSS.Security.Network.SeatInformation
        ' The network access token must implement IMilerelUserToken, or CType throws
        ' InvalidCastException. AuditSQL calls this once per audited statement to get the database
        ' name and login.
        Return CType(BaseRemotingContext.NetworkAccessTokenStorage.GetNetworkAccessToken(), TIMSS.Security.Network.IMilerelUserToken).SeatInformation
    End Function

    Friend Shared Property InstanceId As Long

    Private Shared _globalPlaceholder As GlobalPlaceholder
    Public Shared ReadOnly Property GlobalPlaceholder As GlobalPlaceholder
        Get
            ' Unlike CacheManager, this takes the lock on every read. The "PaymentApplication"
            ' default is stored only once, when the placeholder is first created.
            SyncLock SyncRoot
                If _globalPlaceholder Is Nothing Then
                    _globalPlaceholder = New GlobalPlaceholder
                    ' Store Defaults
                    _globalPlaceholder.Store("PaymentApplication", "FAR002")
                End If
            End SyncLock

            Return _globalPlaceholder
        End Get
    End Property

    Private Shared _FinancialBatches As FinancialBatches
    Public Shared ReadOnly Property FinancialBatches As FinancialBatches
        Get
            ' The lock is taken on every read so that only one FinancialBatches instance is
            ' created.
            SyncLock SyncRoot
                If _FinancialBatches Is Nothing Then
                    _FinancialBatches = New FinancialBatches
                End If
            End SyncLock
            Return _FinancialBatches
        End Get
    End Property

    ''' <summary>
    ''' Sends a Get request to the data access peer. Returns an IResultSet.
    ''' </summary>
    ''' <param name="Request">The IRequest to execute on the database.</param>
    ''' <returns>An IResultSet of the query results.</returns>
    Public Shared Function GetData(businessContext As BusinessContext, ByVal Request As TIMSS.Interfaces.IRequest) As TIMSS.Interfaces.IResultSet
        _logger.Debug(businessContext, "Executing GetData(businessContext As BusinessContext,ByVal Request As IRequest)")

        Dim oRequestSet As TIMSS.Interfaces.IRequestSet
        ' Wraps the single request in a one-element set so the set overload does the auditing and
        ' sending. With a count of 1, the auditor receives SQLEventBegin and SQLEventComplete, not
        ' the batch callbacks.
        oRequestSet = New RequestSet
        oRequestSet.Add(Request)

        Return [Global].GetData(businessContext, oRequestSet)
    End Function

    ''' <summary>
    ''' Sends a Get request to the data access peer. Returns an IResultSet.
    ''' </summary>
    ''' <param name="RequestSet">The IRequestSet of requests to execute.</param>
    ''' <returns>An IResultSet of the query results.</returns>
    Public Shared Function GetData(businessContext As BusinessContext, ByVal RequestSet As TIMSS.Interfaces.IRequestSet) As TIMSS.Interfaces.IResultSet
        _logger.Debug(businessContext, "Executing GetData(businessContext As BusinessContext,ByVal RequestSet As IRequestSet)")

        ' The request set travels inside an OldGetDataRequest message; the peer's reply must be an
        ' OldGetDataResponse, or the cast below throws.
        Dim oRequest As New TIMSS.Server.BusinessMessages.DataAccess.OldGetDataRequest
        oRequest.Request = RequestSet
        Dim oResponse As TIMSS.Server.BusinessMessages.DataAccess.OldGetDataResponse


        Dim AuditDate As DateTime
        ' One start time is captured and passed both to the begin callback and as StartTime to the
        ' complete callback, so the auditor sees matching timestamps for the same request.
        AuditDate = DateTime.Now
        ' Order matters: auditor begin, then per-statement logging and audit events, then the
        ' synchronous send, then auditor complete. If ProcessSync or AuditSQL throws,
        ' AfterExecuteRequestSet is skipped and the auditor receives a begin without a complete.
        BeforeExecuteRequestSet(AuditDate, RequestSet.Count)

        AuditSQL(businessContext, RequestSet)

        ' Two casts apply: the delivery strategy must implement ISynchronousMessageProcessor, and
        ' the reply must be the matching response type. Either mismatch raises
        ' InvalidCastException after the message has already been processed.
        oResponse = CType(CType(CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oRequest), TIMSS.Server.BusinessMessages.DataAccess.OldGetDataResponse)

        AfterExecuteRequestSet(AuditDate, DateTime.Now, RequestSet.Count)

        Return oResponse.Result

    End Function

    Public Shared Function GetDataSet(businessContext As BusinessContext, ByVal Request As TIMSS.Interfaces.IRequest) As DataSet
        _logger.Debug(businessContext, "Executing GetDataSet(businessContext As BusinessContext,ByVal Request As IRequest)")

        Dim oRequestSet As TIMSS.Interfaces.IRequestSet
        oRequestSet = New Milerel.DataAccess.RequestSet
        oRequestSet.Add(Request)

        Return [Global].GetDataSet(businessContext, oRequestSet)
    End Function

    Public Shared Function GetDataBatchExecution(businessContext As BusinessContext, ByVal QueryRequestCollection As TIMSS.SqlObjects.QueryRequestCollection) As TIMSS.SqlObjects.QueryResultCollection
        _logger.Debug(businessContext, "Executing GetDataBatchExecution(ByVal businessContext As BusinessContext, ByVal QueryRequestCollection As QueryRequestCollection)")

        Dim oRequest As QueryBatchExecutionRequest = New QueryBatchExecutionRequest

        oRequest = New QueryBatchExecutionRequest
        oRequest.QueryRequestCollection = QueryRequestCollection

        Dim AuditDate As DateTime
        AuditDate = DateTime.Now
        ' The count selects the audit callback. For example, 3 queries call
        ' SQLBatchEventBegin(date, 3), while a single query calls SQLEventBegin(date).
        BeforeExecuteRequestSet(AuditDate, QueryRequestCollection.Count)

        ' Uses the QueryRequestCollection overload of AuditSQL, which reads each statement through
        ' QueryRequest.Request.SQL.
        AuditSQL(businessContext, QueryRequestCollection)

        Dim QueryBatchExecutionResponse As QueryBatchExecutionResponse
        QueryBatchExecutionResponse = CType(CType(CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oRequest), QueryBatchExecutionResponse)

        AfterExecuteRequestSet(AuditDate, DateTime.Now, QueryRequestCollection.Count)

        Return QueryBatchExecutionResponse.QueryResultCollection

    End Function

    Public Shared Function GetDataSet(businessContext As BusinessContext, ByVal RequestSet As TIMSS.Interfaces.IRequestSet) As DataSet
        _logger.Debug(businessContext, "Executing GetDataSet(businessContext As BusinessContext,ByVal RequestSet As IRequestSet)")

        Dim oResult As TIMSS.Interfaces.IResultSet
        ' Goes through GetData, so this path gets the same auditing and logging. Unpack then turns
        ' the transport result set into a DataSet.
        oResult = [Global].GetData(businessContext, RequestSet)

        Return oResult.Unpack
    End Function

    Public Shared Function SaveData(businessContext As BusinessContext, ByVal RequestSet As TIMSS.Interfaces.IRequestSet) As TIMSS.Interfaces.IResultSet
        _logger.Debug(businessContext, "Executing SaveData(businessContext As BusinessContext,ByVal RequestSet As IRequestSet)")

        ' Mirrors GetData step for step but sends an OldSaveDataRequest, so saves are audited and
        ' timed the same way as reads.
        Dim oRequest As New TIMSS.Server.BusinessMessages.DataAccess.OldSaveDataRequest
        oRequest.Request = RequestSet
        Dim oResponse As TIMSS.Server.BusinessMessages.DataAccess.OldSaveDataResponse

        Dim AuditDate As DateTime
        AuditDate = DateTime.Now
        BeforeExecuteRequestSet(AuditDate, RequestSet.Count)

        AuditSQL(businessContext, RequestSet)

        oResponse = CType(CType(CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oRequest), TIMSS.Server.BusinessMessages.DataAccess.OldSaveDataResponse)

        AfterExecuteRequestSet(AuditDate, DateTime.Now, RequestSet.Count)

        Return oResponse.Result

    End Function

    Public Shared Function NextNumber(businessContext As BusinessContext, ByVal tableName As String, ByVal columnName As String) As Long
        _logger.Debug(businessContext, String.Format("Executing NextNumber() for table {0} and column {1}", tableName, columnName))

        ' Sends only the table and column names; the peer produces the number. This path has no
        ' auditor callbacks and no SQL logging.
        Dim oRequest As New TIMSS.Server.BusinessMessages.DataAccess.GetNextNumberRequest
        Dim oResponse As TIMSS.Server.BusinessMessages.DataAccess.GetNextNumberResponse

        oRequest.TableName = tableName
        oRequest.ColumnName = columnName

        oResponse = CType(CType(CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oRequest), TIMSS.Server.BusinessMessages.DataAccess.GetNextNumberResponse)

        Return oResponse.NextNumber
    End Function

    Public Shared Function Execute(businessContext As BusinessContext, request As TIMSS.SqlObjects.IBaseRequest, ByVal ParamArray parameters() As Object) As TIMSS.SqlObjects.IQueryResult
        _logger.Debug(businessContext, "Executing Execute(businessContext As BusinessContext,ByVal request As TIMSS.SqlObjects.IBaseRequest, ByVal ParamArray parameters() As Object)")

        ' Convert the array to an IRequestParameters collection
        Dim oParms As TIMSS.SqlObjects.IRequestParameters = New TIMSS.SqlObjects.RequestParameters
        ' Parameters arrive as flattened name/value pairs. For example, ("@id", 5, "@name",
        ' Nothing) becomes two parameters, the second with DBNull.Value. An odd count is rejected
        ' before any pair is added.
        If (parameters.Length Mod 2) > 0 Then
            _logger.Error(businessContext, "The number of request parameters must be even.")
            Throw New ArgumentException("The number of request parameters must be even.")
        End If

        ' The loop steps by 2 up to Length - 2, so it visits only name positions. With no
        ' parameters, the range 0 To -2 is empty and a request with no parameters is built.
        For i As Integer = 0 To parameters.Length - 2 Step 2
            If parameters.Length > 0 Then
                ' The argument number in the message is the zero-based position of the offending
                ' name in the parameters array.
                If Not TypeOf parameters(i) Is String Then
                    _logger.Error(businessContext, "Executing Execute: The name of the parameter must be specified as a string. Please check argument #" + i.ToString + ".")
                    Throw New ArgumentException("The name of the parameter must be specified as a string. Please check argument #" + i.ToString + ".")
                Else
                    If parameters(i + 1) Is Nothing Then
                        ' Nothing is replaced with DBNull.Value so the value reaches the database
                        ' as SQL NULL. When the caller passed an explicit array, that array itself
                        ' is changed.
                        parameters(i + 1) = DBNull.Value
                    End If

                    oParms.Add(CType(parameters(i), String), parameters(i + 1))
                End If
            End If
        Next
        ' Instantiate the query request
        Dim oRequest As New TIMSS.SqlObjects.QueryRequest(request, oParms, Nothing)

        ' Every Execute overload that takes a single request ends in InternalExecute, which does
        ' not call the SQL auditor.
        Return [Global].InternalExecute(businessContext, oRequest)
    End Function

    Public Shared Function Execute(businessContext As BusinessContext, request As TIMSS.SqlObjects.IBaseRequest, ByVal parameters As IDictionary) As TIMSS.SqlObjects.IQueryResult
        _logger.Debug(businessContext, "Executing Execute(businessContext As BusinessContext,ByVal request As TIMSS.SqlObjects.IBaseRequest, ByVal parameters As IDictionary)")

        ' Convert the array to an IRequestParameters collection
        Dim oParms As TIMSS.SqlObjects.IRequestParameters
        oParms = New TIMSS.SqlObjects.RequestParameters

        ' DictionaryEntry is a structure, so DE is a copy. Setting DE.Value to DBNull changes only
        ' what is added to oParms and leaves the caller's dictionary untouched.
        For Each DE As DictionaryEntry In parameters
            ' A non-string key throws partway through. Entries already added to oParms are
            ' discarded with it, and nothing is sent.
            If Not TypeOf DE.Key Is String Then
                _logger.Error(businessContext, "The dictionary keys must be strings.")
                Throw New ArgumentException("The dictionary keys must be strings.", "parameters")
            End If
            If DE.Value Is Nothing Then
                DE.Value = DBNull.Value
            End If
            oParms.Add(CType(DE.Key, String), DE.Value)
        Next
        ' Instantiate the query request
        Dim oRequest As New TIMSS.SqlObjects.QueryRequest(request, oParms, Nothing)

        Return [Global].InternalExecute(businessContext, oRequest)
    End Function

    Public Shared Function Execute(businessContext As BusinessContext, request As TIMSS.SqlObjects.IQueryRequest) As TIMSS.SqlObjects.IQueryResult
        Return [Global].InternalExecute(businessContext, request)
    End Function

    Private Shared Function InternalExecute(businessContext As BusinessContext, ByVal queryRequest As TIMSS.SqlObjects.IQueryRequest) As TIMSS.SqlObjects.IQueryResult
        ' Instantiate a request
        Dim oRequest As New TIMSS.Server.BusinessMessages.DataAccess.QueryRequestExecutionRequest
        ' The query request is wrapped in a QueryRequestExecutionRequest message for the
        ' synchronous processor.
        oRequest.QueryRequest = queryRequest

        ' SQL logging
        Try
            ' SQL text is logged only when the SQL logger is at debug level and the request
            ' carries an inner Request. Any logging error is caught and logged, so tracing can
            ' never stop the query from running.
            If _sqlLogger.IsDebugEnabled Then
                If queryRequest.Request IsNot Nothing Then
                    _sqlLogger.Debug(businessContext, String.Format("InternalExecute: About to execute sql: {0}.", queryRequest.Request.SQL))
                End If
            End If
        Catch ex As Exception
            _sqlLogger.Error(businessContext, "InternalExecute: Exception while trying to log sql statement", ex)
        End Try

        Dim oResponse As TIMSS.Server.BusinessMessages.DataAccess.QueryRequestExecutionResponse
        ' No BeforeExecuteRequestSet, AfterExecuteRequestSet or AuditSQL call is made here, so an
        ' auditor registered with StartSQLAudit does not see queries sent this way.
        oResponse = CType(CType([Global].CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oRequest), TIMSS.Server.BusinessMessages.DataAccess.QueryRequestExecutionResponse)

        Return oResponse.QueryResult
    End Function

    Public Shared Function Execute(businessContext As BusinessContext, requestsToExecute As TIMSS.SqlObjects.IQueryRequestCollection) As TIMSS.SqlObjects.QueryResultCollection
        _logger.Debug(businessContext, "Executing Execute(businessContext As BusinessContext,ByVal requestsToExecute As IQueryRequestCollection)")

        ' Instantiate a request
        Dim oRequest As New TIMSS.Server.BusinessMessages.DataAccess.QueryBatchExecutionRequest
        ' The interface is cast to the concrete QueryRequestCollection the message expects. Any
        ' other IQueryRequestCollection implementation throws InvalidCastException before anything
        ' is logged or sent.
        oRequest.QueryRequestCollection = CType(requestsToExecute, TIMSS.SqlObjects.QueryRequestCollection)

        ' SQL logging
        Try
            If _sqlLogger.IsDebugEnabled Then
                ' Each statement is logged separately and requests without an inner Request are
                ' skipped. An exception stops logging the remaining statements but not the batch.
                For Each queryRequest As TIMSS.SqlObjects.IQueryRequest In requestsToExecute
                    If queryRequest.Request IsNot Nothing Then
                        _sqlLogger.Debug(businessContext, String.Format("Execute: About to execute sql: {0}.", queryRequest.Request.SQL))
                    End If
                Next
            End If
        Catch ex As Exception
            _SqlLogger.Error(businessContext, "Execute: Exception while trying to log sql statement", ex)
        End Try

        Dim oResponse As TIMSS.Server.BusinessMessages.DataAccess.QueryBatchExecutionResponse
        oResponse = CType(CType([Global].CurrentDeliveryStrategy, TIMSS.Messaging.ISynchronousMessageProcessor).ProcessSync(oRequest), TIMSS.Server.BusinessMessages.DataAccess.QueryBatchExecutionResponse)

        Return oResponse.QueryResultCollection
    End Function

    ''' <summary>
    ''' One auditor is shared by every thread and every call. StartSQLAudit replaces any earlier
    ''' one, and StopSQLAudit turns auditing off for later requests.
    ''' </summary>
    Private Shared _SQLAuditor As TIMSS.Interfaces.ISQLAuditor
    Public Shared Sub StartSQLAudit(SQLAuditor As TIMSS.Interfaces.ISQLAuditor)
        _SQLAuditor = SQLAuditor
    End Sub

    Public Shared Sub StopSQLAudit()
        _SQLAuditor = Nothing
    End Sub

    Private Shared Sub BeforeExecuteRequestSet(AuditDate As DateTime, RequestCount As Integer)
        If _SQLAuditor IsNot Nothing Then
            ' Counts above 1 are reported as a batch; 0 and 1 use the single-statement callbacks.
            ' AfterExecuteRequestSet applies the same rule, so begin and complete callbacks always
            ' pair by kind.
            If RequestCount > 1 Then
                _SQLAuditor.SQLBatchEventBegin(AuditDate, RequestCount)
            Else
                _SQLAuditor.SQLEventBegin(AuditDate)
            End If
        End If
    End Sub

    Private Shared Sub AfterExecuteRequestSet(StartTime As DateTime, CompleteTime As DateTime, RequestCount As Integer)
        If _SQLAuditor IsNot Nothing Then
            If RequestCount > 1 Then
                _SQLAuditor.SQLBatchEventComplete(StartTime, CompleteTime)
            Else
                _SQLAuditor.SQLEventComplete(StartTime, CompleteTime)
            End If
        End If
    End Sub


    Private _SQLTraps As ArrayList

    Private Shared Sub AuditSQL(businessContext As BusinessContext, oRequestSet As TIMSS.Interfaces.IRequestSet)
        Try
            ' Statement logging comes first and is fully guarded; a failure while building log
            ' text is logged as an error and auditing continues below.
            If _sqlLogger.IsDebugEnabled Then
                For Each headerRequest As TIMSS.Interfaces.IRequest In oRequestSet
                    _SqlLogger.Debug(businessContext, String.Format("AuditSQL: About to execute sql: {0}", headerRequest.SQL))
                Next
            End If
        Catch ex As Exception
            _sqlLogger.Error(businessContext, "AuditSQL: Exception while trying to log request set sql statements", ex)
        End Try

        Dim oRequest As TIMSS.Interfaces.IRequest
        Dim oSeat As TIMSS.Security.Network.SeatInformation

        If _SQLAuditor IsNot Nothing Then
            For Each oRequest In oRequestSet
                ' When trapping is on and the auditor flags the statement, Debugger.Break stops an
                ' attached debugger right before the statement is recorded and sent.
                If _SQLAuditor.TrappingEnabled Then
                    If _SQLAuditor.ShouldTrap(oRequest.SQL) Then
                        System.Diagnostics.Debugger.Break()
                    End If
                End If
                ' Seat information is fetched anew for each statement. If the token is missing or
                ' of the wrong type, the exception leaves AuditSQL, and because AuditSQL runs
                ' before ProcessSync, the request is never sent.
                oSeat = [Global].GetSeatInformation
                _SQLAuditor.SQLEvent(oSeat.DatabaseName, oSeat.Login, oRequest.SQL)
            Next
        End If
    End Sub

    Private Shared Sub AuditSQL(businessContext As BusinessContext, oQueryRequestCollection As TIMSS.SqlObjects.QueryRequestCollection)

        Try
            If _sqlLogger.IsDebugEnabled Then
                For Each QueryRequest As TIMSS.SqlObjects.IQueryRequest In oQueryRequestCollection
                    ' This loop reads Request.SQL without a Nothing check. A request with no inner
                    ' Request is caught here as a logging error, but in the auditor loop below the
                    ' same request throws out of AuditSQL and stops the batch before sending.
                    _sqlLogger.Debug(businessContext, String.Format("AuditSQL: About to execute sql: {0}", QueryRequest.Request.SQL))
                Next
            End If
        Catch ex As Exception
            _sqlLogger.Error(businessContext, "AuditSQL: Exception while trying to log request set sql statements", ex)
        End Try

        Dim oQueryRequest As TIMSS.SqlObjects.IQueryRequest
        Dim oSeat As TIMSS.Security.Network.SeatInformation

        If _SQLAuditor IsNot Nothing Then
            For Each oQueryRequest In oQueryRequestCollection
                If _SQLAuditor.TrappingEnabled Then
                    If _SQLAuditor.ShouldTrap(oQueryRequest.Request.SQL) Then
                        System.Diagnostics.Debugger.Break()
                    End If
                End If
                oSeat = [Global].GetSeatInformation
                _SQLAuditor.SQLEvent(oSeat.DatabaseName, oSeat.Login, oQueryRequest.Request.SQL)
            Next
        End If
    End Sub

    Public Shared Function GetCollectionSchema(businessContext As BusinessContext, ByVal Type As Type) As Schema
        _logger.Debug(businessContext, "Executing GetCollectionSchema(businessContext As BusinessContext, ByVal Type As Type)")

        ' An item type is first mapped to its collection type by building a throwaway item and
        ' reading its ContainerType; the collection's Schema comes from a fresh instance built
        ' with no name and no parent.
        If IsBusinessObject(Type) Then
            Type = [Global].GetItem(Type, Nothing, Nothing).ContainerType
        End If

        ' Types that are neither items nor collections yield Nothing rather than an exception.
        If IsBusinessObjectCollection(Type) Then
            Return [Global].GetCollection(businessContext, Type, String.Empty, Nothing).Schema
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function IsBusinessObjectCollection(ByVal [Type] As Type) As Boolean
        ' Matches an implemented interface by its exact, case-sensitive full name, so a type
        ' passes only if it implements an interface with that name.
        If Type.GetInterface("Milerel.API.Core.BusinessObjectCollection") Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Shared Function IsBusinessObject(ByVal [Type] As Type) As Boolean
        If Type.GetInterface("Milerel.API.Core.BusinessObject") Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Shared Function GetItem(ByVal TypeName As String) As BusinessObject

        Try
            Dim oType As Type
            oType = GetAPIType(TypeName)
            If Not oType Is Nothing Then
                Dim oBusinessObject As BusinessObject
                ' The parameterless constructor is used. An unregistered name returns Nothing, and
                ' construction errors are wrapped with the type name.
                oBusinessObject = CType(oType.Assembly.CreateInstance(oType.FullName, False, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing, Nothing), BusinessObject)
                Return oBusinessObject
            End If
        Catch ex As Exception
            Throw New Exception("Can't create an instance of " & TypeName, ex)
        End Try

        Return Nothing
    End Function

    Friend Shared Function GetItem(ByVal oType As Type, ByVal Container As BusinessObjectCollection, ByVal SourceRow As DataRow) As BusinessObject

        Dim oApplicationBusinessObject As BusinessObject = Nothing

        Dim oAPIType As Type = Nothing
        Dim args(1) As Object

        Try
            ' The type is resolved through GetTopInheritedAPIType, so the created object is
            ' whatever the type cache registers under the last two segments of oType's full name,
            ' which may differ from oType itself.
            oAPIType = GetTopInheritedAPIType(oType)
            If Not oAPIType Is Nothing Then
                ' Without a container, the parameterless constructor is used. With a container,
                ' the (Container, SourceRow) constructor builds an item bound to that collection
                ' and row.
                If Container Is Nothing Then
                    oApplicationBusinessObject = CType(oAPIType.Assembly.CreateInstance(oAPIType.FullName, False, Reflection.BindingFlags.CreateInstance _
                                                                                        , Nothing, Nothing, Nothing, Nothing), BusinessObject)

                Else
                    args(0) = Container
                    args(1) = SourceRow
                    oApplicationBusinessObject = CType(oAPIType.Assembly.CreateInstance(oAPIType.FullName, False, Reflection.BindingFlags.CreateInstance _
                                                                                        , Nothing, args, Nothing, Nothing), BusinessObject)
                End If

                Return oApplicationBusinessObject
            End If
        Catch ex As Exception
            Throw New Exception("Can't create an instance of " & oAPIType.Name, ex)
        End Try

        Return Nothing
    End Function


    ''' <summary>
    ''' Instantiates an instance of the specified BusinessObject type. Uses the BusinessObjectAssembly property to look for types in the Milerel assembly and then the main application assembly.
    ''' </summary>
    ''' <param name="oType">The Type of object to instantiate.</param>
    ''' <returns>A BusinessObject.</returns>
    Public Shared Function GetItem(ByVal oType As Type) As BusinessObject
        ' Neither container nor row is passed, so the result is a standalone item built by the
        ' parameterless constructor.
        Return GetItem(oType, Nothing, Nothing)
    End Function

    Public Shared Function GetAPIType(ByVal TypeName As String) As Type
        Return CurrentMilerelDataContext.TypeCache.GetAPIType(TypeName)
    End Function

    Public Shared Function GetTopInheritedAPIType(ByVal oType As Type) As Type

        ' For example, "A.B.Orders.OrderCollection" splits into four segments and
        ' "Orders.OrderCollection" is looked up. A name without a dot gives one segment and
        ' returns Nothing. For nested types, FullName uses "+", so the last segment includes
        ' "Outer+Inner".
        Dim oElements() As String = oType.FullName.Split(CChar("."))
        Dim sNamespace As String
        Dim sTypeName As String

        If oElements.Length < 2 Then
            Return Nothing
        Else
            sNamespace = oElements(oElements.Length - 2)
            sTypeName = oElements(oElements.Length - 1)
        End If

        Return CurrentMilerelDataContext.TypeCache.GetAPIType(sNamespace & "." & sTypeName)
    End Function

    Public Shared Function GetAPITypeForInterface(ByVal [Interface] As Type) As Type
        ' Uses the same last-two-segments rule. For example, "A.B.Orders.IOrder" looks up
        ' "Orders.IOrder", so the type cache must register the implementation under the
        ' interface's own name.
        Dim oElements() As String = [Interface].FullName.Split(CChar("."))
        Dim sNamespace As String
        Dim sTypeName As String

        If oElements.Length < 2 Then
            Return Nothing
        Else
            sNamespace = oElements(oElements.Length - 2)
            sTypeName = oElements(oElements.Length - 1)
        End If

        Return CurrentMilerelDataContext.TypeCache.GetAPIType(sNamespace & "." & sTypeName)
    End Function
    Public Shared Function GetCollection(businessContext As BusinessContext, oType As Type) As BusinessObjectCollection
        Return GetCollection(businessContext, oType, String.Empty, Nothing)
    End Function


    ''' <summary>
    ''' Instantiates an instance of the specified BusinessObjectCollection type. Uses the BusinessObjectAssembly property to look for types in the Milerel assembly and then the main application assembly.
    ''' </summary>
    ''' <param name="TypeName">The name of the BusinessObjectCollection type to instantiate. For example, "Data.RegistrationObjects.RegistrationCollection".</param>
    ''' <returns>A BusinessObjectCollection.</returns>
    ''' <summary>
    ''' The namespace a NamespaceEnum value stands for: the first member declared with that value, as
    ''' the other names callers use share it (Enum.GetName may return any of them).
    ''' </summary>
    Public Shared Function NamespaceName(ByVal [Namespace] As NamespaceEnum) As String
        ' Enum members are the public static fields; the instance field value__ is excluded by
        ' these flags. Sorting by MetadataToken gives declaration order. For example, with A = 1
        ' declared before B = 1, value 1 yields "A". An undefined value yields Nothing. The
        ' reflection runs on every call.
        Dim member = GetType(NamespaceEnum).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static).OrderBy(Function(f) f.MetadataToken).FirstOrDefault(Function(f) [Namespace].Equals(f.GetValue(Nothing)))
        Return If(member Is Nothing, Nothing, member.Name)
    End Function

    ''' <summary>
    ''' The namespace that holds TypeName: the one the NamespaceEnum value names or, where the
    ''' caller's name stands for no one namespace (TIMSS: ApplicationInfo's organizations,
    ''' AccountingInfo's receipts), the first one holding a type of that name.
    ''' </summary>
    Public Shared Function NamespaceName(ByVal [Namespace] As NamespaceEnum, ByVal TypeName As String) As String
        Dim sName As String = NamespaceName([Namespace])
        ' The namespace the enum value names is tried first. If NamespaceName returned Nothing, VB
        ' concatenation treats it as empty, so ".TypeName" is looked up.
        If GetAPIType(sName & "." & TypeName) IsNot Nothing Then Return sName
        ' GetValues lists a value once per member name, so Distinct removes aliases. Values are
        ' tried in ascending order, and the first namespace that holds the type wins.
        For Each value As NamespaceEnum In System.Enum.GetValues(GetType(NamespaceEnum)).Cast(Of NamespaceEnum)().Distinct()
            If GetAPIType(NamespaceName(value) & "." & TypeName) IsNot Nothing Then Return NamespaceName(value)
        Next
        ' If no namespace holds the type, the first name is still returned, so the caller's later
        ' type lookup gets Nothing instead of an exception here.
        Return sName
    End Function

    Public Shared Function GetCollection(businessContext As BusinessContext, ByVal [Namespace] As NamespaceEnum, ByVal TypeName As String) As BusinessObjectCollection
        Return [Global].GetCollection(businessContext, NamespaceName([Namespace], TypeName) & "." & TypeName)
    End Function


    ' perf counters do not like the DynamicMethod class that the ConstructorInfo.Invoke method uses to 
    ' Instantiate the object.
    Public Shared Function GetCollection(businessContext As BusinessContext, ByVal TypeName As String) As BusinessObjectCollection
        _logger.Debug(businessContext, "Executing GetCollection(businessContext As BusinessContext, ByVal TypeName As String)")

        Try
            Dim oType As Type
            ' An unregistered name returns Nothing. A registered type needs a constructor taking
            ' user, organization and organization unit; any failure is logged and rethrown wrapped
            ' with the name.
            oType = GetAPIType(TypeName)
            If Not oType Is Nothing Then
                Dim args(2) As Object
                args(0) = businessContext.UserId
                args(1) = businessContext.OrgId
                args(2) = businessContext.OrgUnitId
                Dim oBusinessObjectCollection As BusinessObjectCollection
                oBusinessObjectCollection = CType(oType.Assembly.CreateInstance(oType.FullName, False, Reflection.BindingFlags.CreateInstance, Nothing, args, Nothing, Nothing), BusinessObjectCollection)
                Return oBusinessObjectCollection
            End If
        Catch ex As Exception
            _logger.Error(businessContext, String.Format("Can't create an instance of {0} {1}", TypeName, Environment.NewLine), ex)
            Throw New Exception("Can't create an instance of " & TypeName, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Instantiates an instance of the specified BusinessObjectCollection type. Uses the BusinessObjectAssembly property to look for types in the Milerel assembly and then the main application assembly.
    ''' </summary>
    ''' <param name="oType">The Type of collection to instantiate.</param>
    ''' <returns>A BusinessObjectCollection.</returns>
    Public Shared Function GetCollection(businessContext As BusinessContext, oType As Type, Name As String, ParentObject As BusinessObject) As BusinessObjectCollection
        _logger.Debug(businessContext, "Executing GetCollection(businessContext As BusinessContext, ByVal oType As Type, ByVal Name As String, ByVal ParentObject As BusinessObject)")

        Dim oBusinessObjectCollection As BusinessObjectCollection = Nothing
        Dim oAPIType As Type = Nothing

        Try
            If Not oType Is Nothing Then
                ' If the type cache has nothing under the last two segments, oAPIType is Nothing.
                ' The next CreateInstance call then throws NullReferenceException, which is logged
                ' and rethrown as "Can't create an instance of" with oType's name.
                oAPIType = GetTopInheritedAPIType(oType)

                ' The constructor is chosen by the arguments. For example, (ctx, t, "Lines",
                ' order) uses the (Name, ParentObject) child-collection constructor, while (ctx,
                ' t, "Lines", Nothing) ignores the name and uses the three-value context
                ' constructor.
                If String.IsNullOrEmpty(Name) OrElse ParentObject Is Nothing Then
                    Dim args(2) As Object
                    args(0) = businessContext.UserId
                    args(1) = businessContext.OrgId
                    args(2) = businessContext.OrgUnitId
                    oBusinessObjectCollection = CType(oAPIType.Assembly.CreateInstance(oAPIType.FullName, False, Reflection.BindingFlags.CreateInstance, Nothing, args, Nothing, Nothing), BusinessObjectCollection)

                Else
                    Dim args(1) As Object
                    args(0) = Name
                    args(1) = ParentObject
                    oBusinessObjectCollection = CType(oAPIType.Assembly.CreateInstance(oAPIType.FullName, False, Reflection.BindingFlags.CreateInstance, Nothing, args, Nothing, Nothing), BusinessObjectCollection)
                End If

                Return oBusinessObjectCollection
            End If
        Catch ex As Exception
            _logger.Error(businessContext, String.Format("Can't create an instance of {0} {1}", oType.Name, Environment.NewLine), ex)
            Throw New Exception("Can't create an instance of " & oType.Name, ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Helper Classes as a Singletons.  Note that use of this function does NOT call the Helper service.
    ''' </summary>
    ''' <remarks>
    ''' If it is needed to call the helper service with a given request then use Businesscontext.getresponseforrequest()
    '''   This would be called from a BusinessCollection and a BusinessObject.  Calling the Helper uses the current user
    '''   instead of hardcoding a system user as was previously done.
    ''' </remarks>
    Public Shared Function GetHelperSingleton(Of T)(ByVal [Namespace] As NamespaceEnum, ByVal ClassName As String) As T

        Dim sFullMame As String
        ' The key depends only on the resolved full name. For example, namespace "Ns" and class
        ' "Helper" give "Global.GetHelper.Ns.Helper", so all callers asking for that helper share
        ' one cached instance.
        sFullMame = NamespaceName([Namespace], ClassName) & "." & ClassName
        Dim sKey As String = $"Global.GetHelper.{sFullMame}"
        Dim oObject As T = Nothing
        ' Double-checked against the cache provider: the unlocked Exists check avoids locking on
        ' hits, and the locked re-check ensures only one instance is created and stored per key.
        If Not [Global].CacheManager.Provider.Exists(Of T)(sKey) Then
            SyncLock SyncRoot
                If Not [Global].CacheManager.Provider.Exists(Of T)(sKey) Then

                    Try
                        Dim oType As Type
                        oType = GetAPIType(sFullMame)
                        If oType IsNot Nothing Then
                            ' An unregistered name leaves oObject at T's default value, and that
                            ' default is then handed to AddItem. A CType failure to T is wrapped
                            ' like any other construction error.
                            oObject = CType(oType.Assembly.CreateInstance(oType.FullName, False, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing, Nothing), T)
                        End If
                    Catch ex As Exception
                        _logger.Error($"Can't create an instance of {sFullMame} {Environment.NewLine}", ex)
                        Throw New Exception("Can't create an instance of " & sFullMame, ex)
                    End Try

                    [Global].CacheManager.Provider.AddItem(Of T)(sKey, oObject)
                End If
            End SyncLock
        End If

        ' The result is always read back from the provider, so callers receive whatever the
        ' provider holds under the key, not necessarily the local oObject.
        Return [Global].CacheManager.Provider.GetItem(Of T)(sKey)
    End Function

    ''' <summary>
    ''' Returns Helper Classes as a separate instance. Its a slow process. Please as far as possible use GetHelperSingleton
    ''' </summary>
    Public Shared Function GetHelperObject(Of T)(ByVal [Namespace] As NamespaceEnum, ByVal ClassName As String) As T
        Dim sFullMame As String
        sFullMame = NamespaceName([Namespace], ClassName) & "." & ClassName
        Dim oObject As T = Nothing

        Try
            Dim oAPIType As Type
            ' Builds a new instance with the parameterless constructor on every call and caches
            ' nothing. An unregistered name returns T's default value.
            oAPIType = GetAPIType(sFullMame)

            If oAPIType IsNot Nothing Then
                oObject = CType(oAPIType.Assembly.CreateInstance(oAPIType.FullName, False, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing, Nothing), T)
            End If
        Catch ex As Exception
            _logger.Error(String.Format("Can't create an instance of {0} {1}", sFullMame, Environment.NewLine), ex)
            Throw New Exception("Can't create an instance of " & sFullMame, ex)
        End Try

        Return oObject
    End Function

    Public Shared Function GetCollectionReadOnly(businessContext As BusinessContext, ByVal TypeName As String) As BusinessObjectCollection
        Dim oCollection As BusinessObjectCollection = GetCollection(businessContext, TypeName)
        If Not oCollection Is Nothing Then
            ' The read-only flag is set only when a collection was built; an unregistered name
            ' still returns Nothing.
            oCollection.SetCollectionReadOnly()
        End If
        Return oCollection
    End Function

    Public Shared Function GetCollectionReadOnly(businessContext As BusinessContext, ByVal [Namespace] As NamespaceEnum, ByVal TypeName As String) As BusinessObjectCollection
        ' Resolves the namespace the same way GetCollection(businessContext, Namespace, TypeName)
        ' does, then adds a debug line before marking the collection read-only.
        Dim oCollection As BusinessObjectCollection = [Global].GetCollection(businessContext, NamespaceName([Namespace], TypeName) & "." & TypeName)
        If Not oCollection Is Nothing Then
            _logger.Debug(businessContext, String.Format("Setting collection readonly in GetCollectionReadOnly for TypeName: {0}", TypeName))
            oCollection.SetCollectionReadOnly()
        End If
        Return oCollection
    End Function

    Private Shared Function GetProperty(ByVal sourceType As Type, ByVal propertyName As String) As PropertyInfo
        Dim properties As PropertyInfo() = sourceType.GetProperties()
        ' Names are compared case-insensitively after upper-casing both sides, so "item" finds
        ' "Item".
        propertyName = propertyName.ToUpper()
        Dim returnValue As PropertyInfo = Nothing
        For Each candidate As PropertyInfo In properties
            If candidate.Name.ToUpper() = propertyName Then
                ' A match typed exactly as BusinessObject is kept only as a fallback. For example,
                ' if GetProperties returns an Item of type BusinessObject and another Item of type
                ' OrderItem, the OrderItem property wins; if only the BusinessObject one exists,
                ' it is returned after the loop.
                If candidate.PropertyType IsNot GetType(BusinessObject) Then
                    Return candidate
                Else
                    ' If the propertytype is BusinnesObject, keep looking in case a descendants exists.
                    returnValue = candidate
                End If
            End If
        Next
        Return returnValue
    End Function

    Public Shared Function GetPropertyList(ByVal oType As Type) As PropertyDescriptorCollection
        Dim oAPIType As Type = GetTopInheritedAPIType(oType)

        ' Get the type of item in the collection from the Item property
        Dim oItemProperty As PropertyInfo = GetProperty(oAPIType, "Item")
        Dim oItemType As Type
        If oItemProperty Is Nothing Then
            oItemType = oAPIType
        Else
            oItemType = oItemProperty.PropertyType
        End If

        If oItemType Is Nothing Then
            Return New PropertyDescriptorCollection(New PropertyDescriptor() {})
        Else
            ' The element type is mapped through the type cache again before the App facade's
            ' TypeCache supplies its property descriptors.
            oItemType = GetTopInheritedAPIType(oItemType)
            Return [Global].App.TypeCache.GetProperties(oItemType)
        End If

    End Function

    Public Shared ReadOnly Property ServerDateTime As Date
        Get
            Return DateValuePropertyInfo.ServerDateTime
        End Get
    End Property


    Public Shared Function ExecuteRule(businessObjectToEval As BusinessObject, RuleEvent As ItemBusinessRuleEventEnum) As Boolean
        _logger.Debug("Executing ExecuteRule for BusinessObject")


        Dim sContainerName As String = String.Empty
        Dim SerializedRules As String = String.Empty
        Try
            ' An item without a container is never evaluated and returns False.
            If businessObjectToEval.Container IsNot Nothing Then

                ' Rules for an item are keyed by its container's item type short name. For
                ' example, "A.B.Orders.OrderItem" becomes "OrderItem". A name without a dot gives
                ' LastIndexOf -1, so Substring(0) keeps the whole name.
                sContainerName = businessObjectToEval.Container.ItemType.ToString
                sContainerName = sContainerName.Substring(sContainerName.LastIndexOf(".") + 1)
                SerializedRules = GetRuleXML(NamespaceName(businessObjectToEval.Container.MilerelNamespace), sContainerName, RuleEvent.ToString)

            End If

            ' True means a rule was found and the workflow ran without throwing, not that the
            ' object satisfied the rule.
            If Not String.IsNullOrEmpty(SerializedRules) Then
                RunItemRule(businessObjectToEval, RuleEvent, SerializedRules, sContainerName)

                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            _logger.Error(String.Format("An error occurred during the execution of a business rule for {0} and event {1}. The error reported was: {2}", sContainerName, RuleEvent.ToString, ex.Message), ex)
            ' Throw rethrows with the original stack. The logged container name is empty if the
            ' failure happened before it was assigned.
            Throw
        End Try

    End Function

    Public Shared Function ExecuteRule(businessObjectCollectionToEval As BusinessObjectCollection, RuleEvent As CollectionBusinessRuleEventEnum) As Boolean
        _logger.Debug("Executing ExecuteRule for BusinessObjectCollection")


        Dim SerializedRules As String = String.Empty
        Try

            ' Collection rules are keyed by the collection's Name, not by its item type as item
            ' rules are.
            SerializedRules = GetRuleXML(NamespaceName(businessObjectCollectionToEval.MilerelNamespace), businessObjectCollectionToEval.Name, RuleEvent.ToString)

            If Not String.IsNullOrEmpty(SerializedRules) Then
                RunCollectionRule(businessObjectCollectionToEval, RuleEvent, SerializedRules)


                Return True
            Else
                Return False

            End If

        Catch ex As Exception

            _logger.Error(String.Format("An error occurred during the execution of a business rule for {0} and event {1}. The error reported was: {2}", businessObjectCollectionToEval.Name, RuleEvent.ToString, ex.Message), ex)
            Throw

        End Try

    End Function

    ''' <summary>
    ''' Runs the rule set through Workflow Foundation 4 (System.Activities). It is kept apart from
    ''' ExecuteRule so that a runtime without System.Activities (Mono) fails only here, where
    ''' ExecuteRule logs and rethrows the error, and only when a rule is defined.
    ''' </summary>
    Private Shared Sub RunItemRule(businessObjectToEval As BusinessObject, RuleEvent As ItemBusinessRuleEventEnum, SerializedRules As String, sContainerName As String)
        Dim Sequence As System.Activities.Statements.Sequence
        Dim activity As ExternalizedPolicy4(Of BusinessObject)
        ' The activity receives the rule XML and the target object through a LambdaValue closure
        ' over the parameter, so the rule works on the caller's object itself.
        activity = New ExternalizedPolicy4(Of BusinessObject)()

        Dim _businessObjectToEval = New System.Activities.Variable(Of BusinessObject) With {
            .Name = "businessObjectToEval",
            .Default = New System.Activities.Expressions.LambdaValue(Of BusinessObject)(Function(x) businessObjectToEval)
        }

        Dim _businessObjectResult = New System.Activities.Variable(Of BusinessObject) With {
            .Name = "businessObjectResult"
        }

        With activity
            .Rules = SerializedRules
            .TargetObject = New System.Activities.InArgument(Of BusinessObject)(New System.Activities.Expressions.LambdaValue(Of BusinessObject)(Function(env) businessObjectToEval))
            .ResultObject = New System.Activities.OutArgument(Of BusinessObject)(_businessObjectResult)
        End With

        Sequence = New System.Activities.Statements.Sequence()
        Sequence.Activities.Add(activity)
        ' Both variables are declared on the Sequence, so the activity's OutArgument has a
        ' variable in scope to bind to. The result written there is discarded when the workflow
        ' ends.
        Sequence.Variables.Add(_businessObjectToEval)
        Sequence.Variables.Add(_businessObjectResult)

        _logger.Debug(String.Format("Before execution of business rule for {0} and event {1}", sContainerName, RuleEvent.ToString))
        Dim startTime = DateTime.Now
        ' WorkflowInvoker.Invoke runs the workflow synchronously on the calling thread, so any
        ' rule exception surfaces here and reaches ExecuteRule's catch.
        System.Activities.WorkflowInvoker.Invoke(Sequence)
        Dim endTime = DateTime.Now
        ' Elapsed time comes from two DateTime.Now readings and is logged in milliseconds.
        Dim time As TimeSpan = endTime - startTime
        _logger.Debug(String.Format("After execution of business rule for {0} and event {1}. Total time to execute rule was {2} milliseconds.", sContainerName, RuleEvent.ToString, time.TotalMilliseconds))
    End Sub

    Private Shared Sub RunCollectionRule(businessObjectCollectionToEval As BusinessObjectCollection, RuleEvent As CollectionBusinessRuleEventEnum, SerializedRules As String)
        Dim Sequence As System.Activities.Statements.Sequence
        Dim activity As ExternalizedPolicy4(Of BusinessObjectCollection)
        activity = New ExternalizedPolicy4(Of BusinessObjectCollection)()

        Dim _businessObjectCollectionToEval = New System.Activities.Variable(Of BusinessObjectCollection) With {
            .Name = "businessObjectCollectionToEval",
            .Default = New System.Activities.Expressions.LambdaValue(Of BusinessObjectCollection)(Function(x) businessObjectCollectionToEval)
        }

        Dim _businessObjectCollectionResult = New System.Activities.Variable(Of BusinessObjectCollection) With {
            .Name = "businessObjectCollectionResult"
        }

        With activity
            .Rules = SerializedRules
            ' Built the same way as RunItemRule, but typed for BusinessObjectCollection, so the
            ' rule acts on the caller's collection.
            .TargetObject = New System.Activities.InArgument(Of BusinessObjectCollection)(New System.Activities.Expressions.LambdaValue(Of BusinessObjectCollection)(Function(env) businessObjectCollectionToEval))
            .ResultObject = New System.Activities.OutArgument(Of BusinessObjectCollection)(_businessObjectCollectionResult)
        End With

        Sequence = New System.Activities.Statements.Sequence()
        Sequence.Activities.Add(activity)
        Sequence.Variables.Add(_businessObjectCollectionToEval)
        Sequence.Variables.Add(_businessObjectCollectionResult)

        _logger.Debug(String.Format("Before execution of business rule for {0} and event {1}", businessObjectCollectionToEval.Name, RuleEvent.ToString))
        Dim startTime = DateTime.Now
        ' Runs synchronously, and any exception from the rule propagates to the collection
        ' ExecuteRule, which logs it and rethrows.
        System.Activities.WorkflowInvoker.Invoke(Sequence)
        Dim endTime = DateTime.Now
        Dim time As TimeSpan = endTime - startTime
        _logger.Debug(String.Format("After execution of business rule for {0} and event {1}. Total time to execute rule was {2} milliseconds.", businessObjectCollectionToEval.Name, RuleEvent.ToString, time.TotalMilliseconds))
    End Sub

    Private Shared Function GetRuleXML([Namespace] As String, ObjectName As String, [Event] As String) As String

        ' The rules document comes from CachedBusinessRule. If it is Nothing, the function returns
        ' an empty string, which ExecuteRule treats as "no rule".
        Dim BusinessRulesDocument As System.Xml.Linq.XDocument = Milerel.CacheStore.CachedBusinessRule.GetBusinessRule

        Dim Rule As System.Xml.Linq.XElement = Nothing
        Dim XMLRules As String = String.Empty

        If BusinessRulesDocument IsNot Nothing Then
            ' Matches on the end of RuleReferenceId, so "X.Orders.Item" matches namespace "Orders"
            ' and object "Item". SingleOrDefault throws InvalidOperationException if two ids share
            ' that ending, such as ones ending "SubOrders.Item" and "Orders.Item" for namespace
            ' "Orders". A BusinessRule element without the attribute throws
            ' NullReferenceException.
            Dim BusinessRuleNode = BusinessRulesDocument.Descendants("BusinessRule").Where(Function(x) x.Attribute("RuleReferenceId").Value.EndsWith(String.Format("{0}.{1}", [Namespace], ObjectName))).SingleOrDefault
            If BusinessRuleNode IsNot Nothing Then
                ' Uses the first Event element with the exact, case-sensitive event name.
                Rule = BusinessRuleNode.Descendants("Event").Where(Function(x) x.Attribute("Name").Value = [Event]).FirstOrDefault
                If Rule IsNot Nothing AndAlso
                    Rule.Descendants.Count > 0 Then
                    ' Descendants run in document order, so the first one is the Event's first
                    ' child element. Its full subtree is serialized as the rule XML, and any later
                    ' sibling elements are ignored.
                    For Each childElement In Rule.Descendants()
                        XMLRules = childElement.ToString
                        Exit For
                    Next
                End If
            End If
        End If

        Return XMLRules
    End Function

    Public Shared Function RecordExists(businessContext As BusinessContext, SQL As String) As Boolean
        _logger.Debug(businessContext, "Executing RecordExists")

        Try
            If Not String.IsNullOrEmpty(SQL) Then

                ' Only text that starts with "SELECT " after trimming leading whitespace and
                ' upper-casing is run. For example, "  select 1 from t" runs, while "SELECT\t1" or
                ' an empty string returns False without a query.
                If SQL.TrimStart.ToUpper.StartsWith("SELECT ") Then
                    Dim oResultSet As TIMSS.Interfaces.IResultSet = Nothing
                    Dim request As SimpleRequest
                    request = New SimpleRequest("RecordExists", SQL, Nothing)

                    ' The query goes through the App facade's GetData, not this class's GetData
                    ' overloads.
                    oResultSet = [Global].App.GetData(businessContext, request)
                    Dim oDataSet As DataSet = oResultSet.Unpack()

                    ' Existence means at least one row in the first table; the values are not
                    ' examined.
                    If oDataSet IsNot Nothing AndAlso
                        oDataSet.Tables.Count > 0 AndAlso
                        oDataSet.Tables(0).Rows.Count > 0 Then
                        Return True
                    End If
                End If
            End If

        Catch ex As Exception
            ' Errors are logged and swallowed, so a failed query reads as False, the same as "no
            ' record".
            _logger.Error(businessContext, $"RecordExists : Error occurred : {Environment.NewLine}", ex)
        End Try

        Return False
    End Function


    Public Shared Function GetColumnValue(businessContext As BusinessContext, TableName As String, ColumnName As String, WhereClause As String) As String
        _logger.Debug(businessContext, String.Format("Executing GetColumnValue for table {0} and column {1}", TableName, ColumnName))

        Try
            ' All three arguments must be non-empty; otherwise the function returns an empty
            ' string without querying.
            If Not String.IsNullOrEmpty(TableName) AndAlso
                Not String.IsNullOrEmpty(ColumnName) AndAlso
                Not String.IsNullOrEmpty(WhereClause) Then

                Dim oResultSet As TIMSS.Interfaces.IResultSet = Nothing
                Dim request As SimpleRequest
                ' The arguments are inserted verbatim into the statement text. For example,
                ' ("Orders", "Status", "Id = 5") gives "SELECT Status FROM Orders (nolock) WHERE
                ' Id = 5".
                request = New SimpleRequest("RecordExists", String.Format("SELECT {1} FROM {0} (nolock) WHERE {2}", TableName, ColumnName, WhereClause), Nothing)

                oResultSet = [Global].App.GetData(businessContext, request)

                Dim oDataSet As DataSet = oResultSet.Unpack

                ' Only the first row is read. DBNull.Value is a singleton, so the reference test
                ' detects SQL NULL, and NULL or no rows both give an empty string.
                If oDataSet IsNot Nothing AndAlso
                    oDataSet.Tables.Count > 0 AndAlso
                    oDataSet.Tables(0).Rows.Count > 0 AndAlso
                    oDataSet.Tables(0).Rows(0).Item(ColumnName) IsNot DBNull.Value Then
                    Return oDataSet.Tables(0).Rows(0).Item(ColumnName).ToString

                End If
            End If

            Return String.Empty
        Catch ex As Exception
            _logger.Error(businessContext, $"GetColumnValue : Error occurred : {Environment.NewLine}", ex)
            ' Unlike RecordExists, failures are logged and then rethrown to the caller.
            Throw
        End Try
    End Function


#Region "Configuration Settings"

    ''' <summary>
    ''' Returns the configuration setting stored in the ConfigLong property of the given setting.
    ''' </summary>
    ''' <param name="Address">The address specified in the form SettingsItem.SettingsProperty</param>
    ''' <returns>A string value representing the configuration setting.</returns>
    Public Shared Function GetConfigValue(ByVal Address As String) As String
        ' Parse the address
        Dim oValue As Object = TIMSS.Configuration.Settings.GetValue(Address)
        ' A missing setting becomes String.Empty, so callers cannot tell a missing setting from
        ' one stored as empty.
        If oValue Is Nothing Then
            Return String.Empty
        Else
            Return oValue.ToString
        End If
    End Function

    ''' <summary>
    ''' Returns the value of the given property, in the given TIMSS configuration settings Item, stored in the ConfigLong property of the given setting.
    ''' </summary>
    ''' <param name="Item">The TIMSS.Configuration.Settings item in which the property is stored. For example: Milerel.Settings.FoundationSystemManagement</param>
    ''' <param name="Property">The configuration setting property for which to return the configuration setting value.</param>
    ''' <returns>A string value representing the configuration setting.</returns>
    Public Shared Function GetConfigValue(ByVal Item As String, ByVal [Property] As String) As String
        ' The setting is read by item and property. Nothing again maps to String.Empty, and any
        ' other value is returned through ToString.
        Dim oValue As Object = TIMSS.Configuration.Settings.GetValue(Item, [Property])
        If oValue Is Nothing Then
            Return String.Empty
        Else
            Return oValue.ToString
        End If
    End Function

    Public Shared Function GetConfigValue(ByVal Section As String, Item As String, ByVal [Property] As String) As String
        ' This overload adds a section and reads through GetStringValue. A Nothing result is still
        ' mapped to String.Empty.
        Dim oValue As Object = TIMSS.Configuration.Settings.GetStringValue(Section, Item, [Property])
        If oValue Is Nothing Then
            Return String.Empty
        Else
            Return oValue.ToString
        End If
    End Function

#End Region


End Class
