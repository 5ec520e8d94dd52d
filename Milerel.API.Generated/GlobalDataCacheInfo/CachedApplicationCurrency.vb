' Caches every row of the ApplicationCurrencies collection as a list sorted by Description and
' stored in the global cache provider under a fixed key. GetCachedData loads it on first use under
' a shared lock with a second existence check. It then returns the whole list or the currency
' whose code matches, ignoring case. FillData and RefreshCachedData both turn collection rows into
' cached items through UpdateList. ClearCachedData removes the entry so the next read reloads
' everything, and RefreshCachedData replaces one currency's entries in a copied list.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace GlobalDataCacheInfo

    <Serializable()> _
    Public Class CachedApplicationCurrency
        ''' <summary>
        ''' Guards the first load so only one caller runs FillData. RefreshCachedData in this class
        ''' does not take it.
        ''' </summary>
        Private Shared ReadOnly DataFillLock As New Object()
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Property CCPCurrencyCode As String
        Public Property CurrencyCode As String
        Public Property CurrencyPrecision As Integer
        Public Property CurrencySymbol As String
        Public Property Description As String

        Private Shared Function GetCacheKey() As String
            Return "GlobalDataCacheInfo.CachedApplicationCurrency"
        End Function

        Private Shared Sub FillData(context As BusinessContext)

            _logger.Debug(context, "Executing CachedApplicationCurrency.FillData")

            Dim oCollection As ApplicationInfo.ApplicationCurrencies

            Dim cacheList As New List(Of CachedApplicationCurrency)

            oCollection = [Global].GetCollectionReadOnly(context, NamespaceEnum.ApplicationInfo, "ApplicationCurrencies")
            ' Fills without any filter, so every row of the collection is cached.
            oCollection.Fill()

            _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")

            cacheList = UpdateList(cacheList, oCollection)

            [Global].CacheManager.Provider.AddItem(GetCacheKey(), cacheList)

            _logger.Debug(context, "Exiting CachedApplicationCurrency.FillData")

        End Sub

        Private Shared Function UpdateList(cacheList As List(Of CachedApplicationCurrency), oCollection As ApplicationInfo.ApplicationCurrencies) As List(Of CachedApplicationCurrency)

            _logger.Debug(oCollection.BusinessContext, "Executing CachedApplicationCurrency.UpdateList")

            If cacheList IsNot Nothing Then
                For Each MyObject As ApplicationInfo.ApplicationCurrency In oCollection
                    Dim cachedItem As New CachedApplicationCurrency
                    cachedItem.CCPCurrencyCode = MyObject.CCPCurrencyCode
                    cachedItem.CurrencyCode = MyObject.CurrencyCode
                    ' Converted with Convert.ToInt32 to fit the Integer property.
                    cachedItem.CurrencyPrecision = Convert.ToInt32(MyObject.CurrencyPrecision)
                    cachedItem.CurrencySymbol = MyObject.CurrencySymbol
                    cachedItem.Description = MyObject.Description
                    cacheList.Add(cachedItem)
                Next
                ' Sorts only by Description, so descriptions "Yen" and "Euro" end up as Euro, then
                ' Yen. The returned list is a new one, not the list passed in.
                cacheList = cacheList.OrderBy(Function(c) c.Description).ToList()
            End If

            Return cacheList

        End Function

        Public Shared Function GetCachedData(context As BusinessContext) As List(Of CachedApplicationCurrency)

            _logger.Debug(context, "Executing CachedApplicationCurrency.GetCachedData")

            ' The outer check avoids the lock once data is cached. The inner check stops a thread
            ' that waited on the lock from loading a second time.
            If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedApplicationCurrency))(GetCacheKey()) Then
                SyncLock DataFillLock
                    If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedApplicationCurrency))(GetCacheKey()) Then
                        FillData(context)
                    End If
                End SyncLock
            End If

            Return [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationCurrency))(GetCacheKey())

        End Function

        Public Shared Function GetCachedData(context As BusinessContext, currencycode As String) As CachedApplicationCurrency

            _logger.Debug(context, "Executing CachedApplicationCurrency.GetCachedData")

            Dim cacheList As List(Of CachedApplicationCurrency) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationCurrency))(GetCacheKey())
            ' Takes the lock only when the first read finds no list. It then rereads inside the
            ' lock to see a list another thread may have just stored.
            If cacheList Is Nothing Then
                SyncLock DataFillLock
                    If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedApplicationCurrency))(GetCacheKey()) Then
                        FillData(context)
                    End If
                    cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationCurrency))(GetCacheKey())
                End SyncLock
            End If

            Dim MyObject As CachedApplicationCurrency
            ' Case-insensitive match on CurrencyCode. Returns Nothing when no cached currency has
            ' that code.
            MyObject = cacheList.FirstOrDefault(Function(e) String.Equals(e.CurrencyCode, currencycode, StringComparison.InvariantCultureIgnoreCase))

            Return MyObject

        End Function

        Public Shared Sub ClearCachedData(context As BusinessContext)

            _logger.Debug(context, "Executing CachedApplicationCurrency.ClearCachedData")

            ' The next GetCachedData call then finds no entry and reloads all currencies.
            [Global].CacheManager.Provider.RemoveItem(GetCacheKey())

        End Sub

        Public Shared Sub RefreshCachedData(context As BusinessContext, currencycode As String)

            _logger.Debug(context, "Entering CachedApplicationCurrency.RefreshCachedData")

            Dim oCollection As ApplicationInfo.ApplicationCurrencies

            Dim cacheList As List(Of CachedApplicationCurrency) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationCurrency))(GetCacheKey())

            ' With nothing cached, no refresh is done, and a later GetCachedData loads the full
            ' list.
            If cacheList IsNot Nothing Then
                oCollection = [Global].GetCollectionReadOnly(context, NamespaceEnum.ApplicationInfo, "ApplicationCurrencies")
                oCollection.Filter.Add("CurrencyCode", currencycode)
                oCollection.Fill()

                _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")

                ' Copies the list so the instance still held by the cache and by earlier callers
                ' stays unchanged during the rebuild.
                cacheList = New List(Of CachedApplicationCurrency)(cacheList)
                ' Removes entries for the code, ignoring case, and re-adds whatever the filtered
                ' query returns. A code no longer in the collection is therefore removed.
                cacheList.RemoveAll(Function(c) String.Equals(c.CurrencyCode, currencycode, StringComparison.InvariantCultureIgnoreCase))
                cacheList = UpdateList(cacheList, oCollection)

                [Global].CacheManager.Provider.AddItem(GetCacheKey(), cacheList)
            End If

            _logger.Debug(context, "Exiting CachedApplicationCurrency.RefreshCachedData")

        End Sub

    End Class

End Namespace
