' Keeps the full list of customer relationship types in the shared cache under a single key. The
' rows come from the read-only CustomerRelationshipTypes collection and are copied into plain
' serializable objects. GetCachedData loads the list on first use through FillData, which fills
' the unfiltered collection and has UpdateList copy each row; the second overload picks one entry
' by display order. RefreshCachedData swaps in fresh rows for one display order inside an already
' cached list, and ClearCachedData removes the list so the next read reloads it.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace GlobalDataCacheInfo
''' <summary>
''' A detached copy of one relationship type row; lists of these are what the cache holds.
''' </summary>
<Serializable()>
Public Class CachedCustomerRelationshipType

    #Region "Properties"

    Public Property ActiveFlag As Boolean
    Public Property Description As String
    Public Property DisplayOrder As Integer
    Public Property EmploymentFlag As Boolean
    Public Property ForRecordType As String
    Public Property RelationshipType As String

    #End Region

    #Region "Static Methods"


    ''' <summary>
    ''' One lock guards every load of the single cached list, and the logger is shared by all the
    ''' static methods.
    ''' </summary>
    Private Shared ReadOnly DataFillLock As New Object, _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' The key is fixed and takes no parameters, so every caller shares one list of all
    ''' relationship types.
    ''' </summary>
    Private Shared Function GetCacheKey() As String
        Return "GlobalDataCacheInfo.CachedCustomerRelationshipType"
    End Function

    ''' <summary>
    ''' Fills the collection without a filter, so every row is copied. The list is stored even with
    ''' zero rows, and an empty list then counts as cached.
    ''' </summary>
    Private Shared Sub FillData(context As BusinessContext)
        _logger.Debug(context, "Executing CachedCustomerRelationshipType.FillData")
        Dim oCollection As CustomerInfo.CustomerRelationshipTypes
        Dim cacheList = New List(Of CachedCustomerRelationshipType)()

        oCollection = GetCollectionReadOnly(context, NamespaceEnum.CustomerInfo, "CustomerRelationshipTypes")
        oCollection.Fill()
        _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

        cacheList = UpdateList(cacheList, oCollection)

        CacheManager.Provider.AddItem(Of List(Of CachedCustomerRelationshipType))(GetCacheKey(), cacheList)
        _logger.Debug(context, "Exiting CachedCustomerRelationshipType.FillData")
    End Sub
    ''' <summary>
    ''' Appends a copy of each row to the given list and returns it; a Nothing list yields Nothing,
    ''' with nothing copied.
    ''' </summary>
    Private Shared Function UpdateList(cacheList As List(Of CachedCustomerRelationshipType), oCollection As CustomerInfo.CustomerRelationshipTypes) As List(Of CachedCustomerRelationshipType)
        _logger.Debug(oCollection.BusinessContext, "Executing CachedCustomerRelationshipType.UpdateList")
        Dim cacheItem As CachedCustomerRelationshipType
        If cacheList IsNot Nothing Then
            For Each item As CustomerInfo.CustomerRelationshipType In oCollection
                cacheItem = New CachedCustomerRelationshipType()
                cacheItem.ActiveFlag = item.ActiveFlag
                cacheItem.Description = item.Description
                cacheItem.DisplayOrder = item.DisplayOrder
                cacheItem.EmploymentFlag = item.EmploymentFlag
                cacheItem.ForRecordType = item.ForRecordType
                cacheItem.RelationshipType = item.RelationshipType
                cacheList.Add(cacheItem)
            Next
        End If

        Return cacheList
    End Function

    ''' <summary>
    ''' The outer Exists check skips the lock once the list is loaded, and the inner recheck keeps a
    ''' thread that waited on the lock from loading a second time.
    ''' </summary>
    Public Shared Function GetCachedData(context As BusinessContext) As List(Of CachedCustomerRelationshipType)
        _logger.Debug(context, "Executing CachedCustomerRelationshipType.GetCachedData")
        If Not CacheManager.Provider.Exists(Of List(Of CachedCustomerRelationshipType))(GetCacheKey()) Then
            SyncLock DataFillLock
                If Not CacheManager.Provider.Exists(Of List(Of CachedCustomerRelationshipType))(GetCacheKey()) Then
                    FillData(context)
                End If
            End SyncLock
        End If

        Return CacheManager.Provider.GetItem(Of List(Of CachedCustomerRelationshipType))(GetCacheKey())
    End Function

    ''' <summary>
    ''' Matches on display order by comparing the two integers as strings: 3 and 3 both become "3",
    ''' so this acts as plain equality. It returns the first match when several types share an
    ''' order, or Nothing when none matches.
    ''' </summary>
    Public Shared Function GetCachedData(context As BusinessContext, displayorder As Integer) As CachedCustomerRelationshipType
        _logger.Debug(context, "Executing CachedCustomerRelationshipType.GetCachedData")
        Dim output As CachedCustomerRelationshipType
        Dim cacheList As List(Of CachedCustomerRelationshipType) = CacheManager.Provider.GetItem(Of List(Of CachedCustomerRelationshipType))(GetCacheKey())
        If cacheList Is Nothing Then
            SyncLock DataFillLock
                If Not CacheManager.Provider.Exists(Of List(Of CachedCustomerRelationshipType))(GetCacheKey()) Then
                    FillData(context)
                End If
                ' Read again under the lock, since FillData or another thread may have just stored
                ' the list.
                cacheList = CacheManager.Provider.GetItem(Of List(Of CachedCustomerRelationshipType))(GetCacheKey())
            End SyncLock
        End If

        output = cacheList.FirstOrDefault(Function(c) String.Equals(CStr(c.DisplayOrder), CStr(displayorder), StringComparison.InvariantCultureIgnoreCase))
        Return output
    End Function


    ''' <summary>
    ''' Drops the whole list, so the next GetCachedData call reloads it.
    ''' </summary>
    Public Shared Sub ClearCachedData(context As BusinessContext)
        _logger.Debug(context, "Executing CachedCustomerRelationshipType.ClearCachedData")
        CacheManager.Provider.RemoveItem(GetCacheKey())
    End Sub

    ''' <summary>
    ''' Does nothing unless the list is cached. Otherwise it refetches rows with the given display
    ''' order, removes cached entries with that order, appends the refetched rows to a new copy of
    ''' the list and stores it, all outside DataFillLock.
    ''' </summary>
    Public Shared Sub RefreshCachedData(context As BusinessContext, displayorder As Integer)
        _logger.Debug(context, "Entering CachedCustomerRelationshipType.RefreshCachedData")
        Dim oCollection As CustomerInfo.CustomerRelationshipTypes
        Dim cacheList As List(Of CachedCustomerRelationshipType) = CacheManager.Provider.GetItem(Of List(Of CachedCustomerRelationshipType))(GetCacheKey())
        If cacheList IsNot Nothing Then
            oCollection = GetCollectionReadOnly(context, NamespaceEnum.CustomerInfo, "CustomerRelationshipTypes")
            ' The filter value is the string form of the display order, matching how the lookup
            ' and removal compare it.
            oCollection.Filter.Add("DisplayOrder", CStr(displayorder))
            oCollection.Fill()
            _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
            cacheList = New List(Of CachedCustomerRelationshipType)(cacheList)
            cacheList.RemoveAll(Function(c) String.Equals(CStr(c.DisplayOrder), CStr(displayorder), StringComparison.InvariantCultureIgnoreCase))
            cacheList = UpdateList(cacheList, oCollection)
            CacheManager.Provider.AddItem(Of List(Of CachedCustomerRelationshipType))(GetCacheKey(), cacheList)
        End If
        _logger.Debug(context, "Exiting CachedCustomerRelationshipType.RefreshCachedData")
    End Sub

    #End Region

End Class
End Namespace
