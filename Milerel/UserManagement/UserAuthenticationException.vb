' An application exception that also carries a UserAuthenticationExceptionType naming which
' authentication failure happened. Both message constructors set the type once, and the read-only
' property exposes it afterwards. The serialization constructor and GetObjectData read and write
' the type under the same name and type, so it survives when the exception is serialized and
' rebuilt.
Imports Milerel.UserManagement

Namespace UserManagement
<Serializable()> _
Public Class UserAuthenticationException
    Inherits ApplicationException

#Region "Properties"
    ''' <summary>
    ''' Get or set the AuthenticationExceptionType identifing the type of error that occured
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Private _AuthenticationExceptionType As UserAuthenticationExceptionType
    Public ReadOnly Property AuthenticationExceptionType() As UserAuthenticationExceptionType
        Get
            Return _AuthenticationExceptionType
        End Get
    End Property
#End Region

    Public Sub New(ByVal message As String, ByVal authenticationExceptionType As UserAuthenticationExceptionType)
        MyBase.New(message)
        _AuthenticationExceptionType = authenticationExceptionType
    End Sub

    Public Sub New(ByVal message As String, ByVal inner As Exception, ByVal authenticationExceptionType As UserAuthenticationExceptionType)
        MyBase.New(message, inner)
        _AuthenticationExceptionType = authenticationExceptionType
    End Sub


    ''' <summary>
    ''' Runs during deserialization. The AuthenticationExceptionType key must match the one
    ''' GetObjectData writes, or GetValue throws.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
        ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
        _AuthenticationExceptionType = CType(info.GetValue("AuthenticationExceptionType", GetType(UserAuthenticationExceptionType)), UserAuthenticationExceptionType)
    End Sub

    ''' <summary>
    ''' The base call must run first so the message and inner exception are written alongside the
    ''' type.
    ''' </summary>
    Public Overrides Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, _
        ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.GetObjectData(info, context)
        info.AddValue("AuthenticationExceptionType", _AuthenticationExceptionType, GetType(UserAuthenticationExceptionType))
    End Sub

End Class
End Namespace
