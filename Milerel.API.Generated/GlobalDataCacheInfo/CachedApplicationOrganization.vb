#Region "References"
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports Milerel.API.Core
Imports Milerel.API.Generated.ApplicationInfo
Imports Milerel.DataAdapters
Imports TIMSS.Enumerations
Imports Milerel.Common
Imports TIMSS.Shared
Imports Milerel.Logging


#End Region

Namespace GlobalDataCacheInfo

<Serializable>
Public Class CachedApplicationOrganization

#Region "Private data members"

    ''' <summary>
    ''' One lock shared by both GetCachedData overloads. It only guards filling; clear and refresh
    ''' do not take it.
    ''' </summary>
    Private Shared ReadOnly DataFillLock As New Object

    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger


#End Region

#Region "Properties"
    Public Property CurrencyCode As String

    Public Property DefaultCountryCode As String

    Public Property DefaultCreditTerms As String

    Public Property OrganizationId As String

    Public Property OrganizationName As String

    Public Property GLCloseDate As DateTime

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' The whole list is cached as a single entry under this one key.
    ''' </summary>
    Private Shared Function GetCacheKey() As String
        Return "GlobalDataCacheInfo.CachedApplicationOrganization"
    End Function

    Private Shared Sub FillData(context As BusinessContext)
        _logger.Debug(context, "Executing CachedApplicationOrganization.FillData")
        Dim oCollection As ApplicationOrganizations
        Dim lstResult As New List(Of CachedApplicationOrganization)

        'Create and fill the collection
        oCollection = GetCollectionReadOnly(context, NamespaceEnum.TIMSS, "ApplicationOrganizations")
        ' No filter is set, so every organization is loaded.
        oCollection.Fill()
        _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

        'add entries to cache 
        lstResult = UpdateList(lstResult, oCollection)

        CacheManager.Provider.AddItem(GetCacheKey(), lstResult)

        _logger.Debug(context, "Exiting CachedApplicationOrganization.FillData")

    End Sub

    Private Shared Function UpdateList(cacheList As List(Of CachedApplicationOrganization), oCollection As ApplicationOrganizations) As List(Of CachedApplicationOrganization)
        _logger.Debug(oCollection.BusinessContext, "Executing CachedApplicationOrganization.UpdateList")
        ' A Nothing list comes back as Nothing and nothing is added.
        If (cacheList IsNot Nothing) Then
            For Each oItem As ApplicationOrganization In oCollection
                Dim itm = New CachedApplicationOrganization()
                itm.CurrencyCode = oItem.CurrencyCode
                itm.DefaultCountryCode = oItem.DefaultCountryCode
                itm.DefaultCreditTerms = oItem.DefaultCreditTerms
                itm.OrganizationId = oItem.OrganizationId
                itm.OrganizationName = oItem.OrganizationName
                itm.GLCloseDate = oItem.GLCloseDate
                cacheList.Add(itm)
            Next
            ' Re-sorting here puts a refreshed entry back in name order. OrderBy builds a new
            ' list, so callers must use the returned list rather than the one they passed in.
            cacheList = cacheList.OrderBy(Function(c) c.OrganizationName).ToList()
        End If
        Return cacheList
    End Function

#End Region

#Region "GetCachedData"

#Region "GetCachedData List "

    ''' <summary>
    ''' Get the cache data from the cache manager. 
    ''' If data is not found in the cache manager
    ''' it gets filled first by calling FillData() 
    ''' </summary>
    ''' <returns>CachedApplicationOrganizations List from the cache manager</returns>
    ''' <remarks></remarks>
    Public Shared Function GetCachedData(context As BusinessContext) As List(Of CachedApplicationOrganization)
        _logger.Debug(context, "Executing CachedApplicationOrganization.GetCachedData")
        If (Not CacheManager.Provider.Exists(Of List(Of CachedApplicationOrganization))(GetCacheKey())) Then
            SyncLock DataFillLock
                ' Checked again under the lock because another thread may have filled the cache
                ' while this one waited. Without this check each waiting thread would reload the
                ' whole table.
                If (Not CacheManager.Provider.Exists(Of List(Of CachedApplicationOrganization))(GetCacheKey())) Then
                    FillData(context)
                End If
            End SyncLock
        End If
        Return CacheManager.Provider.GetItem(Of List(Of CachedApplicationOrganization))(GetCacheKey())
    End Function

#End Region

#Region "GetCachedData for an item"

    ''' <summary>
    ''' Gets the cached data item based on an item key. 
    ''' Based on the object unique Id. 
    ''' 1. Check if cache data is available. Build the cache if needed. 
    ''' 2. Get the cache data
    ''' 3. Return the filtered object from the list based on the object key
    ''' </summary>
    ''' <param name="organizationid">Parameter(s) required to filter the cache data list, to get the relevant cache item</param>
    ''' <returns>CacheApplicationOrganization object from cache manager list</returns>
    ''' <remarks></remarks>
    Public Shared Function GetCachedData(context As BusinessContext, organizationid As String) As CachedApplicationOrganization
        _logger.Debug(context, "Executing CachedApplicationOrganization.GetCachedData")
        ' Get the data
        Dim oCachedData = CacheManager.Provider.GetItem(Of List(Of CachedApplicationOrganization))(GetCacheKey())
        ' If data cache does not exists, fill the data
        If oCachedData Is Nothing Then
            SyncLock DataFillLock
                If (Not CacheManager.Provider.Exists(Of List(Of CachedApplicationOrganization))(GetCacheKey())) Then
                    FillData(context)
                End If
            End SyncLock
            oCachedData = CacheManager.Provider.GetItem(Of List(Of CachedApplicationOrganization))(GetCacheKey())
        End If
        ' Select and return the requested item
        Dim objReturn = oCachedData.FirstOrDefault(Function(f) _
                                                       String.Equals(f.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase))
        ' Returns Nothing when no organization matches the id.
        Return objReturn
    End Function

#End Region

#End Region

#Region "ClearCachedData"

    ''' <summary>
    ''' Clear the cache by removing it from the Cache Manager
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub ClearCachedData(context As BusinessContext)
        _logger.Debug(context, "Executing CachedApplicationOrganization.ClearCachedData")
        CacheManager.Provider.RemoveItem(GetCacheKey())
    End Sub

#End Region

#Region "RefreshCachedData"

    ''' <summary>
    ''' 1. Get the existing Cached data
    ''' 2. If the data is found in cache manager then refresh it
    ''' 3. Get relevant BO collection based on the input parameters used to refresh the cache
    ''' 4. UpdateList() - add new items or update existing items in cache data 
    '''   ( A. Remove items from the cache data collection based on some predicate
    '''     B. Add the new/updated items to the cache data collection)
    ''' 5. Update the Cache data manager 
    ''' </summary>
    ''' <param name="organizationid">Parameter(s) to the CollectionObject to refresh cache data entries</param>
    ''' <remarks></remarks>
    Public Shared Sub RefreshCachedData(context As BusinessContext, organizationid As String)
        _logger.Debug(context, "Entering CachedApplicationOrganization.RefreshCachedData")

        'Get cached data from Data cache manager 
        Dim cacheList = CacheManager.Provider.GetItem(Of List(Of CachedApplicationOrganization))(GetCacheKey())
        Dim oCollection As ApplicationOrganizations

        'If cache manager has data
        If (cacheList IsNot Nothing) Then
            'Get the relevant Data collection
            oCollection = GetCollectionReadOnly(context, NamespaceEnum.TIMSS, "ApplicationOrganizations")
            oCollection.Filter.Add("OrganizationId", organizationid)
            oCollection.Fill()

            _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

            ' Work on a copy so readers of the cached list never see it change.
            cacheList = New List(Of CachedApplicationOrganization)(cacheList)
            'Remove the items from the cache data list collection based on the same predicate used to filter the collection 
            cacheList.RemoveAll(Function(f) String.Equals(f.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase))

            'Add new items or update existing items to the data cache list collection
            cacheList = UpdateList(cacheList, oCollection)
            ' UpdateList returns a different list object, so it has to be stored under the key
            ' again.
            CacheManager.Provider.AddItem(GetCacheKey(), cacheList)
        End If

        _logger.Debug(context, "Exiting CachedApplicationOrganization.RefreshCachedData")

    End Sub

#End Region

End Class

End Namespace
