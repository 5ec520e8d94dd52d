' Holds the settings for how a named cache entry expires: an expiration type, a lifetime in
' minutes and an optional dependent file path. Initialize resets these to Absolute, 30 minutes and
' no file, and leaves Name unchanged.
Imports System.Runtime.Caching

Namespace CacheStore
    Public Class CachePolicyExpirationInfo
#Region "Constructor"
        Public Sub New()
        End Sub
#End Region

#Region "Public methods"
        Public Sub Initialize()
            ExpirationType = ExpirationTypeEnum.Absolute
            ExpirationMinutes = 30
            DependentFilePath = Nothing
        End Sub
#End Region

#Region "Public properties"
        Public Property Name As String
        Public Property ExpirationType As ExpirationTypeEnum
        Public Property ExpirationMinutes As Integer
        Public Property DependentFilePath As String
#End Region
    End Class

End Namespace
