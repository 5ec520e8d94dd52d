' Gives callers an instance-level facade over the shared [Global] state, and holds no state of its
' own. The Context property reads the application context from the remoting context. The name and
' cache properties read from [Global].CurrentMilerelDataContext. The data, numbering, schema and
' type-lookup methods pass their arguments unchanged to the matching [Global] members. Every
' answer therefore reflects whatever [Global] holds at the moment of the call. Only the two
' business-object type checks are worked out here, by looking up interfaces by name.
Imports TIMSS.Enumerations
Imports TIMSS.Common
Imports TIMSS.Messaging
Imports TIMSS.Logging
Imports Milerel.API.Core.Validation

Namespace API.Core
    <Serializable()> _
    Public Class ApplicationFacade
        Public ReadOnly Property Context() As ApplicationContext
            Get
                ' Reads the context stored under "MilerelApplicationContext" by
                ' MilerelClientRemotingContextFactory. A missing entry becomes
                ' ApplicationContextNotFoundException, never Nothing.
                Dim appContext As ApplicationContext = CType([Global].BaseRemotingContext.Contexts("MilerelApplicationContext"), ApplicationContext)
                If appContext Is Nothing Then
                    Throw New TIMSS.Messaging.RemotingContext.ApplicationContextNotFoundException()
                End If
                Return appContext
            End Get
        End Property

        ''' <summary>
        ''' Nothing is cached here, so a delivery strategy that [Global] replaces later is returned
        ''' from then on.
        ''' </summary>
        Public ReadOnly Property CurrentDeliveryStrategy() As IMessageProcessor
            Get
                Return [Global].CurrentDeliveryStrategy
            End Get
        End Property

        '---------------------------------------------------------------------------
        ' Delegate to global 
        '---------------------------------------------------------------------------
        Public ReadOnly Property ApplicationName() As ApplicationName
            Get
                ' Each of these properties goes through CurrentMilerelDataContext on every read,
                ' so switching the current data context changes what the facade returns right
                ' away.
                Return [Global].CurrentMilerelDataContext.ApplicationName
            End Get
        End Property

        Public ReadOnly Property SchemaCache() As SchemaCache
            Get
                Return [Global].CurrentMilerelDataContext.SchemaCache
            End Get
        End Property

        Public ReadOnly Property TypeCache() As TypeCache
            Get
                Return [Global].CurrentMilerelDataContext.TypeCache
            End Get
        End Property

        Public ReadOnly Property AutoResponses() As AutoResponsesCollection
            Get
                Return [Global].CurrentMilerelDataContext.AutoResponses
            End Get
        End Property

#Region " Call global methods "
        ''' <summary>
        ''' This overload and the next differ only in taking one request or a request set; both
        ''' return a single result set from [Global].GetData.
        ''' </summary>
        Public Function GetData(ByVal businessContext As BusinessContext, ByVal Request As TIMSS.Interfaces.IRequest) As TIMSS.Interfaces.IResultSet
            Return [Global].GetData(businessContext, Request)
        End Function


        Public Function GetData(ByVal businessContext As BusinessContext, ByVal RequestSet As TIMSS.Interfaces.IRequestSet) As TIMSS.Interfaces.IResultSet
            Return [Global].GetData(businessContext, RequestSet)
        End Function

        ''' <summary>
        ''' Sends the whole QueryRequestCollection in one call and gets back one
        ''' QueryResultCollection, with the same business context applying to all requests.
        ''' </summary>
        Public Function GetDataBatchExecution(ByVal businessContext As BusinessContext, ByVal QueryRequestCollection As TIMSS.SqlObjects.QueryRequestCollection) As TIMSS.SqlObjects.QueryResultCollection
            Return [Global].GetDataBatchExecution(businessContext, QueryRequestCollection)
        End Function

        Public Function NextNumber(ByVal businessContext As BusinessContext, ByVal tableName As String, ByVal columnName As String) As Long
            Return [Global].NextNumber(businessContext, tableName, columnName)
        End Function

        ''' <summary>
        ''' The ParamArray overload hands positional values to [Global].Execute as an array, and the
        ''' IDictionary overload below hands named values. The context and request pass through
        ''' unchanged in both.
        ''' </summary>
        Public Function Execute(ByVal businessContext As BusinessContext, ByVal request As TIMSS.SqlObjects.IBaseRequest, ByVal ParamArray parameters() As Object) As TIMSS.SqlObjects.IQueryResult
            Return [Global].Execute(businessContext, request, parameters)
        End Function

        Public Function Execute(ByVal businessContext As BusinessContext, ByVal request As TIMSS.SqlObjects.IBaseRequest, ByVal parameters As System.Collections.IDictionary) As TIMSS.SqlObjects.IQueryResult
            Return [Global].Execute(businessContext, request, parameters)
        End Function

        Public Function Execute(ByVal businessContext As BusinessContext, ByVal request As TIMSS.SqlObjects.IQueryRequest) As TIMSS.SqlObjects.IQueryResult
            Return [Global].Execute(businessContext, request)
        End Function

        ''' <summary>
        ''' Takes a request collection rather than a single request and returns a result collection,
        ''' the same result type that GetDataBatchExecution returns.
        ''' </summary>
        Public Function Execute(ByVal businessContext As BusinessContext, ByVal requestsToExecute As TIMSS.SqlObjects.IQueryRequestCollection) As TIMSS.SqlObjects.QueryResultCollection
            Return [Global].Execute(businessContext, requestsToExecute)
        End Function

        Public Function GetCollectionSchema(ByVal [Type] As System.Type) As Schema
            ' Uses a new default BusinessContext, so the schema is requested under the ADMIN,
            ' STARTUP and STARTUP identity whatever the caller's context is.
            Return [Global].GetCollectionSchema(New BusinessContext(), [Type])
        End Function

        '---------------------------------------------------------------------------
        '  API Type info
        '---------------------------------------------------------------------------
        Public Function IsBusinessObjectCollection(ByVal [Type] As System.Type) As Boolean
            ' Type.GetInterface searches only the interfaces the type implements, matched by full
            ' name, and returns Nothing when none is found. That Nothing is the False result here.
            Return ([Type].GetInterface("Milerel.API.Core.BusinessObjectCollection") IsNot Nothing)
        End Function

        Public Function IsBusinessObject(ByVal [Type] As System.Type) As Boolean
            Return ([Type].GetInterface("Milerel.API.Core.BusinessObject") IsNot Nothing)
        End Function

        ''' <summary>
        ''' The name is passed to [Global] unchanged; resolving it and handling an unknown name are
        ''' done there.
        ''' </summary>
        Public Function GetAPIType(ByVal TypeName As String) As System.Type
            Return [Global].GetAPIType(TypeName)
        End Function

        Public Function GetAPITypeForInterface(ByVal [Interface] As System.Type) As System.Type
            Return [Global].GetAPITypeForInterface([Interface])
        End Function

        Public ReadOnly Property ServerDateTime() As DateTime
            Get
                Return [Global].ServerDateTime
            End Get
        End Property
#End Region


    End Class
End Namespace
