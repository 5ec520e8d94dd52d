' Keeps a list of rate structure records for each organization and unit pair in the shared cache,
' loading it on first request and ordering it by SortOrder. Both GetCachedData overloads check the
' cache under a double-checked lock, call FillData to query the RateStructures collection for the
' pair, and turn its rows into CachedRateStructure copies through UpdateList. The single-item
' overload then picks one entry by case-insensitive match. ClearCachedData drops a pair's whole
' list, while RefreshCachedData re-queries one rate structure and splices it into a list that is
' already cached. Every method reaches the cache through the key built by GetCacheKey.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.API.Generated.ProductInfo
Imports Milerel.Logging
Imports TIMSS

Namespace GlobalDataCacheInfo
<Serializable()>
Public Class CachedRateStructure

    ''' <summary>
    ''' A single lock shared by every organization and unit pair, so fills for different pairs also
    ''' wait on each other.
    ''' </summary>
    Private Shared ReadOnly DataFillLock = New Object()
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
    Public Property CanPurchaseMemberProductsFlag As Boolean
    Public Property DefaultStructureFlag As Boolean
    Public Property Description As String
    Public Property MemberPriceFlag As Boolean
    Public Property RateStructure As String
    Public Property SortOrder As Integer
    Public Property OrganizationId As String
    Public Property OrganizationUnitId As String

    ''' <summary>
    ''' Organization "A" and unit "B" give "GlobalDataCacheInfo.CachedRateStructure.A.B". The
    ''' lookups below match ids case-insensitively, but the key keeps the case it is given, so "a"
    ''' and "A" produce separate cache entries.
    ''' </summary>
    Private Shared Function GetCacheKey(ByVal organizationid As String, ByVal organizationunitid As String) As String
        Return String.Format("GlobalDataCacheInfo.CachedRateStructure.{0}.{1}", organizationid, organizationunitid)
    End Function

    ''' <summary>
    ''' Callers run this while holding DataFillLock. It stores the whole sorted list for the pair,
    ''' and an empty query result is stored as an empty list.
    ''' </summary>
    Private Shared Sub FillData(ByVal context As BusinessContext, ByVal organizationid As String, ByVal organizationunitid As String)
        _logger.Debug(context, "Executing CachedRateStructure.FillData")

        Dim oCollection As RateStructures
        Dim cacheList As New List(Of CachedRateStructure)()


        oCollection = GetCollectionReadOnly(context, Enumerations.NamespaceEnum.ProductInfo, "RateStructures")

        ' Restricts the query to the requested pair, so each cached list holds only that pair's
        ' rows.
        oCollection.Filter.Add("OrganizationId", organizationid)
        oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
        oCollection.Fill()

        _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

        cacheList = UpdateList(cacheList, oCollection)

        CacheManager.Provider.AddItem(GetCacheKey(organizationid, organizationunitid), cacheList)
        _logger.Debug(context, "Exiting CachedRateStructure.FillData")
    End Sub

    ''' <summary>
    ''' Copies each row into a new CachedRateStructure, appends it to the given list, then returns a
    ''' new list ordered by SortOrder. OrderBy is stable, so rows with equal SortOrder keep their
    ''' order. For example, existing entries 1 and 3 plus a refreshed 2 come back as 1, 2, 3. A list
    ''' of Nothing is returned as Nothing with no rows added.
    ''' </summary>
    Private Shared Function UpdateList(ByVal cacheList As List(Of CachedRateStructure), ByVal oCollection As RateStructures) As List(Of CachedRateStructure)
        _logger.Debug(oCollection.BusinessContext, "Executing CachedRateStructure.UpdateList")
        Dim oItem As CachedRateStructure

        If cacheList IsNot Nothing Then
            For Each o As ProductInfo.RateStructure In oCollection
                oItem = New CachedRateStructure
                oItem.CanPurchaseMemberProductsFlag = o.CanPurchaseMemberProductsFlag
                oItem.DefaultStructureFlag = o.DefaultStructureFlag
                oItem.Description = o.Description
                oItem.MemberPriceFlag = o.MemberPriceFlag
                oItem.RateStructure = o.RateStructure
                oItem.SortOrder = o.SortOrder
                oItem.OrganizationId = o.OrganizationId
                oItem.OrganizationUnitId = o.OrganizationUnitId
                cacheList.Add(oItem)
            Next
            cacheList = cacheList.OrderBy(Function(c) c.SortOrder).ToList()
        End If

        Return cacheList
    End Function

    Public Shared Function GetCachedData(ByVal context As BusinessContext, ByVal organizationid As String, ByVal organizationunitid As String) As List(Of CachedRateStructure)
        _logger.Debug(context, "Executing CachedRateStructure.GetCachedData")
        ' The outer test skips the lock when the list is cached. The inner test stops a thread
        ' that waited on the lock from filling again after another thread already did.
        If Not CacheManager.Provider.Exists(Of List(Of CachedRateStructure))(GetCacheKey(organizationid, organizationunitid)) Then
            SyncLock DataFillLock
                If Not CacheManager.Provider.Exists(Of List(Of CachedRateStructure))(GetCacheKey(organizationid, organizationunitid)) Then
                    FillData(context, organizationid, organizationunitid)
                End If
            End SyncLock
        End If

        Return CacheManager.Provider.GetItem(Of List(Of CachedRateStructure))(GetCacheKey(organizationid, organizationunitid))
    End Function

    ''' <summary>
    ''' Returns the entry whose organization, unit and rate structure match the arguments, ignoring
    ''' case. It returns Nothing when no entry matches or no list could be obtained.
    ''' </summary>
    Public Shared Function GetCachedData(ByVal context As BusinessContext, ByVal organizationid As String, ByVal organizationunitid As String, ByVal ratestructure As String) As CachedRateStructure
        Dim oItem As CachedRateStructure
        _logger.Debug(context, "Executing CachedRateStructure.GetCachedData")
        If Not CacheManager.Provider.Exists(Of List(Of CachedRateStructure))(GetCacheKey(organizationid, organizationunitid)) Then
            SyncLock DataFillLock
                If Not CacheManager.Provider.Exists(Of List(Of CachedRateStructure))(GetCacheKey(organizationid, organizationunitid)) Then
                    FillData(context, organizationid, organizationunitid)
                End If
            End SyncLock
        End If

        Dim cacheList As List(Of CachedRateStructure) = CacheManager.Provider.GetItem(Of List(Of CachedRateStructure))(GetCacheKey(organizationid, organizationunitid))
        ' Covers the list vanishing between the Exists check and GetItem by asking the list
        ' overload to load it again.
        If cacheList Is Nothing Then
            cacheList = GetCachedData(context, organizationid, organizationunitid)
        End If
        If cacheList IsNot Nothing Then
            ' If several entries match, the first in SortOrder order wins.
            oItem = cacheList _
                        .FirstOrDefault(Function(f) String.Equals(f.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                                String.Equals(f.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                                String.Equals(f.RateStructure, ratestructure, StringComparison.InvariantCultureIgnoreCase))
        End If

        Return oItem
    End Function

    Public Shared Sub ClearCachedData(ByVal context As BusinessContext, ByVal organizationid As String, ByVal organizationunitid As String)
        _logger.Debug(context, "Executing CachedRateStructure.ClearCachedData")
        CacheManager.Provider.RemoveItem(GetCacheKey(organizationid, organizationunitid))
    End Sub

    ''' <summary>
    ''' Acts only on a pair that is already cached. Otherwise nothing happens, and the next
    ''' GetCachedData call loads the whole pair.
    ''' </summary>
    Public Shared Sub RefreshCachedData(ByVal context As BusinessContext, ByVal organizationid As String, ByVal organizationunitid As String, ByVal ratestructure As String)
        _logger.Debug(context, "Entering CachedRateStructure.RefreshCachedData")
        Dim oCollection As RateStructures
        Dim cacheList As List(Of CachedRateStructure)
        cacheList = CacheManager.Provider.GetItem(Of List(Of CachedRateStructure))(GetCacheKey(organizationid, organizationunitid))
        If cacheList IsNot Nothing Then
            oCollection = GetCollectionReadOnly(context, Enumerations.NamespaceEnum.ProductInfo, "RateStructures")

            oCollection.Filter.Add("OrganizationId", organizationid)
            oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
            oCollection.Filter.Add("RateStructure", ratestructure)
            oCollection.Fill()

            _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

            ' Works on a new copy, so the list object returned by GetItem is not modified in
            ' place.
            cacheList = New List(Of CachedRateStructure)(cacheList)
            ' Drops the old entries before the fresh rows are added. If the rate structure no
            ' longer exists, the query returns no rows and the entry simply leaves the list.
            cacheList.RemoveAll(Function(f) String.Equals(f.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                               String.Equals(f.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                               String.Equals(f.RateStructure, ratestructure, StringComparison.InvariantCultureIgnoreCase))

            cacheList = UpdateList(cacheList, oCollection)

            ' Stores the merged, re-sorted list back under the same key.
            CacheManager.Provider.AddItem(GetCacheKey(organizationid, organizationunitid), cacheList)
        End If
        _logger.Debug(context, "Exiting CachedRateStructure.RefreshCachedData")
    End Sub
End Class
End Namespace
