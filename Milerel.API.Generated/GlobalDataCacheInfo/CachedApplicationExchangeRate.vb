' Keeps an in-memory copy of the exchange-rate rows for each currency and base-currency pair, one
' cache entry per pair, held as a list sorted newest rate date first. GetCachedData checks the
' cache; on a miss it takes a class-wide lock, checks again and calls FillData. FillData filters
' and fills the ApplicationExchangeRates collection and hands it to UpdateList, which copies each
' row into a plain CachedApplicationExchangeRate. The date overload then picks the first entry
' whose codes and rate date match. ClearCachedData drops a pair's entry so the next read reloads
' it, while RefreshCachedData rewrites only one date's rows inside an entry that already exists.
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.API.Generated.ApplicationInfo
Imports TIMSS

Namespace GlobalDataCacheInfo

''' <summary>
''' Instances are marked serializable so the cached lists of them can be serialized if the cache
''' provider does so.
''' </summary>
<Serializable()>
Public Class CachedApplicationExchangeRate

    Public Property Xrate As Decimal
    Public Property XrateDate As Date
    Public Property EndDate As Date
    Public Property CurrencyCode As String
    Public Property BaseCurrencyCode As String

    ''' <summary>
    ''' One lock is shared by every currency pair, so fills for different pairs also wait on each
    ''' other.
    ''' </summary>
    Private Shared ReadOnly DataFillLock As New Object()
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Builds one key per pair from the codes exactly as given: USD and EUR give
    ''' GlobalDataCacheInfo.CachedApplicationExchangeRate.USD.EUR. The key keeps the input's case,
    ''' so usd and USD map to separate entries even though the lookups below compare codes ignoring
    ''' case.
    ''' </summary>
    Private Shared Function GetCacheKey(currencycode as String, basecurrencycode as String) As String
        Return String.Format("GlobalDataCacheInfo.CachedApplicationExchangeRate.{0}.{1}",  currencycode, basecurrencycode)
    End Function

    ''' <summary>
    ''' Called only under DataFillLock by the GetCachedData overloads; it stores a freshly loaded
    ''' list for the pair, even an empty one when no rows match.
    ''' </summary>
    Private Shared Sub FillData(context As BusinessContext, currencycode As String, basecurrencycode As String)

            _logger.Debug(context, "Executing CachedApplicationExchangeRate.FillData")

            Dim oCollection As ApplicationExchangeRates
            Dim cacheList As New List(Of CachedApplicationExchangeRate)

            oCollection = GetCollectionReadOnly(context, Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationExchangeRates")
            oCollection.Filter.Add("CurrencyCode", currencycode)
            oCollection.filter.Add("BaseCurrencyCode", basecurrencycode)
            oCollection.Fill()
            _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
            cacheList = UpdateList(cacheList, oCollection)

        CacheManager.Provider.AddItem(GetCacheKey(currencycode, basecurrencycode), cacheList)
        _logger.Debug(context, "Exiting CachedApplicationExchangeRate.FillData")


    End Sub

    ''' <summary>
    ''' Appends a copy of each collection row to cacheList and returns a new list sorted by
    ''' XrateDate newest first, so rows added by RefreshCachedData also end up in date order; for
    ''' example, dates 2, 5 and 3 come back as 5, 3, 2. A Nothing cacheList is returned as Nothing.
    ''' </summary>
    Private Shared Function UpdateList(cacheList As List(Of CachedApplicationExchangeRate), oCollection As ApplicationExchangeRates) As List(Of CachedApplicationExchangeRate)
        _logger.Debug(oCollection.BusinessContext, "Executing CachedApplicationExchangeRate.UpdateList")

        If Not cacheList Is Nothing Then
            For Each oExchangeRate As ApplicationExchangeRate In oCollection
                Dim newCachevalue As New CachedApplicationExchangeRate()
                newCachevalue.Xrate = oExchangeRate.Xrate
                newCachevalue.XrateDate = oExchangeRate.XrateDate
                newCachevalue.EndDate = oExchangeRate.EndDate
                newCachevalue.CurrencyCode = oExchangeRate.CurrencyCode
                newCachevalue.BaseCurrencyCode = oExchangeRate.BaseCurrencyCode
                cacheList.Add(newCachevalue)
            Next

            'We need to reorder the list here if we have updated/modified the date.
            cacheList = (From val In cacheList
                         Order By val.XrateDate Descending).ToList()

        End If

        Return cacheList
    End Function

    Public Shared Function GetCachedData(context As BusinessContext, currencycode As String, basecurrencycode As String) As List(Of CachedApplicationExchangeRate)
        _logger.Debug(context, "Executing CachedApplicationExchangeRate.GetCachedData")
        ' The check runs once without the lock as the fast path and again inside it, so when
        ' several threads miss at once only the first fills and the rest reuse its entry.
        If Not CacheManager.Provider.Exists(Of List(Of CachedApplicationExchangeRate))(GetCacheKey(currencycode, basecurrencycode)) Then
            SyncLock DataFillLock
                If Not CacheManager.Provider.Exists(Of List(Of CachedApplicationExchangeRate))(GetCacheKey(currencycode, basecurrencycode)) Then
                    FillData(context, currencycode, basecurrencycode)
                End If
            End SyncLock
        End If

        Return CacheManager.Provider.GetItem(Of List(Of CachedApplicationExchangeRate))(GetCacheKey(currencycode, basecurrencycode))

    End Function

    Public Shared Function GetCachedData(context As BusinessContext, currencycode As String, basecurrencycode As String, xratedate As Date) As CachedApplicationExchangeRate
        _logger.Debug(context, "Executing CachedApplicationExchangeRate.GetCachedData")
        ' Reads the entry directly and treats Nothing as a miss, then fills and rereads inside the
        ' same lock.
        Dim cacheList As List(Of CachedApplicationExchangeRate) = CacheManager.Provider.GetItem(Of List(Of CachedApplicationExchangeRate))(GetCacheKey(currencycode, basecurrencycode))
        If cacheList Is Nothing Then
            SyncLock DataFillLock
                If Not CacheManager.Provider.Exists(Of List(Of CachedApplicationExchangeRate))(GetCacheKey(currencycode, basecurrencycode)) Then
                    FillData(context, currencycode, basecurrencycode)
                End If
                cacheList = CacheManager.Provider.GetItem(Of List(Of CachedApplicationExchangeRate))(GetCacheKey(currencycode, basecurrencycode))
            End SyncLock
        End If

        ' Codes are compared ignoring case and the rate date must equal xratedate; with no match
        ' the result is Nothing.
        Return (From c As CachedApplicationExchangeRate In cacheList
                Where String.Equals(c.CurrencyCode, currencycode, StringComparison.InvariantCultureIgnoreCase) _
                AndAlso String.Equals(c.BaseCurrencyCode, basecurrencycode, StringComparison.InvariantCultureIgnoreCase) _
                AndAlso String.Equals(c.XrateDate, xratedate, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault()

    End Function

    Public Shared Sub ClearCachedData(context As BusinessContext, currencycode As String, basecurrencycode As String)
        _logger.Debug(context, "Executing CachedApplicationExchangeRate.ClearCachedData")
        ' The next GetCachedData call for this pair reloads it from the collection.
        CacheManager.Provider.RemoveItem(GetCacheKey(currencycode, basecurrencycode))
    End Sub

    ''' <summary>
    ''' Returns without querying when the pair has no cache entry, leaving the next read to load
    ''' everything; otherwise it fetches only the rows for xratedate.
    ''' </summary>
    Public Shared Sub RefreshCachedData(context As BusinessContext, currencycode As String, basecurrencycode As String, xratedate As Date)
        _logger.Debug(context, "Entering CachedApplicationExchangeRate.RefreshCachedData")
        Dim oCacheList As List(Of CachedApplicationExchangeRate) = CacheManager.Provider.GetItem(Of List(Of CachedApplicationExchangeRate))(GetCacheKey(currencycode, basecurrencycode))
        If Not oCacheList Is Nothing Then

            Dim oCollection As ApplicationExchangeRates
            oCollection = GetCollectionReadOnly(context, Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationExchangeRates")
            oCollection.Filter.Add("CurrencyCode", currencycode)
            oCollection.filter.Add("BaseCurrencyCode", basecurrencycode)
            oCollection.filter.Add("XrateDate", xratedate)
            oCollection.Fill()
            _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")

            'Simply removing the items that match the current exchangerate date and adding the new entities.
            oCacheList = New List(Of CachedApplicationExchangeRate)(oCacheList)
            ' Removing this date's rows before UpdateList appends the fetched ones keeps the date
            ' from being listed twice; RemoveAll and the adds act on a new List object, not the
            ' one GetItem returned.
            oCacheList.RemoveAll(Function(c) String.Equals(c.CurrencyCode, currencycode, StringComparison.InvariantCultureIgnoreCase) _
                AndAlso String.Equals(c.BaseCurrencyCode, basecurrencycode, StringComparison.InvariantCultureIgnoreCase) _
                AndAlso String.Equals(c.XrateDate, xratedate, StringComparison.InvariantCultureIgnoreCase))
            oCacheList = UpdateList(oCacheList, oCollection)
            CacheManager.Provider.AddItem(GetCacheKey(currencycode, basecurrencycode), oCacheList)
        End If
        _logger.Debug(context, "Exiting CachedApplicationExchangeRate.RefreshCachedData")

    End Sub

End Class

End Namespace
