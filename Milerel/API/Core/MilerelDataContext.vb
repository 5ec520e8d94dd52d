' Fixes the application name at construction and creates the auto-response collection, schema
' cache and type cache on first read. Each one is then reused for the life of the instance.
' Messages is not kept here and calls AppMessages.CreateInstance on every read. ClearCodeCache
' works on the shared [Global].CacheManager and not on this instance's caches.
Imports TIMSS.Common

Namespace API.Core
    ''' <summary>
    ''' Per-client data context holding the application name and lazily created caches. It is stored
    ''' under "MilerelDataContext" in the remoting context.
    ''' </summary>
    <Serializable()> _
    Public Class MilerelDataContext
        Private val_ApplicationName As TIMSS.Enumerations.ApplicationName
        Private val_AutoResponses As Milerel.API.Core.Validation.AutoResponsesCollection
        Private val_SchemaCache As SchemaCache
        Private val_TypeCache As TypeCache

        Public ReadOnly Property ApplicationName() As TIMSS.Enumerations.ApplicationName
            Get
                Return val_ApplicationName
            End Get
        End Property

        ''' <summary>
        ''' There is no setter, so the application name cannot change after construction.
        ''' </summary>
        Public Sub New(ByVal applicationName As TIMSS.Enumerations.ApplicationName)
            val_ApplicationName = applicationName
        End Sub

        Public ReadOnly Property AutoResponses() As Milerel.API.Core.Validation.AutoResponsesCollection
            Get
                If val_AutoResponses Is Nothing Then
                    val_AutoResponses = New Milerel.API.Core.Validation.AutoResponsesCollection
                End If
                Return val_AutoResponses
            End Get
        End Property

        Public ReadOnly Property Messages() As Milerel.API.Core.AppMessages
            Get
                Return AppMessages.CreateInstance
            End Get
        End Property

        Public ReadOnly Property SchemaCache() As SchemaCache
            Get
                If val_SchemaCache Is Nothing Then val_SchemaCache = New SchemaCache
                Return val_SchemaCache
            End Get
        End Property

        Public ReadOnly Property TypeCache() As TypeCache
            Get
                If val_TypeCache Is Nothing Then val_TypeCache = New TypeCache
                Return val_TypeCache
            End Get
        End Property

        ''' <summary>
        ''' Passes the prefix straight to CacheManager.ClearCache. The SchemaCache and TypeCache
        ''' held by this instance are not reset.
        ''' </summary>
        Public Sub ClearCodeCache(ByVal prefix As String)
            [Global].CacheManager.ClearCache(prefix)
        End Sub

    End Class
End Namespace
