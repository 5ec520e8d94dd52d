' Keeps a read-only, in-memory copy of EFT bank draft schedule rows in the shared cache provider,
' with one list per organization and organization unit. GetCachedData loads a unit's rows on first
' use through FillData. FillData filters the database collection and passes it to UpdateList,
' which copies each row into a detached CachedDRATATIXEftBankDraftSchedule, then stores the list
' under GetCacheKey. The overload that takes a draft date searches that list for one entry.
' ClearCachedData drops a unit's list, and RefreshCachedData replaces only one draft date's rows
' in a list that is already cached.
Imports Milerel.API.Core
Imports TIMSSE = TIMSS.Enumerations
Imports Milerel.API.Generated.CommunityInfo
Imports Milerel.Logging

Namespace GlobalDataCacheInfo
    ''' <summary>
    ''' Marked serializable so the lists of these objects can be serialized if the cache provider
    ''' stores items that way.
    ''' </summary>
    <Serializable>
    Public Class CachedDRATATIXEftBankDraftSchedule
        ''' <summary>
        ''' Plain copies of the source row's columns, set one by one in UpdateList, so a cached
        ''' object holds no reference to the database row.
        ''' </summary>
        Public Property CmtCutOffDate As System.DateTime
        Public Property CmtDraftDate As System.DateTime
        Public Property CmtUseWithPmtCalcFlag As System.Boolean
        Public Property OrganizationId As System.String
        Public Property OrganizationUnitId As System.String

        ''' <summary>
        ''' One lock shared by every organization unit: first loads of different units wait on each
        ''' other, and it keeps two GetCachedData callers from filling the same key at once.
        ''' </summary>
        Private Shared ReadOnly DataFillLock As New Object()
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Each organization unit gets its own entry. For example, "A" and "B" give
        ''' "GlobalDataCacheInfo.CachedDRATATIXEftBankDraftSchedule.A.B". The ids go in exactly as
        ''' passed, so "a" and "A" make separate entries, even though the lookups below ignore case.
        ''' </summary>
        Private Shared Function GetCacheKey(ByVal organizationid As System.String, ByVal organizationunitid As System.String) As String
            ' return the cache key that can be used to identify items in the cache
            Return String.Format("GlobalDataCacheInfo.CachedDRATATIXEftBankDraftSchedule.{0}.{1}", organizationid, organizationunitid)
        End Function

        ''' <summary>
        ''' Callers reach this only inside DataFillLock, after a second check that the key is
        ''' absent, so a unit's rows are read from the database once until the entry is cleared.
        ''' </summary>
        Private Shared Sub FillData(ByVal context As BusinessContext, ByVal organizationid As System.String, ByVal organizationunitid As System.String)
            _logger.Debug(context, "Executing CachedDRATATIXEftBankDraftSchedule.FillData")

            ' create and fill objects for caching
            Dim oCollection As DrataTixEftBankDraftSchedules
            ' Starts empty rather than Nothing because UpdateList only adds to a list that exists;
            ' if the unit has no rows, an empty list is still stored.
            Dim cachedlist As New List(Of CachedDRATATIXEftBankDraftSchedule)

            ' fill the object collection from the database
            oCollection = [Global].GetCollectionReadOnly(context, TIMSSE.NamespaceEnum.CommunityInfo, "DrataTixEftBankDraftSchedules")
            ' Both filters narrow the read to the requested unit, which is why each key holds only
            ' that unit's rows.
            oCollection.Filter.Add("OrganizationId", organizationid)
            oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
            oCollection.Fill()
            _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

            ' update the cached list
            cachedlist = UpdateList(cachedlist, oCollection)

            ' Stored under the key built from the ids exactly as the caller passed them, the same
            ' key the getters use.
            [Global].CacheManager.Provider.AddItem(Of List(Of CachedDRATATIXEftBankDraftSchedule))(GetCacheKey(organizationid, organizationunitid), cachedlist)

            _logger.Debug(context, "Exiting CachedDRATATIXEftBankDraftSchedule.FillData")
        End Sub

        ''' <summary>
        ''' Appends one fresh copy per row of oCollection to cacheList and returns that same list.
        ''' It neither clears nor de-duplicates, so callers pass an empty list or one whose matching
        ''' rows were already removed. Given Nothing, it adds nothing and returns Nothing.
        ''' </summary>
        Private Shared Function UpdateList(ByVal cacheList As List(Of CachedDRATATIXEftBankDraftSchedule), ByVal oCollection As DrataTixEftBankDraftSchedules) As List(Of CachedDRATATIXEftBankDraftSchedule)
            _logger.Debug(oCollection.BusinessContext, "Executing CachedDRATATIXEftBankDraftSchedule.UpdateList")

            If cacheList IsNot Nothing Then
                Dim cached As CachedDRATATIXEftBankDraftSchedule

                For Each DrataTixEftBankDraftSchedule As DrataTixEftBankDraftSchedule In oCollection
                    cached = New CachedDRATATIXEftBankDraftSchedule()
                    cached.CmtCutOffDate = DrataTixEftBankDraftSchedule.CmtCutOffDate
                    cached.CmtDraftDate = DrataTixEftBankDraftSchedule.CmtDraftDate
                    cached.CmtUseWithPmtCalcFlag = DrataTixEftBankDraftSchedule.CmtUseWithPmtCalcFlag
                    cached.OrganizationId = DrataTixEftBankDraftSchedule.OrganizationId
                    cached.OrganizationUnitId = DrataTixEftBankDraftSchedule.OrganizationUnitId
                    cacheList.Add(cached)
                Next
            End If

            Return cacheList
        End Function

        ''' <summary>
        ''' Double-checked load: the first Exists test avoids the lock when the list is cached, and
        ''' the second, inside the lock, stops a thread that waited from filling again after another
        ''' thread finished. The list is then read back from the provider.
        ''' </summary>
        Public Shared Function GetCachedData(ByVal context As BusinessContext, ByVal organizationid As System.String, ByVal organizationunitid As System.String) As List(Of CachedDRATATIXEftBankDraftSchedule)
            _logger.Debug(context, "Executing CachedDRATATIXEftBankDraftSchedule.GetCachedData")

            If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedDRATATIXEftBankDraftSchedule))(GetCacheKey(organizationid, organizationunitid)) Then
                SyncLock DataFillLock
                    If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedDRATATIXEftBankDraftSchedule))(GetCacheKey(organizationid, organizationunitid)) Then
                        FillData(context, organizationid, organizationunitid)
                    End If
                End SyncLock
            End If

            Return [Global].CacheManager.Provider.GetItem(Of List(Of CachedDRATATIXEftBankDraftSchedule))(GetCacheKey(organizationid, organizationunitid))
        End Function

        ''' <summary>
        ''' Returns one schedule for a unit and draft date, loading the unit's list first if needed,
        ''' or Nothing when no row matches. Ids match ignoring case, so "org1" finds a row stored as
        ''' "ORG1". Dates are compared through CStr, so they match when their text forms are equal,
        ''' and the first matching row wins.
        ''' </summary>
        Public Shared Function GetCachedData(ByVal context As BusinessContext, ByVal organizationid As System.String, ByVal organizationunitid As System.String, ByVal cmtdraftdate As System.DateTime) As CachedDRATATIXEftBankDraftSchedule
            _logger.Debug(context, "Executing CachedDRATATIXEftBankDraftSchedule.GetCachedData")

            ' Locks only when this first read returns nothing, then reads again inside the lock so
            ' the search uses the list just filled.
            Dim cacheList As List(Of CachedDRATATIXEftBankDraftSchedule) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedDRATATIXEftBankDraftSchedule))(GetCacheKey(organizationid, organizationunitid))
            If cacheList Is Nothing Then
                SyncLock DataFillLock
                    If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedDRATATIXEftBankDraftSchedule))(GetCacheKey(organizationid, organizationunitid)) Then
                        FillData(context, organizationid, organizationunitid)
                    End If
                    cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedDRATATIXEftBankDraftSchedule))(GetCacheKey(organizationid, organizationunitid))
                End SyncLock
            End If

            'Filter system can be used but currently the getcacheddata with one parameter is performing LINQ queries against the cached list
            Return cacheList.FirstOrDefault(
                Function(cachedData) String.Equals(cachedData.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                     String.Equals(cachedData.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                     String.Equals(CStr(cachedData.CmtDraftDate), CStr(cmtdraftdate), StringComparison.InvariantCultureIgnoreCase))
        End Function

        ''' <summary>
        ''' Removes only this unit's list. The next GetCachedData for the same ids reloads it, and
        ''' RefreshCachedData does nothing until then.
        ''' </summary>
        Public Shared Sub ClearCachedData(ByVal context As BusinessContext, ByVal organizationid As System.String, ByVal organizationunitid As System.String)
            _logger.Debug(context, "Executing CachedDRATATIXEftBankDraftSchedule.ClearCachedData")

            [Global].CacheManager.Provider.RemoveItem(GetCacheKey(organizationid, organizationunitid))
        End Sub

        ''' <summary>
        ''' Re-reads one draft date's rows for a unit and swaps them into the cached list, leaving
        ''' the other dates as they are. When the unit's list is not cached it reads nothing, so a
        ''' refresh never causes a full load.
        ''' </summary>
        Public Shared Sub RefreshCachedData(ByVal context As BusinessContext, ByVal organizationid As System.String, ByVal organizationunitid As System.String, ByVal cmtdraftdate As System.DateTime)
            _logger.Debug(context, "Entering CachedDRATATIXEftBankDraftSchedule.RefreshCachedData")

            ' refreshes the cache. If the ClearCachedData method was executed then the list is not in the cache and
            ' no refresh occurs. If this method is called then we assume that the PK values are available to us which
            ' are passed in as parameters.
            Dim cachedList As List(Of CachedDRATATIXEftBankDraftSchedule) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedDRATATIXEftBankDraftSchedule))(GetCacheKey(organizationid, organizationunitid))

            If cachedList IsNot Nothing Then
                ' get the information that will be used to refresh the list from the database. This will be an instantiated
                ' collection that is already loaded
                Dim oCollection As DrataTixEftBankDraftSchedules = [Global].GetCollectionReadOnly(context, TIMSSE.NamespaceEnum.CommunityInfo, "DrataTixEftBankDraftSchedules")
                oCollection.Filter.Add("OrganizationId", organizationid)
                oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
                ' The date goes into the filter as its CStr text, the same form the removal below
                ' compares.
                oCollection.Filter.Add("CmtDraftDate", CStr(cmtdraftdate))
                oCollection.Fill()
                _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

                ' logic for refreshing a single item
                cachedList = New List(Of CachedDRATATIXEftBankDraftSchedule)(cachedList)
                ' Works on a copy so the list object read from the cache is left unchanged. This
                ' removes every row for this unit and date. If the database no longer has such a
                ' row, that date drops out of the list; if it has several, UpdateList adds all of
                ' them back.
                cachedList.RemoveAll(Function(c) String.Equals(c.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                         String.Equals(c.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                         String.Equals(CStr(c.CmtDraftDate), CStr(cmtdraftdate), StringComparison.InvariantCultureIgnoreCase))

                ' add back the missing items
                cachedList = UpdateList(cachedList, oCollection)
                ' Storing the new list under the unit's key makes the refreshed rows visible to
                ' later lookups.
                [Global].CacheManager.Provider.AddItem(Of List(Of CachedDRATATIXEftBankDraftSchedule))(GetCacheKey(organizationid, organizationunitid), cachedList)

            End If

            _logger.Debug(context, "Exiting CachedDRATATIXEftBankDraftSchedule.RefreshCachedData")
        End Sub

    End Class

End Namespace
