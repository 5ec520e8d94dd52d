' Adds no members of its own and gives Milerel client remoting a distinct serializable
' BaseRemotingContext type.
Imports TIMSS.Messaging.RemotingContext

Namespace API.Core
    <Serializable()> _
    Public Class MilerelClientContext
        Inherits BaseRemotingContext

    End Class
End Namespace
