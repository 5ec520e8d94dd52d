' Caches application subcodes as lists of plain copies sorted by DisplayOrder, one cache entry per
' combination of code, subsystem and type. A read that finds no entry takes one shared lock,
' checks again and runs FillData. FillData queries the active rows for that combination, copies
' them through UpdateList and stores the list under the key from GetCacheKey. The single-subcode
' lookup searches that list, and ClearCachedData drops the key so the next read reloads it.
' RefreshCachedData swaps the entries for one subcode in a list that is already cached, without
' reloading the rest.
Imports Milerel.Logging

Namespace GlobalDataCacheInfo
<Serializable()>
Public Class CachedApplicationSubCode

    ''' <summary>
    ''' The three values are joined with dots in code, subsystem, type order. For example, "A", "B",
    ''' "C" gives "GlobalDataCacheInfo.CachedApplicationSubCode.A.B.C". Every method must pass the
    ''' arguments in that same order to reach the same entry.
    ''' </summary>
    Private Shared Function GetCacheKey(ByVal code As String, ByVal subsystem As String, ByVal type As String) As String
        Return String.Format("GlobalDataCacheInfo.CachedApplicationSubCode.{0}.{1}.{2}", code, subsystem, type)
    End Function

    ''' <summary>
    '''   CachedApplicationSubCode Constructor
    ''' </summary>
    Public Sub New()
    End Sub

#Region " Properties "

    Public Property AccessPointCode As String

    Public Property ActiveFlag As Boolean

    Public Property AvailableToWebFlag As Boolean

    Public Property Description As String

    Public Property DisplayOrder As Integer

    Public Property Option1 As String

    Public Property SubCode As String

    Public Property AutoPopulateFlag As Boolean

    Public Property Code As String

    Public Property Subsystem As String

    Public Property Type As String

#End Region

#Region " Data Fill And Refresh Functions "
    ''' <summary>
    ''' One lock object serves all code/subsystem/type combinations, so fills for different
    ''' combinations also wait on each other.
    ''' </summary>
    Private Shared ReadOnly DataFillLock As New Object
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Called only from inside DataFillLock by the GetCachedData overloads. It stores whatever the
    ''' query returns, so a combination with no active rows gets an empty list under its key.
    ''' </summary>
    Private Shared Sub FillData(ByVal context As Core.BusinessContext, ByVal code As String, ByVal subsystem As String, ByVal type As String)
        _logger.Debug(context, "Executing CachedApplicationSubCode.FillData")
        Dim oCollection As ApplicationInfo.ApplicationSubcodes
        Dim oList As New List(Of CachedApplicationSubCode)

        oCollection = GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationSubCodes")
        oCollection.Filter.Add("Code", code)
        oCollection.Filter.Add("Subsystem", subsystem)
        oCollection.Filter.Add("Type", type)
        ' Only rows with ActiveFlag "Y" are loaded, so neither lookup can return an inactive
        ' subcode.
        oCollection.Filter.Add("ActiveFlag", TIMSS.Enumerations.QueryOperatorEnum.Equal, "Y")
        oCollection.Fill()
        _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
        oList = UpdateList(oList, oCollection)
        CacheManager.Provider.AddItem(Of List(Of CachedApplicationSubCode))(GetCacheKey(code, subsystem, type), oList)
        _logger.Debug(context, "Exiting CachedApplicationSubCode.FillData")
    End Sub

    ''' <summary>
    ''' Appends a field-by-field copy of each fetched row to cacheList and returns a newly built
    ''' list ordered by DisplayOrder. Callers must keep the return value, since OrderBy/ToList
    ''' leaves the input list unsorted. A Nothing input is returned as Nothing and the collection is
    ''' not read.
    ''' </summary>
    Private Shared Function UpdateList(ByVal cacheList As List(Of CachedApplicationSubCode), ByVal oCollection As ApplicationInfo.ApplicationSubcodes) As List(Of CachedApplicationSubCode)
        _logger.Debug(oCollection.BusinessContext, "Executing CachedApplicationSubCode.UpdateList")
        If cacheList IsNot Nothing Then
            Dim oItem As ApplicationInfo.ApplicationSubcode
            Dim oCacheItem As CachedApplicationSubCode
            For Each oItem In oCollection
                oCacheItem = New CachedApplicationSubCode
                oCacheItem.AccessPointCode = oItem.AccessPointCode
                oCacheItem.ActiveFlag = oItem.ActiveFlag
                oCacheItem.AvailableToWebFlag = oItem.AvailableToWebFlag
                oCacheItem.Description = oItem.Description
                oCacheItem.DisplayOrder = oItem.DisplayOrder
                oCacheItem.Option1 = oItem.Option1
                oCacheItem.SubCode = oItem.Subcode
                oCacheItem.AutoPopulateFlag = oItem.AutoPopulateFlag
                oCacheItem.Code = oItem.Code
                oCacheItem.Subsystem = oItem.Subsystem
                oCacheItem.Type = oItem.Type
                cacheList.Add(oCacheItem)
            Next
            ' OrderBy is stable, so rows with the same DisplayOrder keep their current order:
            ' entries already in the list first, then new rows in fetch order. For example, orders
            ' 2, 1, 2 come out as 1, 2, 2, with the two 2s in their original order.
            cacheList = cacheList.OrderBy(Function(c) c.DisplayOrder).ToList()
        End If
        Return cacheList
    End Function
#End Region

#Region " Cache Get,Remove and Refresh functions "
    ''' <summary>
    ''' Entity: ApplicationInfo.ApplicationSubcode
    ''' Method: GetCachedData
    ''' Purpose: Get Repeating Data From Web Cache 
    ''' </summary>
    Public Shared Function GetCachedData(context As Core.BusinessContext, code As String, subsystem As String, type As String) As List(Of CachedApplicationSubCode)
        Dim listOfCachedApplicationSubCode As List(Of CachedApplicationSubCode)
        _logger.Debug(context, "Executing CachedApplicationSubCode.GetCachedData")

        ' The test outside the lock skips locking once the entry exists. The repeat test inside
        ' the lock stops a thread that was waiting from filling again after another thread has
        ' just filled.
        If Not CacheManager.Provider.Exists(Of List(Of CachedApplicationSubCode))(GetCacheKey(code, subsystem, type)) Then
            SyncLock DataFillLock
                If Not CacheManager.Provider.Exists(Of List(Of CachedApplicationSubCode))(GetCacheKey(code, subsystem, type)) Then
                    FillData(context, code, subsystem, type)
                End If
            End SyncLock
        End If
        ' Read after the lock is released, so it returns whatever is stored under the key at that
        ' moment.
        listOfCachedApplicationSubCode = CacheManager.Provider.GetItem(Of List(Of CachedApplicationSubCode))(GetCacheKey(code, subsystem, type))
        Return listOfCachedApplicationSubCode
    End Function

    Public Shared Function GetCachedData(context As Core.BusinessContext, code As String, subsystem As String, type As String, subcode As String) As CachedApplicationSubCode
        Dim cachedItem As CachedApplicationSubCode
        _logger.Debug(context, "Executing CachedApplicationSubCode.GetCachedData")
        ' Reads the list first and locks only when nothing came back. The re-read inside the lock
        ' picks up a list that another thread may have stored while this one waited.
        Dim cacheList As List(Of CachedApplicationSubCode) = CacheManager.Provider.GetItem(Of List(Of CachedApplicationSubCode))(GetCacheKey(code, subsystem, type))
        If cacheList Is Nothing Then
            SyncLock DataFillLock
                If Not CacheManager.Provider.Exists(Of List(Of CachedApplicationSubCode))(GetCacheKey(code, subsystem, type)) Then
                    FillData(context, code, subsystem, type)
                End If
                cacheList = CacheManager.Provider.GetItem(Of List(Of CachedApplicationSubCode))(GetCacheKey(code, subsystem, type))
            End SyncLock
        End If
        ' All four fields must match without regard to case. Subsystem, type and code are already
        ' fixed by the key, so in practice the subcode decides the match. Returns the first
        ' matching entry in DisplayOrder, or Nothing if none matches.
        cachedItem = cacheList _
                     .FirstOrDefault(Function(s) String.Equals(s.Subsystem, subsystem, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                                 String.Equals(s.Type, type, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                                 String.Equals(s.Code, code, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                                 String.Equals(s.SubCode, subcode, StringComparison.InvariantCultureIgnoreCase))
        Return cachedItem
    End Function

    ''' <summary>
    ''' Entity: ApplicationInfo.ApplicationSubcode
    ''' Method: ClearCachedData
    ''' Purpose: Clear The Data From Web Cache 
    ''' </summary>
    Public Shared Sub ClearCachedData(context As Core.BusinessContext, code As String, subsystem As String, type As String)
        _logger.Debug(context, "Executing CachedApplicationSubCode.ClearCachedData")
        ' After removal, the next GetCachedData call for this combination runs FillData again.
        CacheManager.Provider.RemoveItem(GetCacheKey(code, subsystem, type))
    End Sub

    ''' <summary>
    ''' Does nothing when the list for this combination is not cached; the next read then loads it
    ''' in full, including this subcode.
    ''' </summary>
    Public Shared Sub RefreshCachedData(context As Core.BusinessContext, code As String, subsystem As String, type As String, subcode As String)
        Dim oCollection As ApplicationInfo.ApplicationSubcodes
        Dim oList As List(Of CachedApplicationSubCode)
        _logger.Debug(context, "Entering CachedApplicationSubCode.RefreshCachedData")
        oList = CacheManager.Provider.GetItem(Of List(Of CachedApplicationSubCode))(GetCacheKey(code, subsystem, type))
        If oList IsNot Nothing Then
            oCollection = GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationSubCodes")
            oCollection.Filter.Add("Subsystem", subsystem)
            oCollection.Filter.Add("Type", type)
            oCollection.Filter.Add("Code", code)
            ' The extra SubCode filter narrows the query to the one subcode being refreshed, so
            ' the rest of the cached list is kept as it is.
            oCollection.Filter.Add("SubCode", subcode)
            oCollection.Filter.Add("ActiveFlag", TIMSS.Enumerations.QueryOperatorEnum.Equal, "Y")
            oCollection.Fill()
            _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
            ' RemoveAll works on a new list built from the fetched one, so the list instance read
            ' from the cache is not edited in place.
            oList = New List(Of CachedApplicationSubCode)(oList)
            ' Removes every cached entry for this subcode before the fetched rows are appended. A
            ' subcode that is now inactive or gone therefore drops out, and a changed one is not
            ' listed twice.
            oList.RemoveAll(Function(s) String.Equals(s.Subsystem, subsystem, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                        String.Equals(s.Type, type, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                        String.Equals(s.Code, code, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                        String.Equals(s.SubCode, subcode, StringComparison.InvariantCultureIgnoreCase))
            ' UpdateList sorts the rebuilt list by DisplayOrder again, so a subcode whose
            ' DisplayOrder changed moves to its new place.
            oList = UpdateList(oList, oCollection)
            ' Stores the rebuilt list in place of the old entry under the same key.
            CacheManager.Provider.AddItem(Of List(Of CachedApplicationSubCode))(GetCacheKey(code, subsystem, type), oList)
        End If
        _logger.Debug(context, "Exiting CachedApplicationSubCode.RefreshCachedData")
    End Sub
#End Region

End Class
End Namespace
