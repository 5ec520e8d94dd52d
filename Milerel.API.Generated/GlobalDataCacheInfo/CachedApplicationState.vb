' Caches the active application states of each country as a list of plain copies sorted by
' description, one cache entry per country code. A read that finds no entry takes one shared lock,
' checks again and runs FillData. FillData queries that country's active rows, copies them through
' UpdateList and stores the list under the key from GetCacheKey. The single-state lookup searches
' that same list, and ClearCachedData drops the key so the next read reloads it. RefreshCachedData
' swaps one state's entry in a list that is already cached, without reloading the whole country.
Imports Milerel.Logging

Namespace GlobalDataCacheInfo
<Serializable()>
Public Class CachedApplicationState

    ''' <summary>
    ''' Each country gets its own key, e.g. "US" gives
    ''' "GlobalDataCacheInfo.CachedApplicationState.US". Fill, read, clear and refresh must all
    ''' build the key here so that they address the same entry.
    ''' </summary>
    Private Shared Function GetCacheKey(ByVal countrycode As String) As String
        Return String.Format("GlobalDataCacheInfo.CachedApplicationState.{0}", countrycode)
    End Function

#Region " Properties "

    Public Property StateCode As String

    Public Property StateDescription As String

    Public Property CountryCode As String

#End Region

#Region " Data Fill And Refresh Functions "
    ''' <summary>
    ''' One lock object serves every country code, so fills for different countries also wait on
    ''' each other.
    ''' </summary>
    Private Shared ReadOnly DataFillLock As New Object
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Called only from inside DataFillLock by the GetCachedData overloads. It stores whatever the
    ''' query returns, so a country with no active states gets an empty list under its key.
    ''' </summary>
    Private Shared Sub FillData(ByVal context As Core.BusinessContext, ByVal countrycode As String)
        _logger.Debug(context, "Executing CachedApplicationState.FillData")
        Dim oCollection As ApplicationInfo.ApplicationStates
        Dim oList As New List(Of CachedApplicationState)

        oCollection = GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationStates")
        oCollection.Filter.Add("CountryCode", countrycode)
        ' Only rows with ActiveFlag "Y" are loaded, so neither lookup can return an inactive
        ' state.
        oCollection.Filter.Add("ActiveFlag", TIMSS.Enumerations.QueryOperatorEnum.Equal, "Y")
        oCollection.Fill()
        _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
        oList = UpdateList(oList, oCollection)
        CacheManager.Provider.AddItem(Of List(Of CachedApplicationState))(GetCacheKey(countrycode), oList)
        _logger.Debug(context, "Exiting CachedApplicationState.FillData")
    End Sub

    ''' <summary>
    ''' Appends a copy of each fetched row to cacheList and returns a newly built list sorted by
    ''' StateDescription. Callers must keep the return value, since OrderBy/ToList does not sort the
    ''' input list in place. A Nothing input comes back as Nothing and the collection is not read.
    ''' </summary>
    Private Shared Function UpdateList(ByVal cacheList As List(Of CachedApplicationState), ByVal oCollection As ApplicationInfo.ApplicationStates) As List(Of CachedApplicationState)
        _logger.Debug(oCollection.BusinessContext, "Executing CachedApplicationState.UpdateList")
        If cacheList IsNot Nothing Then
            Dim oItem As ApplicationInfo.ApplicationState
            Dim oCacheItem As CachedApplicationState
            For Each oItem In oCollection
                oCacheItem = New CachedApplicationState
                oCacheItem.StateCode = oItem.StateCode
                oCacheItem.StateDescription = oItem.StateDescription
                oCacheItem.CountryCode = oItem.CountryCode
                cacheList.Add(oCacheItem)
            Next
            ' OrderBy is stable, so states with equal descriptions keep their current order:
            ' entries already in the list first, then new rows in fetch order.
            cacheList = cacheList.OrderBy(Function(c) c.StateDescription).ToList()
        End If
        Return cacheList
    End Function
#End Region

#Region " Cache Get,Remove and Refresh functions "
    ''' <summary>
    ''' Entity: ApplicationInfo.ApplicationState
    ''' Method: GetCachedData
    ''' Purpose: Get Repeating Data From Web Cache 
    ''' </summary>
    Public Shared Function GetCachedData(context As Core.BusinessContext, countrycode As String) As List(Of CachedApplicationState)
        Dim listOfCachedState As List(Of CachedApplicationState)
        _logger.Debug(context, "Executing CachedApplicationState.GetCachedData")

        ' The test outside the lock skips locking once the entry exists. The repeat test inside
        ' the lock stops a thread that was waiting from filling again after another thread has
        ' just filled.
        If Not CacheManager.Provider.Exists(Of List(Of CachedApplicationState))(GetCacheKey(countrycode)) Then
            SyncLock DataFillLock
                If Not CacheManager.Provider.Exists(Of List(Of CachedApplicationState))(GetCacheKey(countrycode)) Then
                    FillData(context, countrycode)
                End If
            End SyncLock
        End If
        ' Read after the lock is released, so it returns whatever is stored under the key at that
        ' moment.
        listOfCachedState = CacheManager.Provider.GetItem(Of List(Of CachedApplicationState))(GetCacheKey(countrycode))
        Return listOfCachedState
    End Function

    Public Shared Function GetCachedData(context As Core.BusinessContext, countrycode As String, statecode As String) As CachedApplicationState
        Dim cachedItem As CachedApplicationState
        _logger.Debug(context, "Executing CachedApplicationState.GetCachedData")
        ' Reads the list first and locks only when nothing came back. The re-read inside the lock
        ' picks up a list that another thread may have stored while this one waited.
        Dim cacheList As List(Of CachedApplicationState) = CacheManager.Provider.GetItem(Of List(Of CachedApplicationState))(GetCacheKey(countrycode))
        If cacheList Is Nothing Then
            SyncLock DataFillLock
                If Not CacheManager.Provider.Exists(Of List(Of CachedApplicationState))(GetCacheKey(countrycode)) Then
                    FillData(context, countrycode)
                End If
                cacheList = CacheManager.Provider.GetItem(Of List(Of CachedApplicationState))(GetCacheKey(countrycode))
            End SyncLock
        End If
        ' Both codes match without regard to case, so "ca" finds "CA". Returns Nothing when no
        ' active state in the list matches.
        cachedItem = cacheList _
                     .FirstOrDefault(Function(s) String.Equals(s.CountryCode, countrycode, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                              String.Equals(s.StateCode, statecode, StringComparison.InvariantCultureIgnoreCase))
        Return cachedItem
    End Function

    ''' <summary>
    ''' Entity: ApplicationInfo.ApplicationState
    ''' Method: ClearCachedData
    ''' Purpose: Clear The Data From Web Cache 
    ''' </summary>
    Public Shared Sub ClearCachedData(context As Core.BusinessContext, countrycode As String)
        _logger.Debug(context, "Executing CachedApplicationState.ClearCachedData")
        ' After removal, the next GetCachedData call for this country runs FillData again.
        CacheManager.Provider.RemoveItem(GetCacheKey(countrycode))
    End Sub

    ''' <summary>
    ''' Does nothing when the country's list is not cached; the next read then loads the whole list,
    ''' including this state.
    ''' </summary>
    Public Shared Sub RefreshCachedData(context As Core.BusinessContext, countrycode As String, statecode As String)
        Dim oCollection As ApplicationInfo.ApplicationStates
        Dim oList As List(Of CachedApplicationState)
        _logger.Debug(context, "Entering CachedApplicationState.RefreshCachedData")
        oList = CacheManager.Provider.GetItem(Of List(Of CachedApplicationState))(GetCacheKey(countrycode))
        If oList IsNot Nothing Then
            oCollection = GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationStates")
            oCollection.Filter.Add("CountryCode", countrycode)
            oCollection.Filter.Add("StateCode", statecode)
            oCollection.Filter.Add("ActiveFlag", TIMSS.Enumerations.QueryOperatorEnum.Equal, "Y")
            oCollection.Fill()
            _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
            ' RemoveAll works on a new list built from the fetched one, so the list instance read
            ' from the cache is not edited in place.
            oList = New List(Of CachedApplicationState)(oList)
            ' The old entry is removed before the fetched rows are appended. A state that is now
            ' inactive or gone therefore drops out, and an updated state appears once instead of
            ' twice.
            oList.RemoveAll(Function(s) String.Equals(s.CountryCode, countrycode, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                        String.Equals(s.StateCode, statecode, StringComparison.InvariantCultureIgnoreCase))
            oList = UpdateList(oList, oCollection)
            ' Stores the rebuilt list, which UpdateList has sorted by description again, in place
            ' of the old entry under the same key.
            CacheManager.Provider.AddItem(Of List(Of CachedApplicationState))(GetCacheKey(countrycode), oList)
        End If
        _logger.Debug(context, "Exiting CachedApplicationState.RefreshCachedData")
    End Sub
#End Region

End Class
End Namespace
