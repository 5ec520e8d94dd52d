Imports Milerel.API.Generated.ApplicationInfo
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports TIMSS
Imports TIMSS.Enumerations

Namespace GlobalDataCacheInfo

 <Serializable>
 Public Class CachedApplicationCode

#Region "Variables - Declarations"
    ''' <summary>
    ''' A single lock serves every subsystem and type, so filling one key holds up fills for all
    ''' other keys.
    ''' </summary>
    Private Shared ReadOnly DataFillLock As New Object()
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()


#End Region

#Region "Properties - Declarations"
    Public Property AccessPointCode As String
    Public Property ActiveFlag As Boolean
    Public Property AutoPopulateFlag As Boolean
    Public Property AvailableToWebFlag As Boolean
    Public Property Code As String
    Public Property Description As String
    Public Property DisplayOrder As Int32
    Public Property Option1 As String
    Public Property Option2 As String
    Public Property PrimarySubcode As String
    Public Property Option3 As String
    Public Property Option5 As String
    Public Property Option6 As String
    Public Property ResourceId As Int64
    Public Property DRATATIXClOption4 As String
    Public Property DRATATIXClOption1 As String
    Public Property Subsystem As String
    Public Property Type As String
#End Region

#Region " Methods - Private / Supporting"

#Region "GetCacheKey Methods"

    ''' <summary>
    ''' The key is built from the raw subsystem and type strings, so "abc" and "ABC" map to
    ''' different cache entries. For example, subsystem "A" and type "B" give
    ''' "GlobalDataCacheInfo.CachedApplicationCode.A.B".
    ''' </summary>
    Private Shared Function GetCacheKey(subsystem As String, type As String) As String
        Return String.Format("GlobalDataCacheInfo.CachedApplicationCode.{0}.{1}", subsystem, type)
    End Function

#End Region

#Region "FillData Methods"
    ''' <summary>
    ''' Only codes with ActiveFlag "Y" are loaded, so inactive codes never reach the cache. The list
    ''' is stored even when the query returns no rows.
    ''' </summary>
    Private Shared Sub FillData(context As BusinessContext, subsystem As String, type As String)

        _logger.Debug(context, "Executing CachedApplicationCode.FillData")

        Dim oCollection As ApplicationInfo.ApplicationCodes
        Dim cacheList As New List(Of CachedApplicationCode)()

        'fill collection
        oCollection = CType([Global].GetCollectionReadOnly(context, NamespaceEnum.ApplicationInfo, "ApplicationCodes"), ApplicationInfo.ApplicationCodes)
        oCollection.Filter.Add("Subsystem", subsystem)
        oCollection.Filter.Add("Type", type)

        'Only get active items
        oCollection.Filter.Add("ActiveFlag", Enumerations.QueryOperatorEnum.Equal, "Y")
        oCollection.Fill()

        _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
        ' The assignment is needed because UpdateList returns the newly sorted list rather than
        ' sorting cacheList in place.
        cacheList = UpdateList(cacheList, oCollection)

        'Add the list to the cache
        [Global].CacheManager.Provider.AddItem(Of List(Of CachedApplicationCode))(CachedApplicationCode.GetCacheKey(subsystem, type), cacheList)

        _logger.Debug(context, "Exiting CachedApplicationCode.FillData")
    End Sub
#End Region

#Region "UpdateList Methods"
    ''' <summary>
    ''' Appends one cached copy per fetched row and returns a new list sorted by DisplayOrder, then
    ''' Description. For example, (2, "Beta"), (1, "Zeta") and (1, "Alpha") come out as Alpha, Zeta,
    ''' Beta. The sort builds a new list, so callers must use the returned list.
    ''' </summary>
    Private Shared Function UpdateList(cacheList As List(Of CachedApplicationCode), oCollection As Milerel.API.Generated.ApplicationInfo.ApplicationCodes) As List(Of CachedApplicationCode)

        _logger.Debug(oCollection.BusinessContext, "Executing CachedApplicationCode.UpdateList")

        ' When given Nothing, this returns Nothing without reading the collection.
        If (cacheList Is Nothing) Then
            Return cacheList
        End If

        'Add new items to the cachedlist
        Dim newCachedItem As CachedApplicationCode
        For Each _applicationCode As Milerel.API.Generated.ApplicationInfo.ApplicationCode In oCollection
            newCachedItem = New CachedApplicationCode()
            newCachedItem.AccessPointCode = _applicationCode.AccessPointCode
            newCachedItem.ActiveFlag = _applicationCode.ActiveFlag
            newCachedItem.AutoPopulateFlag = _applicationCode.AutoPopulateFlag
            newCachedItem.AvailableToWebFlag = _applicationCode.AvailableToWebFlag
            newCachedItem.Code = _applicationCode.Code
            newCachedItem.Description = _applicationCode.Description
            newCachedItem.DisplayOrder = _applicationCode.DisplayOrder
            newCachedItem.Option1 = _applicationCode.Option1
            newCachedItem.Option2 = _applicationCode.Option2
            newCachedItem.PrimarySubcode = _applicationCode.PrimarySubcode
            newCachedItem.Option3 = _applicationCode.Option3
            newCachedItem.Option5 = _applicationCode.Option5
            newCachedItem.Option6 = _applicationCode.Option6
            newCachedItem.ResourceId = _applicationCode.ResourceId
            newCachedItem.DRATATIXClOption4 = _applicationCode.DRATATIXClOption4
            newCachedItem.DRATATIXClOption1 = _applicationCode.DRATATIXClOption1
            newCachedItem.Subsystem = _applicationCode.Subsystem
            newCachedItem.Type = _applicationCode.Type
            cacheList.Add(newCachedItem)

        Next

        'do a sort
        cacheList = cacheList.OrderBy(Function(c) c.DisplayOrder).ThenBy(Function(c2) c2.Description).ToList()

        Return cacheList

    End Function
#End Region

#End Region

#Region "Methods - Public"
    ''' <summary>
    ''' Returns the active codes for the subsystem and type, ordered by DisplayOrder and then
    ''' Description.
    ''' </summary>
    Public Shared Function GetCachedData(context As BusinessContext, subsystem As String, type As String) As List(Of CachedApplicationCode)
        _logger.Debug(context, "Executing CachedApplicationCode.GetCachedData")

        'Check the cache was previously filled, if not call FillData()
        If (Not [Global].CacheManager.Provider.Exists(Of List(Of CachedApplicationCode))(CachedApplicationCode.GetCacheKey(subsystem, type))) Then

            'Use a lock to keep other threads from entering while we fill the data
            SyncLock DataFillLock
                'Double check the data has not been filled between the previous if and the Lock
                If (Not [Global].CacheManager.Provider.Exists(Of List(Of CachedApplicationCode))(CachedApplicationCode.GetCacheKey(subsystem, type))) Then
                    CachedApplicationCode.FillData(context, subsystem, type)
                End If
            End SyncLock
        End If

        Return [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationCode))(CachedApplicationCode.GetCacheKey(subsystem, type))
    End Function

    Public Shared Function GetCachedData(context As BusinessContext, subsystem As String, type As String, code As String) As CachedApplicationCode
        _logger.Debug(context, "Executing CachedApplicationCode.GetCachedData")

        Dim returnValue As CachedApplicationCode
        Dim cacheList As List(Of CachedApplicationCode)

        'Check the cache was previously filled, if not call FillData()
        cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationCode))(CachedApplicationCode.GetCacheKey(subsystem, type))
        If cacheList Is Nothing Then

            'Use a lock to keep other threads from entering while we fill the data
            SyncLock DataFillLock
                'Double check the data has not been filled between the previous if and the Lock
                If (Not [Global].CacheManager.Provider.Exists(Of List(Of CachedApplicationCode))(CachedApplicationCode.GetCacheKey(subsystem, type))) Then
                    CachedApplicationCode.FillData(context, subsystem, type)
                End If
                cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationCode))(CachedApplicationCode.GetCacheKey(subsystem, type))

            End SyncLock
        End If

        ' The match ignores case and returns Nothing when no active code matches, including a code
        ' that exists but is inactive.
        returnValue = cacheList.FirstOrDefault(Function(x) String.Equals(x.Subsystem, subsystem, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.Type, type, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.Code, code, StringComparison.InvariantCultureIgnoreCase))

        Return returnValue

    End Function


    ''' <summary>
    ''' Clears the cachedata based on SUbsystem and Type.
    ''' </summary>
    ''' <param name="context">Business context</param>
    ''' <param name="subsystem">Subsystem to be cleared</param>
    ''' <param name="type">Type to be cleared</param>

    Public Shared Sub ClearCachedData(context As BusinessContext, subsystem As String, type As String)
        _logger.Debug(context, "Executing CachedApplicationCode.ClearCachedData")

        Dim cacheKey As String
        cacheKey = CachedApplicationCode.GetCacheKey(subsystem, type)
        ' After this removal, the next GetCachedData for the same subsystem and type reloads the
        ' list from the store.
        [Global].CacheManager.Provider.RemoveItem(cacheKey)

    End Sub

    ''' <summary>
    ''' This only updates a list that is already cached. If nothing is cached for this subsystem and
    ''' type, no query runs, and the next GetCachedData loads the full list.
    ''' </summary>
    Public Shared Sub RefreshCachedData(context As BusinessContext, subsystem As String, type As String, code As String)
        _logger.Debug(context, "Entering CachedApplicationCode.RefreshCachedData")

        Dim cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationCode))(CachedApplicationCode.GetCacheKey(subsystem, type))

        If (Not cacheList Is Nothing) Then
            Dim oCollection As ApplicationInfo.ApplicationCodes

            'fill collection
            oCollection = CType([Global].GetCollectionReadOnly(context, NamespaceEnum.ApplicationInfo, "ApplicationCodes"), ApplicationInfo.ApplicationCodes)
            oCollection.Filter.Add("Subsystem", subsystem)
            oCollection.Filter.Add("Type", type)
            oCollection.Filter.Add("Code", code)

            'Only get active items
            oCollection.Filter.Add("ActiveFlag", Enumerations.QueryOperatorEnum.Equal, "Y")
            oCollection.Fill()

            _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
            ' The existing entry for this code must be removed before UpdateList runs, or an
            ' active code would appear twice. If the code is now inactive or gone, the fill
            ' returns nothing and the code simply drops out of the list.
            ' Work on a copy so that readers of the cached list never see it change.
            cacheList = New List(Of CachedApplicationCode)(cacheList)
            cacheList.RemoveAll(Function(x) String.Equals(x.Subsystem, subsystem, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.Type, type, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.Code, code, StringComparison.InvariantCultureIgnoreCase))
            ' The whole list is re-sorted here, so the refreshed code moves to its DisplayOrder
            ' position.
            cacheList = UpdateList(cacheList, oCollection)

            'Add the list to the cache
            [Global].CacheManager.Provider.AddItem(Of List(Of CachedApplicationCode))(CachedApplicationCode.GetCacheKey(subsystem, type), cacheList)

        End If

        _logger.Debug(context, "Exiting CachedApplicationCode.RefreshCachedData")

    End Sub


#End Region

End Class
End Namespace
