Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace GlobalDataCacheInfo

    ''' <summary>
    ''' Class for holding cache info for <see cref="ApplicationInfo.ApplicationSubsystem"/>
    ''' </summary>
    <Serializable>
    Public Class CachedApplicationSubsystem
        Public Property PayPriority As Integer
        Public Property Subsystem As String
        Public Property LicenseKey As String

        'This is only used when filling the cache with data. There are not multiple places filling the cache with data in general,
        'it is done solely from the one GetCachedData method. This is simply done as a second check and handling so that we can guarantee
        'that only one thread will ever fill the data. This is if the data should not have already been filled, at which point the wait
        'is basically nonexistant and main point of this is so that outside of the initial filling, there is no opportunity
        'for locking which could result in extra wait time for no reason.
        ''' <summary>
        ''' Object used for locking
        ''' </summary>
        Private Shared ReadOnly DataFillLock As New Object
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
        ''' <summary>
        ''' Gets cache key.
        ''' </summary>
        ''' <returns>A string value.</returns>
        Private Shared Function GetCacheKey() As String
            ' Each class uses its own key in the shared provider, so the two lists never overwrite
            ' each other.
            Return "GlobalDataCacheInfo.CachedApplicationSubsystem"
        End Function

        ''' <summary>
        ''' Fills cached data.
        ''' </summary>
        ''' <param name="context"><see cref = "BusinessContext">BusinessContext</see></param>
        Private Shared Sub FillData(context As BusinessContext)
            _logger.Debug(context, "Executing CachedApplicationSubsystem.FillData")
            Dim oCollection As ApplicationInfo.ApplicationSubsystems
            Dim cacheList = New List(Of CachedApplicationSubsystem)

            ' Subsystems are loaded with no filter, so every row is cached.
            oCollection = CType(GetCollectionReadOnly(context, NamespaceEnum.ApplicationInfo, "ApplicationSubsystems"), ApplicationInfo.ApplicationSubsystems)
            oCollection.Fill()
            _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
            ' UpdateList appends to the list it is given and returns that same list, so this
            ' reassignment does not replace it.
            cacheList = UpdateList(cacheList, oCollection)
            CacheManager.Provider.AddItem(Of List(Of CachedApplicationSubsystem))(GetCacheKey(), cacheList)
            _logger.Debug(context, "Exiting CachedApplicationSubsystem.FillData")
        End Sub

        ''' <summary>
        ''' Updates list.
        ''' </summary>
        ''' <param name="cacheList"></param>
        ''' <param name="oCollection"><see cref = "ApplicationInfo.ApplicationSubsystems">ApplicationInfo.ApplicationSubsystems</see></param>
        ''' <returns>A list value.</returns>
        Private Shared Function UpdateList(cacheList As List(Of CachedApplicationSubsystem), oCollection As ApplicationInfo.ApplicationSubsystems) As List(Of CachedApplicationSubsystem)
            _logger.Debug(oCollection.BusinessContext, "Executing CachedApplicationSubsystem.UpdateList")
            ' With a Nothing list, nothing is added and Nothing is returned. The callers here
            ' always pass a list.
            If cacheList IsNot Nothing Then
                For Each obj As ApplicationInfo.ApplicationSubsystem In oCollection
                    ' Values are copied into plain cache objects, so the cached list does not hold
                    ' the business objects themselves.
                    Dim newItem As New CachedApplicationSubsystem
                    newItem.PayPriority = obj.PayPriority
                    newItem.Subsystem = obj.Subsystem
                    newItem.LicenseKey = obj.LicenseKey
                    cacheList.Add(newItem)
                Next
            End If
            Return cacheList
        End Function

        ''' <summary>
        ''' Gets complete cache data for <see cref="CachedApplicationSubsystem"/>
        ''' </summary>
        ''' <param name="context"><see cref="BusinessContext"/></param>
        Public Shared Function GetCachedData(context As BusinessContext) As List(Of CachedApplicationSubsystem)
            _logger.Debug(context, "Executing CachedApplicationSubsystem.GetCachedData")

            ' After the list is stored, this check succeeds without taking the lock, so ordinary
            ' reads never block on one another.
            If CacheManager.Provider.Exists(Of List(Of CachedApplicationSubsystem))(GetCacheKey()) = False Then
                ' The lock is per class, so filling the subsystem list never blocks a fill of the
                ' type list.
                SyncLock (DataFillLock)
                    ' A thread that waited on the lock while another thread was filling finds the
                    ' list present here and skips the load, so the business data layer is queried
                    ' once per empty cache rather than once per waiting thread.
                    If CacheManager.Provider.Exists(Of List(Of CachedApplicationSubsystem))(GetCacheKey()) = False Then
                        FillData(context)
                    End If
                End SyncLock
            End If
            ' The list is read outside the lock, and the same list is returned to every caller.
            Return CacheManager.Provider.GetItem(Of List(Of CachedApplicationSubsystem))(GetCacheKey)
        End Function

        ''' <summary>
        ''' Gets a specific <see cref="CachedApplicationSubsystem"/> from cache
        ''' </summary>
        ''' <param name="context"><see cref="BusinessContext"/></param>
        Public Shared Function GetCachedData(context As BusinessContext, subsystem As String) As CachedApplicationSubsystem
            _logger.Debug(context, "Executing CachedApplicationSubsystem.GetCachedData")

            Dim cacheData As List(Of CachedApplicationSubsystem) = CacheManager.Provider.GetItem(Of List(Of CachedApplicationSubsystem))(GetCacheKey)
            If cacheData Is Nothing Then
                SyncLock (DataFillLock)
                    If CacheManager.Provider.Exists(Of List(Of CachedApplicationSubsystem))(GetCacheKey()) = False Then
                        FillData(context)
                    End If
                    cacheData = CacheManager.Provider.GetItem(Of List(Of CachedApplicationSubsystem))(GetCacheKey)
                End SyncLock
            End If
            ' The match ignores case, so a request for "ab" finds an entry stored as "AB". If
            ' nothing matches, the result is Nothing, and callers must handle that. If several
            ' entries match, the first in load order wins.
            Return cacheData.FirstOrDefault(Function(x) String.Equals(x.Subsystem, subsystem, StringComparison.InvariantCultureIgnoreCase))

        End Function

        ''' <summary>
        ''' Clears global data Cache for <see cref="CachedApplicationSubsystem"/>
        ''' </summary>
        ''' <param name="context"><see cref="BusinessContext"/></param>
        Public Shared Sub ClearCachedData(context As BusinessContext)
            _logger.Debug(context, "Executing CachedApplicationSubsystem.ClearCachedData")

            ' The next GetCachedData call sees no list and reloads everything from the business
            ' data layer.
            CacheManager.Provider.RemoveItem(GetCacheKey)
        End Sub

        ''' <summary>
        ''' Refreshes the list lookup for <see cref="CachedApplicationSubsystem"/> to update with the latest items
        ''' </summary>
        ''' <param name="context"><see cref="BusinessContext"/></param>
        Public Shared Sub RefreshCachedData(context As BusinessContext, subsystem As String)
            _logger.Debug(context, "Entering CachedApplicationSubsystem.RefreshCachedData")
            Dim oCollection As ApplicationInfo.ApplicationSubsystems
            Dim cacheData As List(Of CachedApplicationSubsystem) = CacheManager.Provider.GetItem(Of List(Of CachedApplicationSubsystem))(GetCacheKey)

            ' A refresh only patches a list that is already cached. With no list present it does
            ' nothing, and the next GetCachedData call loads the full list.
            If cacheData IsNot Nothing Then
                oCollection = CType(GetCollectionReadOnly(context, NamespaceEnum.ApplicationInfo, "ApplicationSubsystems"), ApplicationInfo.ApplicationSubsystems)
                oCollection.Filter.Add("Subsystem", subsystem)
                oCollection.Fill()
                _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
                ' Old matching entries are removed before the reloaded ones are appended.
                ' Otherwise each refresh would leave a duplicate. Removal ignores case, the same
                ' way lookups do.
                cacheData = New List(Of CachedApplicationSubsystem)(cacheData)
                cacheData.RemoveAll(Function(x As CachedApplicationSubsystem) String.Equals(x.Subsystem, subsystem, StringComparison.InvariantCultureIgnoreCase))
                ' The reloaded entries go to the end of the list, so a refreshed entry can change
                ' position relative to the others.
                cacheData = UpdateList(cacheData, oCollection)
                ' The patched list is written back under the same key, so the store holds the
                ' refreshed entries whether or not GetItem returned the stored instance itself.
                CacheManager.Provider.AddItem(Of List(Of CachedApplicationSubsystem))(GetCacheKey(), cacheData)
            End If
            _logger.Debug(context, "Exiting CachedApplicationSubsystem.RefreshCachedData")
        End Sub

    End Class


    ''' <summary>
    ''' Class for holding cache info for <see cref="ApplicationInfo.ApplicationType"/>
    ''' </summary>
    <Serializable>
    Public Class CachedApplicationType
        Public Property Description As String
        Public Property PrimaryCode As String
        Public Property Subsystem As String
        Public Property Type As String

        'This is only used when filling the cache with data. There are not multiple places filling the cache with data in general,
        'it is done solely from the one GetCachedData method. This is simply done as a second check and handling so that we can guarantee
        'that only one thread will ever fill the data. This is if the data should not have already been filled, at which point the wait
        'is basically nonexistant and main point of this is so that outside of the initial filling, there is no opportunity
        'for locking which could result in extra wait time for no reason.
        ''' <summary>
        ''' Object used for locking
        ''' </summary>
        Private Shared ReadOnly DataFillLock As New Object
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
        ''' <summary>
        ''' Gets cache key.
        ''' </summary>
        ''' <returns>A string value.</returns>
        Private Shared Function GetCacheKey() As String
            ' This key must stay distinct from the subsystem key, because both lists live in the
            ' same provider.
            Return "GlobalDataCacheInfo.CachedApplicationType"
        End Function

        ''' <summary>
        ''' Fills cached data.
        ''' </summary>
        ''' <param name="context"><see cref = "BusinessContext">BusinessContext</see></param>
        Private Shared Sub FillData(context As BusinessContext)
            _logger.Debug(context, "Executing CachedApplicationType.FillData")
            Dim oCollection As ApplicationInfo.ApplicationTypes
            Dim cacheList = New List(Of CachedApplicationType)

            oCollection = CType(GetCollectionReadOnly(context, NamespaceEnum.ApplicationInfo, "ApplicationTypes"), ApplicationInfo.ApplicationTypes)
            ' Only active types are cached, so lookups for inactive types return Nothing.
            oCollection.Filter.Add("ActiveFlag", QueryOperatorEnum.Equal, "Y")
            oCollection.Fill()
            _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
            cacheList = UpdateList(cacheList, oCollection)
            CacheManager.Provider.AddItem(Of List(Of CachedApplicationType))(GetCacheKey(), cacheList)
            _logger.Debug(context, "Exiting CachedApplicationType.FillData")
        End Sub

        ''' <summary>
        ''' Updates list.
        ''' </summary>
        ''' <param name="cacheList"></param>
        ''' <param name="oCollection"><see cref = "ApplicationInfo.ApplicationTypes">ApplicationInfo.ApplicationTypes</see></param>
        ''' <returns>A list value.</returns>
        Private Shared Function UpdateList(cacheList As List(Of CachedApplicationType), oCollection As ApplicationInfo.ApplicationTypes) As List(Of CachedApplicationType)
            _logger.Debug(oCollection.BusinessContext, "Executing CachedApplicationType.UpdateList")
            If cacheList IsNot Nothing Then
                For Each obj As ApplicationInfo.ApplicationType In oCollection
                    ' Values are copied into plain cache objects, so the cached list does not hold
                    ' the business objects themselves.
                    Dim newItem As New CachedApplicationType
                    newItem.Description = obj.Description
                    newItem.PrimaryCode = obj.PrimaryCode
                    newItem.Subsystem = obj.Subsystem
                    newItem.Type = obj.Type
                    cacheList.Add(newItem)
                Next
            End If
            Return cacheList
        End Function

        ''' <summary>
        ''' Gets complete cache data for <see cref="CachedApplicationType"/>
        ''' </summary>
        ''' <param name="context"><see cref="BusinessContext"/></param>
        Public Shared Function GetCachedData(context As BusinessContext) As List(Of CachedApplicationType)
            _logger.Debug(context, "Executing CachedApplicationType.GetCachedData")

            If CacheManager.Provider.Exists(Of List(Of CachedApplicationType))(GetCacheKey()) = False Then
                ' The lock is per class, so filling the type list never blocks a fill of the
                ' subsystem list.
                SyncLock (DataFillLock)
                    If CacheManager.Provider.Exists(Of List(Of CachedApplicationType))(GetCacheKey()) = False Then
                        FillData(context)
                    End If
                End SyncLock
            End If
            Return CacheManager.Provider.GetItem(Of List(Of CachedApplicationType))(GetCacheKey)
        End Function

        ''' <summary>
        ''' Gets a specific <see cref="CachedApplicationType"/> from cache
        ''' </summary>
        ''' <param name="context"><see cref="BusinessContext"/></param>
        Public Shared Function GetCachedData(context As BusinessContext, subsystem As String, type As String) As CachedApplicationType
            _logger.Debug(context, "Executing CachedApplicationType.GetCachedData")

            Dim cacheData As List(Of CachedApplicationType) = CacheManager.Provider.GetItem(Of List(Of CachedApplicationType))(GetCacheKey)
            If cacheData Is Nothing Then
                SyncLock (DataFillLock)
                    If CacheManager.Provider.Exists(Of List(Of CachedApplicationType))(GetCacheKey()) = False Then
                        FillData(context)
                    End If
                    cacheData = CacheManager.Provider.GetItem(Of List(Of CachedApplicationType))(GetCacheKey)
                End SyncLock
            End If
            ' A match needs both subsystem and type to be equal, ignoring case for each. A match
            ' on subsystem alone is not enough.
            Return cacheData.FirstOrDefault(Function(x) String.Equals(x.Subsystem, subsystem, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.Type, type, StringComparison.InvariantCultureIgnoreCase))

        End Function

        ''' <summary>
        ''' Clears global data Cache for <see cref="CachedApplicationType"/>
        ''' </summary>
        ''' <param name="context"><see cref="BusinessContext"/></param>
        Public Shared Sub ClearCachedData(context As BusinessContext)
            _logger.Debug(context, "Executing CachedApplicationType.ClearCachedData")

            ' The next GetCachedData call sees no list and reloads every active type.
            CacheManager.Provider.RemoveItem(GetCacheKey)
        End Sub

        ''' <summary>
        ''' Refreshes the list lookup for <see cref="CachedApplicationType"/> to update with the latest items
        ''' </summary>
        ''' <param name="context"><see cref="BusinessContext"/></param>
        Public Shared Sub RefreshCachedData(context As BusinessContext, subsystem As String, type As String)
            _logger.Debug(context, "Entering CachedApplicationType.RefreshCachedData")
            Dim oCollection As ApplicationInfo.ApplicationTypes
            Dim cacheData As List(Of CachedApplicationType) = CacheManager.Provider.GetItem(Of List(Of CachedApplicationType))(GetCacheKey)

            If cacheData IsNot Nothing Then
                oCollection = CType(GetCollectionReadOnly(context, NamespaceEnum.ApplicationInfo, "ApplicationTypes"), ApplicationInfo.ApplicationTypes)
                oCollection.Filter.Add("Subsystem", subsystem)
                oCollection.Filter.Add("Type", type)
                ' The refresh uses the same active-only filter as FillData. A type that has become
                ' inactive is therefore removed above and not added back, which drops it from the
                ' cache.
                oCollection.Filter.Add("ActiveFlag", QueryOperatorEnum.Equal, "Y")
                oCollection.Fill()
                _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
                ' Both subsystem and type must match for an entry to be removed. Other types in
                ' the same subsystem are left in place.
                cacheData = New List(Of CachedApplicationType)(cacheData)
                cacheData.RemoveAll(Function(x As CachedApplicationType) String.Equals(x.Subsystem, subsystem, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.Type, type, StringComparison.InvariantCultureIgnoreCase))
                cacheData = UpdateList(cacheData, oCollection)
                CacheManager.Provider.AddItem(Of List(Of CachedApplicationType))(GetCacheKey(), cacheData)
            End If
            _logger.Debug(context, "Exiting CachedApplicationType.RefreshCachedData")
        End Sub

    End Class

End Namespace
