' Keeps per-organization, per-unit copies of two CommunityInfo collections, application codes and
' application parameters, in the shared CacheManager provider. Each class loads lazily: when
' GetCachedData finds no list under its key, it takes the class-wide lock, queries the collection
' once through FillData, copies every row into plain objects via UpdateList and stores the list.
' The single-item GetCachedData overloads search that cached list case-insensitively.
' ClearCachedData drops a whole list so the next read reloads it, and RefreshCachedData re-queries
' one record and swaps it into a copied list of an already-loaded key. Codes are limited to rows
' with ActiveFlag Y, while parameters load without that filter.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.API.Generated.CommunityInfo
Imports TIMSS.Enumerations
Imports Milerel.Logging
Namespace GlobalDataCacheInfo
#Region "DRATATIX cached objects"
''' <summary>
''' Cached snapshot of one application code row, detached from its collection entity. It is marked
''' Serializable so instances, and lists of them, can go through .NET serialization.
''' </summary>
<Serializable()> Public Class DRATATIXCachedApplicationCode
#Region "Private Declarations"
    ''' <summary>
    ''' A single lock object for the whole class, so fills for all organization and unit pairs of
    ''' application codes run one at a time. The parameter class has its own lock.
    ''' </summary>
    Private Shared ReadOnly DataFillLock As New Object()
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

    Public Property ActiveFlag As Boolean

    Public Property AvailableToWebFlag As Boolean

    Public Property ClOption1 As String

    Public Property ClOption2 As String

    Public Property ClOption3 As String

    Public Property ClOption4 As String

    Public Property Code As String

    Public Property Description As String

    Public Property DisplayOrder As Integer

    Public Property HelpText As String

    Public Property Option1 As String

    Public Property Option2 As String

    Public Property Option3 As String

    Public Property Option4 As String

    Public Property Option5 As String

    Public Property Option6 As String

    Public Property Subsystem As String

    Public Property Type As String

    ''' <summary>
    ''' OrganizationId and OrganizationUnitId are copied onto each item so the single-item lookup
    ''' and the refresh can match on them.
    ''' </summary>
    Public Property OrganizationId As String

    Public Property OrganizationUnitId As String

    ''' <summary>
    ''' Each organization and unit pair gets its own list, e.g. "O1" and "U1" give
    ''' "GlobalDataCacheInfo.DRATATIXCachedApplicationCode.O1.U1".
    ''' </summary>
    Private Overloads Shared Function GetCacheKey(organizationid As String, organizationunitid As String) As String
        ' Nothing separates the parts beyond the dot, so "A.B" with "C" and "A" with "B.C" both
        ' give the key ending ".A.B.C".
        Return $"GlobalDataCacheInfo.DRATATIXCachedApplicationCode.{organizationid}.{organizationunitid}"
    End Function

    ''' <summary>
    ''' Runs the query and overwrites whatever is stored under the key. GetCachedData calls it only
    ''' while holding DataFillLock, and only after a second existence check.
    ''' </summary>
    Private Overloads Shared Sub FillData(context As BusinessContext, organizationid As String, organizationunitid As String)
        _logger.Debug(context, "Executing DRATATIXCachedApplicationCode.FillData")

        Dim oCollection As DRATATIXApplicationCodes
        Dim oCache As New List(Of DRATATIXCachedApplicationCode)

        ' The collection is fetched read-only because its rows are only copied out, never saved.
        oCollection = DirectCast(GetCollectionReadOnly(context, NamespaceEnum.CommunityInfo, "DRATATIXApplicationCodes"), DRATATIXApplicationCodes)

        oCollection.Filter.Add("OrganizationId", organizationid)
        oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
        ' Only active codes are cached, so a code whose ActiveFlag is not Y is never returned by
        ' either GetCachedData overload.
        oCollection.Filter.Add("ActiveFlag", QueryOperatorEnum.Equal, "Y")
        oCollection.Fill()

        _logger.Debug(context, $"Collection count after {NameOf(oCollection)}.{NameOf(oCollection.Fill)} is {oCollection.Count}")

        ' The list starts empty and UpdateList fills it. If the query returns no rows, an empty
        ' list is stored, Exists then finds it, and no new query runs until the key is cleared.
        oCache = UpdateList(oCache, oCollection)

        ' Once stored, the list is visible to every later GetCachedData call for this pair.
        CacheManager.Provider.AddItem(GetCacheKey(organizationid, organizationunitid), oCache)

        _logger.Debug(context, "Exiting DRATATIXCachedApplicationCode.FillData")
    End Sub

    ''' <summary>
    ''' Appends one new cached object per collection row to cacheList and returns that same list. A
    ''' Nothing list is returned as Nothing with no rows copied. FillData and RefreshCachedData both
    ''' rely on the append, not a replace.
    ''' </summary>
    Private Overloads Shared Function UpdateList(cacheList As List(Of DRATATIXCachedApplicationCode), oCollection As DRATATIXApplicationCodes) As List(Of DRATATIXCachedApplicationCode)
        _logger.Debug(oCollection.BusinessContext, "Executing DRATATIXCachedApplicationCode.UpdateList")
        If (Not cacheList Is Nothing) Then
            Dim l_DRATATIXCachedApplicationCode As DRATATIXCachedApplicationCode
            For Each l_DRATATIXApplicationCode As DRATATIXApplicationCode In oCollection

                ' A fresh object per row, so the cache holds only copied field values and no
                ' references to collection entities.
                l_DRATATIXCachedApplicationCode = New DRATATIXCachedApplicationCode()

                l_DRATATIXCachedApplicationCode.ActiveFlag = l_DRATATIXApplicationCode.ActiveFlag

                l_DRATATIXCachedApplicationCode.AvailableToWebFlag = l_DRATATIXApplicationCode.AvailableToWebFlag

                l_DRATATIXCachedApplicationCode.ClOption1 = l_DRATATIXApplicationCode.ClOption1

                l_DRATATIXCachedApplicationCode.ClOption2 = l_DRATATIXApplicationCode.ClOption2

                l_DRATATIXCachedApplicationCode.ClOption3 = l_DRATATIXApplicationCode.ClOption3

                l_DRATATIXCachedApplicationCode.ClOption4 = l_DRATATIXApplicationCode.ClOption4

                l_DRATATIXCachedApplicationCode.Code = l_DRATATIXApplicationCode.Code

                l_DRATATIXCachedApplicationCode.Description = l_DRATATIXApplicationCode.Description

                l_DRATATIXCachedApplicationCode.DisplayOrder = l_DRATATIXApplicationCode.DisplayOrder

                l_DRATATIXCachedApplicationCode.HelpText = l_DRATATIXApplicationCode.HelpText

                l_DRATATIXCachedApplicationCode.Option1 = l_DRATATIXApplicationCode.Option1

                l_DRATATIXCachedApplicationCode.Option2 = l_DRATATIXApplicationCode.Option2

                l_DRATATIXCachedApplicationCode.Option3 = l_DRATATIXApplicationCode.Option3

                l_DRATATIXCachedApplicationCode.Option4 = l_DRATATIXApplicationCode.Option4

                l_DRATATIXCachedApplicationCode.Option5 = l_DRATATIXApplicationCode.Option5

                l_DRATATIXCachedApplicationCode.Option6 = l_DRATATIXApplicationCode.Option6

                l_DRATATIXCachedApplicationCode.Subsystem = l_DRATATIXApplicationCode.Subsystem

                l_DRATATIXCachedApplicationCode.Type = l_DRATATIXApplicationCode.Type

                l_DRATATIXCachedApplicationCode.OrganizationId = l_DRATATIXApplicationCode.OrganizationId

                l_DRATATIXCachedApplicationCode.OrganizationUnitId = l_DRATATIXApplicationCode.OrganizationUnitId

                cacheList.Add(l_DRATATIXCachedApplicationCode)

            Next
        End If
        Return cacheList
    End Function

    ''' <summary>
    ''' Returns the full cached list for the pair, loading it first if absent. Two threads missing
    ''' the cache at once end up with one fill, not two.
    ''' </summary>
    Public Overloads Shared Function GetCachedData(context As BusinessContext, organizationid As String, organizationunitid As String) As List(Of DRATATIXCachedApplicationCode)

        _logger.Debug(context, "Executing DRATATIXCachedApplicationCode.GetCachedData")

        ' This unlocked check lets the common case, list already cached, skip the lock entirely.
        If (Not CacheManager.Provider.Exists(Of List(Of DRATATIXCachedApplicationCode))(GetCacheKey(organizationid, organizationunitid))) Then
            SyncLock DataFillLock
                ' Repeated inside the lock because another thread may have filled the key while
                ' this one waited. Without it, the second thread would query and overwrite the
                ' list again.
                If (Not CacheManager.Provider.Exists(Of List(Of DRATATIXCachedApplicationCode))(GetCacheKey(organizationid, organizationunitid))) Then
                    FillData(context, organizationid, organizationunitid)
                End If
            End SyncLock
        End If

        ' Reads whatever the provider holds after the possible fill.
        Return CacheManager.Provider.GetItem(Of List(Of DRATATIXCachedApplicationCode))(GetCacheKey(organizationid, organizationunitid))

    End Function

    ''' <summary>
    ''' Looks up one code by subsystem, type and code inside the pair's cached list, loading that
    ''' list first when the provider returns nothing for the key.
    ''' </summary>
    Public Overloads Shared Function GetCachedData(context As BusinessContext, organizationid As String, organizationunitid As String, subsystem As String, type As String, code As String) As DRATATIXCachedApplicationCode

        _logger.Debug(context, "Executing DRATATIXCachedApplicationCode.GetCachedData")

        Dim cacheList As List(Of DRATATIXCachedApplicationCode) = CacheManager.Provider.GetItem(Of List(Of DRATATIXCachedApplicationCode))(GetCacheKey(organizationid, organizationunitid))
        If cacheList Is Nothing Then
            SyncLock DataFillLock
                If (Not CacheManager.Provider.Exists(Of List(Of DRATATIXCachedApplicationCode))(GetCacheKey(organizationid, organizationunitid))) Then
                    FillData(context, organizationid, organizationunitid)
                End If
                ' The list is read again while still holding the lock, so this thread sees the
                ' list that it or another thread just stored.
                cacheList = CacheManager.Provider.GetItem(Of List(Of DRATATIXCachedApplicationCode))(GetCacheKey(organizationid, organizationunitid))
            End SyncLock
        End If

        ' Every comparison is invariant-culture and case-insensitive, so subsystem "fnd", type
        ' "status" and code "a" match an item with "FND", "STATUS" and "A". When nothing matches,
        ' FirstOrDefault gives Nothing.
        Return (From x In cacheList Where String.Equals(x.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.Subsystem, subsystem, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.Type, type, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.Code, code, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault()

    End Function

    ''' <summary>
    ''' Removes the whole list for the pair, so the next GetCachedData call runs FillData again.
    ''' </summary>
    Public Overloads Shared Sub ClearCachedData(context As BusinessContext, organizationid As String, organizationunitid As String)
        _logger.Debug(context, "Executing DRATATIXCachedApplicationCode.ClearCachedData")
        CacheManager.Provider.RemoveItem(GetCacheKey(organizationid, organizationunitid))
    End Sub

    ''' <summary>
    ''' Updates one code inside an already-cached list without reloading the rest. If the pair was
    ''' never loaded, nothing happens, and the first GetCachedData call later does a full fill.
    ''' </summary>
    Public Overloads Shared Sub RefreshCachedData(context As BusinessContext, organizationid As String, organizationunitid As String, subsystem As String, type As String, code As String)
        _logger.Debug(context, "Entering DRATATIXCachedApplicationCode.RefreshCachedData")

        Dim oCollection As DRATATIXApplicationCodes
        Dim oCache As List(Of DRATATIXCachedApplicationCode) = CacheManager.Provider.GetItem(Of List(Of DRATATIXCachedApplicationCode))(GetCacheKey(organizationid, organizationunitid))
        If (Not oCache Is Nothing) Then
            oCollection = DirectCast(GetCollectionReadOnly(context, NamespaceEnum.CommunityInfo, "DRATATIXApplicationCodes"), DRATATIXApplicationCodes)

            oCollection.Filter.Add("OrganizationId", organizationid)
            oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
            oCollection.Filter.Add("Subsystem", subsystem)
            oCollection.Filter.Add("Type", type)
            oCollection.Filter.Add("Code", code)
            ' The same active filter as FillData. A code that became inactive comes back with zero
            ' rows, so the removal below drops it from the cache.
            oCollection.Filter.Add("ActiveFlag", QueryOperatorEnum.Equal, "Y")
            oCollection.Fill()

            _logger.Debug(context, $"Collection count after {NameOf(oCollection)}.{NameOf(oCollection.Fill)} is {oCollection.Count}")

            ' Works on a new list holding the same items, so anyone still enumerating the
            ' previously stored list is not affected by the RemoveAll and Add below.
            oCache = New List(Of DRATATIXCachedApplicationCode)(oCache)
            ' Removes old copies using the same case-insensitive match as the lookup. For example,
            ' cached codes A and B with a refresh of "b" remove B; then, if B is still active, a
            ' fresh B is appended.
            oCache.RemoveAll(Function(x) String.Equals(x.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.Subsystem, subsystem, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.Type, type, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.Code, code, StringComparison.InvariantCultureIgnoreCase))

            ' Refreshed rows are appended at the end, so after a refresh the item's position in
            ' the list can differ from its position after a full fill.
            oCache = UpdateList(oCache, oCollection)

            ' Storing the copy under the same key replaces the old list for later readers.
            CacheManager.Provider.AddItem(GetCacheKey(organizationid, organizationunitid), oCache)
        End If
        _logger.Debug(context, "Exiting DRATATIXCachedApplicationCode.RefreshCachedData")
    End Sub

End Class

''' <summary>
''' Cached snapshot of one application parameter row, built and cached the same way as the
''' application codes but keyed by subsystem and parameter name.
''' </summary>
<Serializable()> Public Class DRATATIXCachedApplicationParameter
#Region "Private Declarations"
    ''' <summary>
    ''' A lock for this class only, shared by all organization and unit pairs of parameters.
    ''' </summary>
    Private Shared ReadOnly DataFillLock As New Object()
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

    Public Property ParameterName As String

    Public Property ParameterValue As String

    Public Property Subsystem As String

    Public Property OrganizationId As String

    Public Property OrganizationUnitId As String

    Private Overloads Shared Function GetCacheKey(organizationid As String, organizationunitid As String) As String
        ' For example, "ORG" with "HQ" gives
        ' "GlobalDataCacheInfo.DRATATIXCachedApplicationParameter.ORG.HQ". The class name in the
        ' key keeps it apart from the application code key for the same pair.
        Return $"GlobalDataCacheInfo.DRATATIXCachedApplicationParameter.{organizationid}.{organizationunitid}"
    End Function

    ''' <summary>
    ''' Loads every parameter of the pair and overwrites the stored list. It is called under
    ''' DataFillLock from GetCachedData.
    ''' </summary>
    Private Overloads Shared Sub FillData(context As BusinessContext, organizationid As String, organizationunitid As String)
        _logger.Debug(context, "Executing DRATATIXCachedApplicationParameter.FillData")

        Dim oCollection As DRATATIXApplicationParameters
        Dim oCache As New List(Of DRATATIXCachedApplicationParameter)

        oCollection = DirectCast(GetCollectionReadOnly(context, NamespaceEnum.CommunityInfo, "DRATATIXApplicationParameters"), DRATATIXApplicationParameters)

        oCollection.Filter.Add("OrganizationId", organizationid)
        oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
        ' Unlike application codes, no ActiveFlag filter is added here, so all rows for the pair
        ' are cached.
        oCollection.Fill()

        _logger.Debug(context, $"Collection count after {NameOf(oCollection)}.{NameOf(oCollection.Fill)} is {oCollection.Count}")

        ' An empty query result is still stored as an empty list, which stops further queries
        ' until the key is cleared.
        oCache = UpdateList(oCache, oCollection)

        CacheManager.Provider.AddItem(GetCacheKey(organizationid, organizationunitid), oCache)

        _logger.Debug(context, "Exiting DRATATIXCachedApplicationParameter.FillData")
    End Sub

    ''' <summary>
    ''' Appends a copied object per collection row to cacheList and returns that same list. A
    ''' Nothing list is returned unchanged.
    ''' </summary>
    Private Overloads Shared Function UpdateList(cacheList As List(Of DRATATIXCachedApplicationParameter), oCollection As DRATATIXApplicationParameters) As List(Of DRATATIXCachedApplicationParameter)
        _logger.Debug(oCollection.BusinessContext, "Executing DRATATIXCachedApplicationParameter.UpdateList")
        If (Not cacheList Is Nothing) Then
            Dim l_DRATATIXCachedApplicationParameter As DRATATIXCachedApplicationParameter
            For Each l_DRATATIXApplicationParameter As DRATATIXApplicationParameter In oCollection

                l_DRATATIXCachedApplicationParameter = New DRATATIXCachedApplicationParameter()

                l_DRATATIXCachedApplicationParameter.ParameterName = l_DRATATIXApplicationParameter.ParameterName

                l_DRATATIXCachedApplicationParameter.ParameterValue = l_DRATATIXApplicationParameter.ParameterValue

                l_DRATATIXCachedApplicationParameter.Subsystem = l_DRATATIXApplicationParameter.Subsystem

                l_DRATATIXCachedApplicationParameter.OrganizationId = l_DRATATIXApplicationParameter.OrganizationId

                l_DRATATIXCachedApplicationParameter.OrganizationUnitId = l_DRATATIXApplicationParameter.OrganizationUnitId

                cacheList.Add(l_DRATATIXCachedApplicationParameter)

            Next
        End If
        Return cacheList
    End Function

    ''' <summary>
    ''' Returns the pair's parameter list, filling it at most once across racing threads through the
    ''' check, lock and recheck below.
    ''' </summary>
    Public Overloads Shared Function GetCachedData(context As BusinessContext, organizationid As String, organizationunitid As String) As List(Of DRATATIXCachedApplicationParameter)

        _logger.Debug(context, "Executing DRATATIXCachedApplicationParameter.GetCachedData")

        If (Not CacheManager.Provider.Exists(Of List(Of DRATATIXCachedApplicationParameter))(GetCacheKey(organizationid, organizationunitid))) Then
            SyncLock DataFillLock
                ' The recheck inside the lock prevents a second fill by a thread that waited while
                ' another thread filled the key.
                If (Not CacheManager.Provider.Exists(Of List(Of DRATATIXCachedApplicationParameter))(GetCacheKey(organizationid, organizationunitid))) Then
                    FillData(context, organizationid, organizationunitid)
                End If
            End SyncLock
        End If

        Return CacheManager.Provider.GetItem(Of List(Of DRATATIXCachedApplicationParameter))(GetCacheKey(organizationid, organizationunitid))

    End Function

    ''' <summary>
    ''' Finds one parameter by subsystem and parameter name within the pair's cached list, filling
    ''' the list under the lock if the provider has none.
    ''' </summary>
    Public Overloads Shared Function GetCachedData(context As BusinessContext, organizationid As String, organizationunitid As String, subsystem As String, parametername As String) As DRATATIXCachedApplicationParameter

        _logger.Debug(context, "Executing DRATATIXCachedApplicationParameter.GetCachedData")

        Dim cacheList As List(Of DRATATIXCachedApplicationParameter) = CacheManager.Provider.GetItem(Of List(Of DRATATIXCachedApplicationParameter))(GetCacheKey(organizationid, organizationunitid))
        If cacheList Is Nothing Then
            SyncLock DataFillLock
                If (Not CacheManager.Provider.Exists(Of List(Of DRATATIXCachedApplicationParameter))(GetCacheKey(organizationid, organizationunitid))) Then
                    FillData(context, organizationid, organizationunitid)
                End If
                ' The list is re-read inside the lock so this thread uses the list that was just
                ' stored.
                cacheList = CacheManager.Provider.GetItem(Of List(Of DRATATIXCachedApplicationParameter))(GetCacheKey(organizationid, organizationunitid))
            End SyncLock
        End If

        ' The match is case-insensitive on all four fields. For example, parametername "timeout"
        ' finds "TIMEOUT" in the same subsystem, and no match returns Nothing.
        Return (From x In cacheList Where String.Equals(x.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.Subsystem, subsystem, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.ParameterName, parametername, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault()

    End Function

    Public Overloads Shared Sub ClearCachedData(context As BusinessContext, organizationid As String, organizationunitid As String)
        _logger.Debug(context, "Executing DRATATIXCachedApplicationParameter.ClearCachedData")
        ' After removal, the next GetCachedData call for this pair queries the whole collection
        ' again.
        CacheManager.Provider.RemoveItem(GetCacheKey(organizationid, organizationunitid))
    End Sub

    ''' <summary>
    ''' Replaces the cached entries for one subsystem and parameter name. If the pair has no cached
    ''' list yet, nothing is queried or stored.
    ''' </summary>
    Public Overloads Shared Sub RefreshCachedData(context As BusinessContext, organizationid As String, organizationunitid As String, subsystem As String, parametername As String)
        _logger.Debug(context, "Entering DRATATIXCachedApplicationParameter.RefreshCachedData")

        Dim oCollection As DRATATIXApplicationParameters
        Dim oCache As List(Of DRATATIXCachedApplicationParameter) = CacheManager.Provider.GetItem(Of List(Of DRATATIXCachedApplicationParameter))(GetCacheKey(organizationid, organizationunitid))
        If (Not oCache Is Nothing) Then
            oCollection = DirectCast(GetCollectionReadOnly(context, NamespaceEnum.CommunityInfo, "DRATATIXApplicationParameters"), DRATATIXApplicationParameters)

            oCollection.Filter.Add("OrganizationId", organizationid)
            oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
            oCollection.Filter.Add("Subsystem", subsystem)
            oCollection.Filter.Add("ParameterName", parametername)
            ' With no ActiveFlag filter, the refreshed row is kept as long as it still exists. A
            ' deleted row yields zero rows and is simply removed.
            oCollection.Fill()

            _logger.Debug(context, $"Collection count after {NameOf(oCollection)}.{NameOf(oCollection.Fill)} is {oCollection.Count}")

            ' A copied list is modified, so the previously stored list is not changed while other
            ' threads may be reading it.
            oCache = New List(Of DRATATIXCachedApplicationParameter)(oCache)
            ' Drops the old entries with the lookup's case-insensitive match before the fresh rows
            ' are appended, so a still-present parameter ends up with one entry rather than two.
            oCache.RemoveAll(Function(x) String.Equals(x.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.Subsystem, subsystem, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.ParameterName, parametername, StringComparison.InvariantCultureIgnoreCase))

            oCache = UpdateList(oCache, oCollection)

            ' The updated copy replaces the stored list under the same key.
            CacheManager.Provider.AddItem(GetCacheKey(organizationid, organizationunitid), oCache)
        End If
        _logger.Debug(context, "Exiting DRATATIXCachedApplicationParameter.RefreshCachedData")
    End Sub

End Class
#End Region

End Namespace
