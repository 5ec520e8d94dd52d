' Sends and fetches broadcast messages by building request objects and passing them synchronously
' to a delivery strategy, either the application's or the one on a given ApplicationFacade. The
' two string-based Send overloads assemble a BroadcastMessage and pass it to the object-based
' Send. That Send returns True only when a response comes back with Result set. Receive returns
' the response's messages, or Nothing when no response arrives, and any exception is rethrown to
' the caller.
Imports System.Data.SqlClient
Imports TIMSS.Server.BusinessMessages
Imports TIMSS.Server.BusinessMessages.SecurityServices
Imports TIMSS.Messaging
Imports TIMSS.Server
Imports TIMSS.Server.BusinessMessages.SystemAdministration
Imports TIMSS.Server.DataAccess
Imports TIMSS.Server.ResourceStorage
Imports TIMSS.Server.BusinessMessages.BroadcastingServices
Imports Milerel.API.Core

Namespace MiscellaneousServices
    <Serializable()> _
    Public Class BroadcastingService

        Public Shared Function Send(ByVal BroadcastMessage As BroadcastMessage) As Boolean
            Try
                Dim Request As New BroadcastMessageSendRequest
                Request.Message = BroadcastMessage

                ' CType throws InvalidCastException if the strategy returns another response type;
                ' that error, like any other here, reaches the caller through the rethrow.
                Dim response As BroadcastMessageSendResponse = CType(App.CurrentDeliveryStrategy.ProcessSync(Request), BroadcastMessageSendResponse)
                If response IsNot Nothing Then
                    If response.Result Then
                        Return True
                    End If
                End If
            Catch Ex As Exception
                Throw Ex
            End Try
            ' Reached when there is no response or its Result is False.
            Return False
        End Function

        Public Shared Function Send(ByVal UserId As String, ByVal Subject As String, ByVal Message As String) As Boolean
            ' An empty receiver makes the message public.
            Return Send(UserId, Subject, Message, "")
        End Function

        Public Shared Function Send(ByVal UserId As String, ByVal Subject As String, ByVal Message As String, ByVal Receiver As String) As Boolean
            Dim BroadcastMessageObject As New BroadcastMessage
            With BroadcastMessageObject
                .Message = Message
                .Subject = Subject
                .Receiver = Receiver
                ' Any receiver that is not blank marks the message private; "  " trims to empty,
                ' so it stays public.
                .IsPrivate = Receiver.Trim.Length > 0
                ' The user id appears twice, so "u1" becomes "u1 (u1)".
                .Sender = UserId & " (" & UserId & ")"
            End With
            Return Send(BroadcastMessageObject)
        End Function

        Public Shared Function Receive(ByVal UserId As String, ByVal LastMessageId As Long) As BroadcastMessages
            Dim Request As BroadcastMessageReceiveRequest
            Try
                Request = New BroadcastMessageReceiveRequest
                Request.UserId = UserId
                Request.LastMessageId = LastMessageId

                Dim response As BroadcastMessageReceiveResponse = CType(App.CurrentDeliveryStrategy.ProcessSync(Request), BroadcastMessageReceiveResponse)
                If response IsNot Nothing Then
                    Return response.Messages
                End If
            Catch Ex As Exception
                Throw Ex
            Finally
                Request = Nothing
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Works the same as the other Receive, but uses the given facade's delivery strategy
        ''' instead of App's and takes the last id as an Integer.
        ''' </summary>
        Public Shared Function Receive(ByVal UserId As String, ByVal LastMessageId As Integer, ByVal Facade As ApplicationFacade) As BroadcastMessages
            Dim Request As BroadcastMessageReceiveRequest
            Try
                Request = New BroadcastMessageReceiveRequest
                Request.UserId = UserId
                Request.LastMessageId = LastMessageId

                Dim response As BroadcastMessageReceiveResponse = CType(Facade.CurrentDeliveryStrategy.ProcessSync(Request), BroadcastMessageReceiveResponse)
                If response IsNot Nothing Then
                    Return response.Messages
                End If
            Catch Ex As Exception
                Throw Ex
            Finally
                Request = Nothing
            End Try
            Return Nothing
        End Function
    End Class
End Namespace
