' Sends a user's account details (user id, expiration date and operation) to the installation
' database as an asynchronous ClientInstallationInfoUpdateRequest through the application's
' delivery strategy. The response handler it registers ignores the reply, so callers learn only
' whether the request was handed off. EnableDatabaseFilter is a shared flag kept here for all
' threads, and it is False until set.
Imports System.Data.SqlClient
Imports TIMSS.Server.BusinessMessages
Imports TIMSS.Server.BusinessMessages.SecurityServices
Imports TIMSS.Messaging
Imports TIMSS.Messaging.Asynchronous
Imports TIMSS.Server
Imports TIMSS.Server.BusinessMessages.SystemAdministration
Imports TIMSS.Server.DataAccess
Imports TIMSS.Server.ResourceStorage

Namespace InstallationDatabase
    <Serializable()> _
    Public Class InstalationDBSecurityManagement
        Shared _EnableDatabaseFilter As Boolean = False

        Public Shared Property EnableDatabaseFilter As Boolean
            Get
                Return _EnableDatabaseFilter
            End Get
            Set(value As Boolean)
                _EnableDatabaseFilter = value
            End Set
        End Property

        Public Shared Function SynchronizeUser(ByVal UserId As String, ByVal AccountExpirationDate As DateTime, ByVal Operation As String) As Boolean
            Dim request As TIMSS.Server.ResourceStorage.InstallationDatabase.ClientInstallationInfoUpdateRequest
            Try
                request = New TIMSS.Server.ResourceStorage.InstallationDatabase.ClientInstallationInfoUpdateRequest

                request.UserId = UserId
                request.AccountExpirationDate = AccountExpirationDate
                request.Operation = Operation
                ' A True result means only that ProcessAsync returned without throwing. If any
                ' step throws, the Catch swallows the error and the function ends with no Return,
                ' which yields False.
                App.CurrentDeliveryStrategy.ProcessAsync(request, New TimssAsynchronousResponseHandlerWrapper(AddressOf AsynchronousResponseHandler))
                Return True
            Catch Ex As Exception
            Finally
                request = Nothing
            End Try
        End Function

        Private Shared Sub AsynchronousResponseHandler(ByVal message As IMessage, ByVal responseProvider As IMessageProvider)
        End Sub
    End Class
End Namespace
