' Routes cache operations through an ICacheProvider and applies expiration rules read from an XML
' policy file named in the "Caching" settings section. GetCacheExpirationPolicyList parses that
' file once and stores the result in the provider under a fixed key. That entry never expires by
' time, but it watches the policy file. When the entry is removed, its callback empties the whole
' cache so items are re-added under the new rules. CachePolicy turns one policy entry into a
' CacheItemPolicy. Its key-based constructor finds the entry through [Global].CacheManager, so
' that CacheManager must be able to reach a provider.
Imports Milerel.Logging
Imports Milerel.Web.Common.Infrastructure
Imports System.IO
Imports System.Runtime.Caching
Imports System.Xml
Imports TIMSS.Configuration
Imports System.Linq

Namespace CacheStore

Public Class CacheManager
    ''' <summary>
    ''' Set by the provider constructor; the parameterless constructor leaves it Nothing until
    ''' Provider first fills it.
    ''' </summary>
    Private _provider As ICacheProvider
    ''' <summary>
    ''' Per-instance lock, so two CacheManager instances can load the policy list at the same time.
    ''' </summary>
    Private _syncLock As Object = New Object()

    ''' <summary>
    ''' The parsed policy list is cached in the same provider as ordinary items, under this key.
    ''' </summary>
    Private Const expirationPolicyKey As String = "CacheManager.CacheExpirationPolicyList"

    Private Shared ReadOnly logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
        logger.Debug("CacheStore:CacheManager:Constuctor without cachecProvider")
    End Sub

    Public Sub New(provider As ICacheProvider)
        logger.Debug("CacheStore:CacheManager:Constuctor with cachecProvider")
        _provider = provider
    End Sub

    ''' <summary>
    ''' Resolves the provider from Unity on first use and keeps it. If Unity yields Nothing, an
    ''' in-memory provider is created instead, so the property does not return Nothing.
    ''' </summary>
    Public ReadOnly Property Provider As ICacheProvider
        Get
            If _provider Is Nothing Then

                _provider = UnityConfig.GetInstance(Of ICacheProvider)()

                If _provider Is Nothing Then
                    logger.Error("CacheManager.Provider ==> ICacheProvider not configured in Unity configuration section of web.config/app.config, falling back to MemoryCacheProvider. ")
                    _provider = New MemoryCacheProvider()
                End If
            End If
            Return _provider
        End Get
    End Property

    Public Sub ClearCache()
        logger.Debug("CacheStore:CacheManager.ClearCache : clearing all cached object.")
        Provider.RemoveAll()
    End Sub

    Public Sub ClearCache(namePrefix As String)
        logger.Debug(String.Format("CacheStore:CacheManager.ClearCache : clearing all cached object with key prefix: {0}", namePrefix))
        Provider.RemoveAll(namePrefix)
    End Sub

    ''' <summary>
    ''' Wildcard rule: if a policy name contains "*", every asterisk is removed and the key must
    ''' start with what is left. For example, "Customer*" matches "customer.1001"
    ''' case-insensitively. A name without an asterisk must equal the key, ignoring case. Policies
    ''' are tested in the list's descending-name order and the first match wins. Nothing is returned
    ''' when no policy matches.
    ''' </summary>
    Public Function GetCacheExpirationPolicyInformation(cacheKey As String) As CachePolicyExpirationInfo

        Dim cachePolicyExpirationInfoList As List(Of CachePolicyExpirationInfo) = GetCacheExpirationPolicyList()

        Dim policyInfo As CachePolicyExpirationInfo = (From obj In cachePolicyExpirationInfoList _
                                                 Select obj).FirstOrDefault(Function(info) (info.Name.Contains("*") AndAlso cacheKey.StartsWith(info.Name.Replace("*", ""), StringComparison.InvariantCultureIgnoreCase)) OrElse cacheKey.Equals(info.Name, StringComparison.InvariantCultureIgnoreCase))
        If policyInfo IsNot Nothing Then
            logger.Debug(String.Format("CacheStore:CacheManager.GetCacheExpirationPolicyInformation : Found cached expiration policy for key: {0},  Cache policy item name: {1}", cacheKey, policyInfo.Name))
        End If
        Return policyInfo
    End Function

    ''' <summary>
    ''' Double-checked load: a read without the lock serves the common case. On a miss the read is
    ''' repeated under the lock, so threads that waited reuse the list stored by the first thread
    ''' instead of parsing the file again.
    ''' </summary>
    Public Function GetCacheExpirationPolicyList() As List(Of CachePolicyExpirationInfo)
        Dim cachePolicyList = Provider.GetItem(Of List(Of CachePolicyExpirationInfo))(expirationPolicyKey)
        If cachePolicyList IsNot Nothing Then
            Return cachePolicyList
        Else
            SyncLock _syncLock
                cachePolicyList = Provider.GetItem(Of List(Of CachePolicyExpirationInfo))(expirationPolicyKey)
                If cachePolicyList Is Nothing Then
                    Dim cacheExpirationFilePath As String = GetCachedExpirationPolicyFilePath()
                    ' The list's own policy never expires by time and depends on the policy file,
                    ' so editing that file evicts the list. If no file was found, the path is
                    ' empty, no monitor is attached, and the list stays until it is removed some
                    ' other way.
                    Dim expirationPolicy As New CachePolicy(New CachePolicyExpirationInfo() With {.Name = "GetCacheExpirationPolicyList",
                                                                                            .ExpirationType = ExpirationTypeEnum.Never,
                                                                                            .DependentFilePath = cacheExpirationFilePath}, AddressOf CacheEntryRemoveCallbackFunction)
                    ' An empty list is returned, and still cached, when there is no file or
                    ' parsing fails at the first entry.
                    cachePolicyList = GetCachedExpirationPolicyList(cacheExpirationFilePath)
                    Provider.AddItem(Of List(Of CachePolicyExpirationInfo))(expirationPolicyKey, cachePolicyList, expirationPolicy)
                End If
            End SyncLock
            Return cachePolicyList
        End If
    End Function

    ''' <summary>
    ''' Runs when the cached policy list is removed and empties the provider. Items cached under the
    ''' old rules are dropped, and the next GetCacheExpirationPolicyList call reloads the file.
    ''' </summary>
    Private Sub CacheEntryRemoveCallbackFunction(arguments As CacheEntryRemovedArguments)
        logger.Debug(String.Format("CacheStore:CacheManager.CacheEntryRemoveCallbackFunction : calling callback function on removing cached object: {0}", arguments.CacheItem.Key))
        ClearCache()
    End Sub

    ''' <summary>
    ''' Checks each "Item" element whose Name is "CacheExpirationPolicyFile" in turn. It returns the
    ''' first value that resolves to an existing file and logs ones that do not. It returns an empty
    ''' string if there is no section, no such item, or no existing file.
    ''' </summary>
    Private Function GetCachedExpirationPolicyFilePath() As String
        Dim cacheysettings = DirectCast(Settings.GetSection("Caching"), XmlElement)
        If (cacheysettings IsNot Nothing) Then

            Dim elements = cacheysettings.GetElementsByTagName("Item")
            For Each element As XmlElement In elements

                If element.GetAttribute("Name") = "CacheExpirationPolicyFile" Then
                    Dim value = element.GetAttribute("Value")
                    If Not String.IsNullOrEmpty(value) Then
                        ' A relative value is resolved against the current directory:
                        ' "Config\Expiration.xml" with current directory "C:\app" gives
                        ' "C:\app\Config\Expiration.xml". A rooted value replaces the current
                        ' directory, because Path.Combine keeps the second path when it is rooted.
                        Dim cacheExpirationFilePath = System.IO.Path.GetFullPath(System.IO.Path.Combine(Environment.CurrentDirectory, value))
                        If File.Exists(cacheExpirationFilePath) Then
                            Return cacheExpirationFilePath
                        Else
                            logger.Error("CacheManager: GetCachedExpirationPolicyFilePath: Cache expiration policy file path is not valid: " + cacheExpirationFilePath)
                        End If
                    End If
                End If
            Next

        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Each CacheExpirationPolicy child of the root must carry Name, ExpirationType,
    ''' ExpirationMinutes and DependentFilePath attributes. A missing attribute or a bad value
    ''' throws, and the exception is logged. Entries parsed before that point are kept and returned.
    ''' </summary>
    Private Function GetCachedExpirationPolicyList(strFile As String) As List(Of CachePolicyExpirationInfo)
        Dim cachedExpirationPropertyList As New List(Of CachePolicyExpirationInfo)
        Try

            If Not String.IsNullOrEmpty(strFile) Then
                Dim xDoc As New XmlDocument
                xDoc.Load(strFile)

                Dim xdocRoot As XmlElement = xDoc.DocumentElement
                Dim xPolicyNodeList As XmlNodeList = xdocRoot.SelectNodes("CacheExpirationPolicy")

                For Each expirationPolicyType As XmlNode In xPolicyNodeList
                    Dim ClsData As New CachePolicyExpirationInfo()
                    ClsData.Name = expirationPolicyType.Attributes.ItemOf("Name").Value
                    ' Parsed ignoring case, so "sliding" selects ExpirationTypeEnum.Sliding.
                    ClsData.ExpirationType = System.Enum.Parse(ClsData.ExpirationType.[GetType](), expirationPolicyType.Attributes.ItemOf("ExpirationType").Value, True)
                    ClsData.ExpirationMinutes = Integer.Parse(expirationPolicyType.Attributes.ItemOf("ExpirationMinutes").Value)

                    Dim dependentFilePath As String = expirationPolicyType.Attributes.ItemOf("DependentFilePath").Value
                    If Not String.IsNullOrEmpty(dependentFilePath) Then
                        ' Dependent paths are resolved like the policy file path; whether the file
                        ' exists is checked only later, in CachePolicy.
                        Dim cacheExpirationFilePath = System.IO.Path.GetFullPath(System.IO.Path.Combine(Environment.CurrentDirectory, dependentFilePath))
                        ClsData.DependentFilePath = cacheExpirationFilePath
                    End If

                    cachedExpirationPropertyList.Add(ClsData)
                Next
            End If

        Catch ex As Exception
            logger.Error("CacheStore:CacheManager.GetCachedExpirationPolicyList: error while reading expiration information from ExpirationConfig file: " + ex.Message, ex)
        End Try

        ' The descending sort fixes the order in which GetCacheExpirationPolicyInformation tests
        ' policies.
        Dim cachePolicyExpirationInfoList As List(Of CachePolicyExpirationInfo) = (From f As CachePolicyExpirationInfo In cachedExpirationPropertyList Order By f.Name Descending).ToList

        Return cachePolicyExpirationInfoList
    End Function

End Class

Public Class CachePolicy
    Inherits CacheItemPolicy

    Private Shared ReadOnly logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Looks the key up in the global CacheManager's policy list; an unmatched key passes Nothing
    ''' and gets the 30-minute default.
    ''' </summary>
    Public Sub New(key As String)
        Me.New([Global].CacheManager.GetCacheExpirationPolicyInformation(key))
    End Sub

    Public Sub New(cacheExpirationInfo As CachePolicyExpirationInfo)
        Me.New(cacheExpirationInfo, Nothing)
    End Sub

    Public Sub New(cacheExpirationInfo As CachePolicyExpirationInfo, cacheEntryRemovedCallback As CacheEntryRemovedCallback)

        If cacheExpirationInfo IsNot Nothing Then
            ' Sliding uses the minutes as an idle window: with 15, an entry is kept while it is
            ' read at least every 15 minutes. A value of 0 gives TimeSpan.Zero, which MemoryCache
            ' treats as no sliding expiration.
            If (cacheExpirationInfo.ExpirationType = ExpirationTypeEnum.Sliding) Then
                Me.SlidingExpiration = New TimeSpan(0, 0, cacheExpirationInfo.ExpirationMinutes, 0)
            ElseIf cacheExpirationInfo.ExpirationType = ExpirationTypeEnum.Never Then
                Me.AbsoluteExpiration = DateTimeOffset.MaxValue
            Else
                ' Any type other than Sliding or Never is absolute from construction time: 60
                ' minutes on a policy built at 10:00 expires at 11:00.
                Me.AbsoluteExpiration = DateTimeOffset.Now.AddMinutes(cacheExpirationInfo.ExpirationMinutes)
            End If

            ' A file dependency is attached only if the file exists when the policy is built.
            ' Otherwise only the error is logged and the entry expires by time alone.
            If Not String.IsNullOrWhiteSpace(cacheExpirationInfo.DependentFilePath) Then

                If (IO.File.Exists(cacheExpirationInfo.DependentFilePath)) Then
                    Dim filePaths As New List(Of String)
                    filePaths.Add(cacheExpirationInfo.DependentFilePath)
                    Me.ChangeMonitors.Add(New HostFileChangeMonitor(filePaths))
                Else
                    logger.Error(String.Format("CachePolicy: New: Cache expiration dependent file path ({0}) is not valid for cache key: {1} ", cacheExpirationInfo.DependentFilePath, cacheExpirationInfo.Name))
                End If

            End If

        Else
            ' With no policy information, entries expire 30 minutes after the policy is built.
            Me.AbsoluteExpiration = DateTimeOffset.Now.AddMinutes(30)
        End If

        If cacheEntryRemovedCallback IsNot Nothing Then
            Me.RemovedCallback = cacheEntryRemovedCallback
        End If

    End Sub

    End Class
End Namespace
