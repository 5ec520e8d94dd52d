' Caches every interface parameter row from the ApplicationInterfaceParameters collection as one
' list under a single fixed key. GetCachedData loads the list on first use, under a class lock,
' with a check before and after locking. FillData copies each row through UpdateList into a plain
' CachedApplicationInterfaceParameter. The detailed overload looks up a parameter for an
' organization and unit, falling back to the STARTUP organization and unit when no exact row
' exists. ClearCachedData drops the whole list, while RefreshCachedData reloads just the rows for
' one organization, unit, interface and parameter in a list that is already cached.
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.API.Generated.ApplicationInfo
Imports TIMSS

Namespace GlobalDataCacheInfo

''' <summary>
''' Instances are marked serializable so the cached list of them can be serialized if the cache
''' provider does so.
''' </summary>
<Serializable()>
Public Class CachedApplicationInterfaceParameter

    ''' <summary>
    ''' Copied unchanged from the row; nothing in this class changes ParameterValue because of it.
    ''' </summary>
    Public Property EncryptedFlag As Boolean
    Public Property InterfaceName As String
    Public Property OrganizationId As String
    Public Property OrganizationUnitId As String
    Public Property ParameterName As String
    Public Property ParameterValue As String

    Private Shared ReadOnly DataFillLock As New Object()
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' The key is a constant, so every organization and interface shares one cache entry, and
    ''' clearing or refilling affects all parameters at once.
    ''' </summary>
    Private Shared Function GetCacheKey() As String
        Return "GlobalDataCacheInfo.CachedApplicationInterfaceParameter"
    End Function

    ''' <summary>
    ''' Loads the full, unfiltered collection; it is called only from the GetCachedData overloads
    ''' while they hold DataFillLock.
    ''' </summary>
    Private Shared Sub FillData(context As BusinessContext)

        _logger.Debug(context, "Executing CachedApplicationInterfaceParameter.FillData")

        Dim oCollection As ApplicationInterfaceParameters
        Dim cacheList As New List(Of CachedApplicationInterfaceParameter)

        oCollection = GetCollectionReadOnly(context, Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationInterfaceParameters")
        oCollection.Fill()
        _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
        cacheList = UpdateList(cacheList, oCollection)

        CacheManager.Provider.AddItem(GetCacheKey(), cacheList)
        _logger.Debug(context, "Exiting CachedApplicationInterfaceParameter.FillData")


    End Sub

    ''' <summary>
    ''' Appends a copy of each row to cacheList in collection order, without sorting, and returns
    ''' the same list; a Nothing list is returned as Nothing and no rows are copied.
    ''' </summary>
    Private Shared Function UpdateList(cacheList As List(Of CachedApplicationInterfaceParameter), oCollection As ApplicationInterfaceParameters) As List(Of CachedApplicationInterfaceParameter)
        _logger.Debug(oCollection.BusinessContext, "Executing CachedApplicationInterfaceParameter.UpdateList")

        If Not cacheList Is Nothing Then
            For Each oAPElem As ApplicationInterfaceParameter In oCollection
                Dim newCachevalue As New CachedApplicationInterfaceParameter()
                newCachevalue.EncryptedFlag = oAPElem.EncryptedFlag
                newCachevalue.InterfaceName = oAPElem.InterfaceName
                newCachevalue.OrganizationId = oAPElem.OrganizationId
                newCachevalue.OrganizationUnitId = oAPElem.OrganizationUnitId
                newCachevalue.ParameterName = oAPElem.ParameterName
                newCachevalue.ParameterValue = oAPElem.ParameterValue
                cacheList.Add(newCachevalue)
            Next

        End If

        Return cacheList
    End Function

    Public Shared Function GetCachedData(context As BusinessContext) As List(Of CachedApplicationInterfaceParameter)
        _logger.Debug(context, "Executing CachedApplicationInterfaceParameter.GetCachedData")
        ' The check runs once without the lock as the fast path and again inside it, so when
        ' several threads miss at once only the first loads the collection and the rest reuse its
        ' list.
        If Not CacheManager.Provider.Exists(Of List(Of CachedApplicationInterfaceParameter))(GetCacheKey()) Then
            SyncLock DataFillLock
                If Not CacheManager.Provider.Exists(Of List(Of CachedApplicationInterfaceParameter))(GetCacheKey()) Then
                    FillData(context)
                End If
            End SyncLock
        End If

        Return CacheManager.Provider.GetItem(Of List(Of CachedApplicationInterfaceParameter))(GetCacheKey())

    End Function

    Public Shared Function GetCachedData(context As BusinessContext, organizationid As String, organizationunitid As String, interfacename As String, parametername As String) As CachedApplicationInterfaceParameter
        _logger.Debug(context, "Executing CachedApplicationInterfaceParameter.GetCachedData")
        ' Reads the entry directly and treats Nothing as a miss; the reread inside the lock picks
        ' up a list that another thread filled first.
        Dim cacheList As List(Of CachedApplicationInterfaceParameter) = CacheManager.Provider.GetItem(Of List(Of CachedApplicationInterfaceParameter))(GetCacheKey())
        If cacheList Is Nothing Then
            SyncLock DataFillLock
                If Not CacheManager.Provider.Exists(Of List(Of CachedApplicationInterfaceParameter))(GetCacheKey()) Then
                    FillData(context)
                End If
                cacheList = CacheManager.Provider.GetItem(Of List(Of CachedApplicationInterfaceParameter))(GetCacheKey())
            End SyncLock
        End If

        'This look up will over loaded togather for all parameters at ORG and ORGUNIT level.  The one set for the org and org unit should take the precedence
        Dim exactMatch = (From c As CachedApplicationInterfaceParameter In cacheList
                Where String.Equals(c.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) _
                AndAlso String.Equals(c.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) _
                AndAlso String.Equals(c.InterfaceName, interfacename, StringComparison.InvariantCultureIgnoreCase) _
                AndAlso String.Equals(c.ParameterName, parametername, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault()

        ' For example, a request for organization A, unit B, interface X and parameter P first
        ' looks for an A/B row. If none exists, the STARTUP/STARTUP row for X and P is returned,
        ' and if that is also missing the result is Nothing. All comparisons ignore case.
        If exactMatch Is Nothing Then
            exactMatch = (From c As CachedApplicationInterfaceParameter In cacheList
                Where String.Equals(c.OrganizationId, "STARTUP", StringComparison.InvariantCultureIgnoreCase) _
                AndAlso String.Equals(c.OrganizationUnitId, "STARTUP", StringComparison.InvariantCultureIgnoreCase) _
                AndAlso String.Equals(c.InterfaceName, interfacename, StringComparison.InvariantCultureIgnoreCase) _
                AndAlso String.Equals(c.ParameterName, parametername, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault()

        End If
        Return exactMatch

    End Function

    Public Shared Sub ClearCachedData(context As BusinessContext)
        _logger.Debug(context, "Executing CachedApplicationInterfaceParameter.ClearCachedData")
        ' The next GetCachedData call reloads every parameter.
        CacheManager.Provider.RemoveItem(GetCacheKey())
    End Sub

    ''' <summary>
    ''' Returns without querying when nothing is cached, leaving the next read to load the full
    ''' list; otherwise it fetches only the rows matching all four values.
    ''' </summary>
    Public Shared Sub RefreshCachedData(context As BusinessContext, organizationid As String, organizationunitid As String, interfacename As String, parametername As String)
        _logger.Debug(context, "Entering CachedApplicationInterfaceParameter.RefreshCachedData")
        Dim oCacheList As List(Of CachedApplicationInterfaceParameter) = CacheManager.Provider.GetItem(Of List(Of CachedApplicationInterfaceParameter))(GetCacheKey())
        If Not oCacheList Is Nothing Then

            Dim oCollection As ApplicationInterfaceParameters
            oCollection = GetCollectionReadOnly(context, Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationInterfaceParameters")
            oCollection.Filter.Add("OrganizationId", organizationid)
            oCollection.filter.Add("OrganizationUnitId", organizationunitid)
            oCollection.filter.Add("InterfaceName", interfacename)
            oCollection.filter.Add("ParameterName", parametername)
            oCollection.Fill()
            _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")

            'Simply removing the items that match the current parameter and adding the new entities.
            oCacheList = New List(Of CachedApplicationInterfaceParameter)(oCacheList)
            ' RemoveAll and the adds act on a new List object, not the one GetItem returned. The
            ' fetched rows are appended at the end, so if none come back the parameter disappears
            ' from the cache and later lookups for it get the STARTUP row, if one is cached.
            oCacheList.RemoveAll(Function(c) String.Equals(c.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) _
                AndAlso String.Equals(c.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) _
                AndAlso String.Equals(c.InterfaceName, interfacename, StringComparison.InvariantCultureIgnoreCase) _
                AndAlso String.Equals(c.ParameterName, parametername, StringComparison.InvariantCultureIgnoreCase))
            oCacheList = UpdateList(oCacheList, oCollection)
            CacheManager.Provider.AddItem(GetCacheKey(), oCacheList)
        End If
        _logger.Debug(context, "Exiting CachedApplicationInterfaceParameter.RefreshCachedData")

    End Sub

end class
End Namespace
