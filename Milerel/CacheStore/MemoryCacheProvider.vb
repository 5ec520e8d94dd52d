' Wraps the process-wide MemoryCache.Default behind ICacheProvider and lower-cases every key and
' prefix it is given, so "User" and "user" name the same entry. Adds and removals run inside the
' shared CacheLock, while reads and existence checks go straight to the cache. AddItem uses both
' Exists overloads to refuse a key that already holds a value of another type. Because the cache,
' lock and logger are Shared, every instance of this class reads and changes the same entries.
Imports System.Runtime.Caching
Imports System.Threading.Tasks

Imports Milerel.Logging

Namespace CacheStore
    Public Class MemoryCacheProvider
        Implements Milerel.CacheStore.ICacheProvider

#Region "Private variables"

        Private Shared ReadOnly Cache As MemoryCache = MemoryCache.Default
        Private Shared ReadOnly CacheLock As Object = New Object
        ' Initialize Milerel logger
        Private Shared ReadOnly logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#End Region

#Region "Public added methods"
        ''' <summary>
        ''' Builds a CachePolicy from the already lowered key and hands off to the three-argument
        ''' overload, which lowers the key again with no effect.
        ''' </summary>
        Public Sub AddItem(Of TResult)(key As String, ByVal value As TResult) Implements ICacheProvider.AddItem

            key = key.ToLower()
            logger.Debug(String.Format("CacheStore:MemoryCacheProvider:AddItem: Adding new item with Key '{0}'", key))
            Me.AddItem(key, value, New CachePolicy(key))
        End Sub

        Public Sub AddItem(Of TResult)(key As String, ByVal value As TResult, ByVal policy As CachePolicy) Implements ICacheProvider.AddItem

            key = key.ToLower()
            ' For example, if key "a" holds an Integer, AddItem(Of String)("A", ...) lowers the
            ' key to "a", finds it present but not holding a String, logs the problem and throws.
            If (Me.Exists(key) AndAlso (Not (Me.Exists(Of TResult)(key)))) Then
                logger.Error(String.Format("Key '{0}' is already used to store different data type value", key))
                Throw New Exception(String.Format("Key '{0}' is already used to store different data type value", key))
            End If

            SyncLock (CacheLock)
                logger.Debug(String.Format("CacheStore:MemoryCacheProvider:AddItem: Adding new item with Key '{0}'", key))
                ' MemoryCache.Set replaces an existing entry, so adding a key again with
                ' the same type stores the new value.
                Cache.Set(key, value, policy)
            End SyncLock
        End Sub
#End Region

#Region "Public get methods"
        Public Function GetItem(Of TResult)(key As String) As TResult Implements ICacheProvider.GetItem

            key = key.ToLower()
            logger.Debug(String.Format("CacheStore:MemoryCacheProvider:GetItem: Get item of specific type with Key '{0}'", key))
            ' GetCacheItem returns Nothing for an absent key, and returning that Nothing as
            ' TResult gives the type's default, for example 0 for Integer.
            Dim item As Object = Cache.GetCacheItem(key)
            If Not item Is Nothing Then
                ' DirectCast throws InvalidCastException when the stored value is not a TResult.
                Return DirectCast(item.Value, TResult)
            End If

            Return item
        End Function

        Public Function GetItem(key As String) As Object Implements ICacheProvider.GetItem

            key = key.ToLower()
            logger.Debug(String.Format("CacheStore:MemoryCacheProvider:GetItem: Get item with Key '{0}'", key))
            ' Returns the stored value, or Nothing when the key is absent.
            Return Cache.Get(key)
        End Function
#End Region

#Region "Public remove methods"
        Public Sub RemoveItem(key As String) Implements ICacheProvider.RemoveItem

            key = key.ToLower()
            logger.Debug(String.Format("CacheStore:MemoryCacheProvider:RemoveItem: Remove item with Key '{0}'", key))
            SyncLock (CacheLock)
                Cache.Remove(key)
            End SyncLock
        End Sub

        Public Sub RemoveAll() Implements ICacheProvider.RemoveAll

            logger.Debug("CacheStore:MemoryCacheProvider:RemoveAll: Remove all items from the cache")
            SyncLock (CacheLock)
                ' Enumerates the cache in parallel and removes each entry by key; the lock keeps
                ' other adds and removals out, but not readers.
                Parallel.ForEach(Cache, Sub(element) Cache.Remove(element.Key))
            End SyncLock
        End Sub

        Public Sub RemoveAll(ByVal prefix As String) Implements ICacheProvider.RemoveAll

            prefix = prefix.ToLower()
            logger.Debug("CacheStore:MemoryCacheProvider:RemoveAll(prefix): Remove all items from the cache with specific prefix")
            ' An empty prefix clears the whole cache. Otherwise keys starting with the lowered
            ' prefix go, so "User" removes "user:1" and "users" but not "admin:user".
            If Not String.IsNullOrEmpty(prefix) Then
                SyncLock (CacheLock)
                    Parallel.ForEach(Cache, Sub(element)
                                                If (element.Key.StartsWith(prefix)) Then
                                                    Cache.Remove(element.Key)
                                                End If
                                            End Sub)
                End SyncLock
            Else
                Me.RemoveAll()
            End If
        End Sub
#End Region

#Region "Public exists methods"
        Public Function Exists(Of TResult)(key As String) As Boolean Implements ICacheProvider.Exists

            key = key.ToLower()
            logger.Debug(String.Format("CacheStore:MemoryCacheProvider:Exists: Check item existence of specific type with Key '{0}'", key))
            Dim item As CacheItem = Cache.GetCacheItem(key)
            ' True only when the key is present and its value is a TResult or a type derived from
            ' it.
            Return item IsNot Nothing AndAlso TypeOf item.Value Is TResult
        End Function

        Public Function Exists(key As String) As Boolean Implements ICacheProvider.Exists

            key = key.ToLower()
            logger.Debug(String.Format("CacheStore:MemoryCacheProvider:Exists: Check item existence with Key '{0}'", key))
            ' Checks presence only and ignores the value's type.
            Return Cache.Contains(key)
        End Function
#End Region
    End Class

End Namespace
