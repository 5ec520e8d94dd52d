' Keeps an in-process, sorted list of active application countries, built from the
' ApplicationCountries collection and shared through the global cache provider under one fixed
' key. GetCachedData loads the list on first use, and a shared lock plus a second existence check
' mean only one caller runs FillData. It then returns either the whole list or one country matched
' by code. FillData and RefreshCachedData both turn collection rows into cached items through
' UpdateList. ClearCachedData drops the entry so the next read reloads everything, while
' RefreshCachedData rebuilds one country's entries inside the same lock.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace GlobalDataCacheInfo

    <Serializable()> _
    Public Class CachedApplicationCountry
        ''' <summary>
        ''' Serializes the first load and the single-country refresh, so they never build or store
        ''' the cached list at the same time.
        ''' </summary>
        Private Shared ReadOnly DataFillLock As New Object()
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Property ActiveFlag As Boolean
        Public Property AddressInterface As String
        Public Property CountryCode As String
        Public Property CountryDescription As String
        Public Property CurrencyCode As String
        Public Property PhoneCountryCode As String
        Public Property ValidatePostalCodeFlag As Boolean

        Public Property DisplayOrder As Integer

        Private Shared Function GetCacheKey() As String
            Return "GlobalDataCacheInfo.CachedApplicationCountry"
        End Function

        ''' <summary>
        ''' Queries only rows whose ActiveFlag is "Y", converts them through UpdateList and stores
        ''' the sorted list under the cache key. Both callers run it inside DataFillLock.
        ''' </summary>
        Private Shared Sub FillData(context As BusinessContext)

            _logger.Debug(context, "Executing CachedApplicationCountry.FillData")

            Dim oCollection As ApplicationInfo.ApplicationCountries

            Dim cacheList As New List(Of CachedApplicationCountry)

            oCollection = [Global].GetCollectionReadOnly(context, NamespaceEnum.ApplicationInfo, "ApplicationCountries")
            oCollection.Filter.Add("ActiveFlag", QueryOperatorEnum.equalto, "Y")
            oCollection.Fill()

            _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")

            cacheList = UpdateList(cacheList, oCollection)

            [Global].CacheManager.Provider.AddItem(GetCacheKey(), cacheList)

            _logger.Debug(context, "Exiting CachedApplicationCountry.FillData")

        End Sub

        ''' <summary>
        ''' Appends one cached copy per collection row to the given list. It then returns a new list
        ''' ordered by DisplayOrder, and within equal DisplayOrder by CountryDescription: orders 2
        ''' "Brazil", 1 "Zambia", 2 "Albania" become Zambia, Albania, Brazil. A Nothing list is
        ''' returned unchanged and no rows are copied.
        ''' </summary>
        Private Shared Function UpdateList(cacheList As List(Of CachedApplicationCountry), oCollection As ApplicationInfo.ApplicationCountries) As List(Of CachedApplicationCountry)

            _logger.Debug(oCollection.BusinessContext, "Executing CachedApplicationCountry.UpdateList")

            If cacheList IsNot Nothing Then
                For Each MyObject As ApplicationInfo.ApplicationCountry In oCollection
                    Dim cachedItem As New CachedApplicationCountry
                    cachedItem.ActiveFlag = MyObject.ActiveFlag
                    cachedItem.AddressInterface = MyObject.AddressInterface
                    cachedItem.CountryCode = MyObject.CountryCode
                    cachedItem.CountryDescription = MyObject.CountryDescription
                    cachedItem.CurrencyCode = MyObject.CurrencyCode
                    cachedItem.PhoneCountryCode = MyObject.PhoneCountryCode
                    cachedItem.ValidatePostalCodeFlag = MyObject.ValidatePostalCodeFlag
                    cachedItem.DisplayOrder = MyObject.DisplayOrder
                    cacheList.Add(cachedItem)
                Next
                cacheList = cacheList.OrderBy(Function(c) c.DisplayOrder).ThenBy(Function(c2) c2.CountryDescription).ToList()
            End If

            Return cacheList

        End Function

        Public Shared Function GetCachedData(context As BusinessContext) As List(Of CachedApplicationCountry)

            _logger.Debug(context, "Executing CachedApplicationCountry.GetCachedData")

            ' The outer check skips the lock once the list is cached. The inner check stops a
            ' thread that waited on the lock from loading the data a second time.
            If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedApplicationCountry))(GetCacheKey()) Then
                SyncLock DataFillLock
                    If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedApplicationCountry))(GetCacheKey()) Then
                        FillData(context)
                    End If
                End SyncLock
            End If

            Return [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationCountry))(GetCacheKey())

        End Function

        Public Shared Function GetCachedData(context As BusinessContext, countrycode As String) As CachedApplicationCountry

            _logger.Debug(context, "Executing CachedApplicationCountry.GetCachedData")

            Dim cacheList As List(Of CachedApplicationCountry) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationCountry))(GetCacheKey())
            ' Reads the list first and takes the lock only when it is missing. It rereads inside
            ' the lock to pick up a list another thread may have just stored.
            If cacheList Is Nothing Then
                SyncLock DataFillLock
                    If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedApplicationCountry))(GetCacheKey()) Then
                        FillData(context)
                    End If
                    cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationCountry))(GetCacheKey())
                End SyncLock
            End If

            Dim MyObject As CachedApplicationCountry
            ' Matches the code ignoring case, so "us" finds "US". Returns Nothing when no cached
            ' country has that code.
            MyObject = cacheList.FirstOrDefault(Function(e) String.Equals(e.CountryCode, countrycode, StringComparison.InvariantCultureIgnoreCase))

            Return MyObject

        End Function

        Public Shared Sub ClearCachedData(context As BusinessContext)

            _logger.Debug(context, "Executing CachedApplicationCountry.ClearCachedData")

            ' After removal, the next GetCachedData call finds no entry and rebuilds the full
            ' list.
            [Global].CacheManager.Provider.RemoveItem(GetCacheKey())

        End Sub

        Public Shared Sub RefreshCachedData(context As BusinessContext, countrycode As String)

            _logger.Debug(context, "Entering CachedApplicationCountry.RefreshCachedData")

            Dim oCollection As ApplicationInfo.ApplicationCountries

            SyncLock DataFillLock
            Dim cacheList As List(Of CachedApplicationCountry) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationCountry))(GetCacheKey())

            ' When nothing is cached yet, no refresh happens, and the next GetCachedData performs
            ' a full load instead.
            If cacheList IsNot Nothing Then
                oCollection = [Global].GetCollectionReadOnly(context, NamespaceEnum.ApplicationInfo, "ApplicationCountries")
                oCollection.Filter.Add("CountryCode", countrycode)
                oCollection.Filter.Add("ActiveFlag", QueryOperatorEnum.equalto, "Y")
                oCollection.Fill()

                _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")

                ' Works on a copy, so the list already held by the cache and by earlier callers is
                ' not changed while it is rebuilt.
                cacheList = New List(Of CachedApplicationCountry)(cacheList)
                ' Drops every entry for the code, ignoring case, before re-adding the freshly
                ' queried active rows. A country that is no longer active therefore simply
                ' disappears from the cache.
                cacheList.RemoveAll(Function(c) String.Equals(c.CountryCode, countrycode, StringComparison.InvariantCultureIgnoreCase))
                cacheList = UpdateList(cacheList, oCollection)

                [Global].CacheManager.Provider.AddItem(GetCacheKey(), cacheList)
            End If
            End SyncLock

            _logger.Debug(context, "Exiting CachedApplicationCountry.RefreshCachedData")

        End Sub

    End Class

End Namespace
