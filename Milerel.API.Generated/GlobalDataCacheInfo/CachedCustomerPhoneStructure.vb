' Keeps a list of customer phone structure rules for each country in the shared cache. The rows
' come from the read-only CustomerPhoneStructures collection and are copied into plain
' serializable objects. GetCachedData loads a country's list on first use through FillData, which
' filters the collection by country and passes it to UpdateList for copying; the field overload
' then picks one entry by field name. RefreshCachedData replaces one field's entries in an already
' cached list, and ClearCachedData drops the country's entry so the next read reloads it. Every
' fill is guarded by one shared lock.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace GlobalDataCacheInfo
''' <summary>
''' Each instance is a detached copy of one phone structure row, and FillData and RefreshCachedData
''' store lists of them under a per-country key.
''' </summary>
<Serializable()>
Public Class CachedCustomerPhoneStructure

    #Region "Properties"

    Public Property AvailableFlag As Boolean
    Public Property FieldName As String
    Public Property Format As String
    Public Property MaxLength As Integer
    Public Property MinLength As Integer
    Public Property Prefix As String
    Public Property Suffix As String
    Public Property CountryCode As String

    #End Region

    #Region "Static Methods"


        ''' <summary>
        ''' DataFillLock is one lock for every country code, so fills for different countries wait
        ''' on each other; the logger is shared by all the static methods.
        ''' </summary>
        Private Shared ReadOnly DataFillLock As New Object, _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Builds one key per country: countrycode "USA" gives
        ''' "GlobalDataCacheInfo.CachedCustomerPhoneStructure.USA". Every reader, writer and
        ''' ClearCachedData must build the key this way to reach the same entry.
        ''' </summary>
        Private Shared Function GetCacheKey(countrycode As String) As String
            Return String.Format("GlobalDataCacheInfo.CachedCustomerPhoneStructure.{0}", countrycode)
        End Function

        ''' <summary>
        ''' Loads every row for one country and stores the resulting list, replacing whatever is
        ''' under that key. Callers run it inside DataFillLock after checking that the key is
        ''' absent.
        ''' </summary>
        Private Shared Sub FillData(context As BusinessContext, countrycode As String)
            _logger.Debug(context, "Executing CachedCustomerPhoneStructure.FillData")
            Dim oCollection As CustomerInfo.CustomerPhoneStructures
            Dim cacheList = New List(Of CachedCustomerPhoneStructure)()

            oCollection = GetCollectionReadOnly(context, NamespaceEnum.CustomerInfo, "CustomerPhoneStructures")
            oCollection.Filter.Add("CountryCode", countrycode)
            oCollection.Fill()
            _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

            cacheList = UpdateList(cacheList, oCollection)

            ' The list is stored even when the fill returned no rows, so an empty list still
            ' counts as present and later reads do not reload it.
            CacheManager.Provider.AddItem(Of List(Of CachedCustomerPhoneStructure))(GetCacheKey(countrycode), cacheList)
            _logger.Debug(context, "Exiting CachedCustomerPhoneStructure.FillData")
        End Sub
        ''' <summary>
        ''' Appends a copy of each collection row to cacheList and returns that same list; if
        ''' cacheList is Nothing, nothing is copied and Nothing is returned.
        ''' </summary>
        Private Shared Function UpdateList(cacheList As List(Of CachedCustomerPhoneStructure), oCollection As CustomerInfo.CustomerPhoneStructures) As List(Of CachedCustomerPhoneStructure)
            _logger.Debug(oCollection.BusinessContext, "Executing CachedCustomerPhoneStructure.UpdateList")
            Dim cacheItem As CachedCustomerPhoneStructure
            If cacheList IsNot Nothing Then
                For Each item As CustomerInfo.CustomerPhoneStructure In oCollection
                    cacheItem = New CachedCustomerPhoneStructure()
                    cacheItem.AvailableFlag = item.AvailableFlag
                    cacheItem.FieldName = item.FieldName
                    cacheItem.Format = item.Format
                    ' The length limits are converted to Integer for the cached copy.
                    cacheItem.MaxLength = Convert.ToInt32(item.MaxLength)
                    cacheItem.MinLength = Convert.ToInt32(item.MinLength)
                    cacheItem.Prefix = item.Prefix
                    cacheItem.Suffix = item.Suffix
                    cacheItem.CountryCode = item.CountryCode
                    cacheList.Add(cacheItem)
                Next
            End If

            Return cacheList
        End Function

        ''' <summary>
        ''' Double-checked load: the outer Exists test avoids taking the lock once the country is
        ''' cached, and the inner test stops a thread that waited on the lock from filling again
        ''' after another thread already has.
        ''' </summary>
        Public Shared Function GetCachedData(context As BusinessContext, countrycode As String) As List(Of CachedCustomerPhoneStructure)
            _logger.Debug(context, "Executing CachedCustomerPhoneStructure.GetCachedData")
            If Not CacheManager.Provider.Exists(Of List(Of CachedCustomerPhoneStructure))(GetCacheKey(countrycode)) Then
                SyncLock DataFillLock
                    If Not CacheManager.Provider.Exists(Of List(Of CachedCustomerPhoneStructure))(GetCacheKey(countrycode)) Then
                        FillData(context, countrycode)
                    End If
                End SyncLock
            End If

            Return CacheManager.Provider.GetItem(Of List(Of CachedCustomerPhoneStructure))(GetCacheKey(countrycode))
        End Function

        ''' <summary>
        ''' Returns the first cached entry whose country code and field name both match, ignoring
        ''' case, or Nothing if none does. It reads the list first and takes the lock only when the
        ''' list is missing.
        ''' </summary>
        Public Shared Function GetCachedData(context As BusinessContext, countrycode As String, fieldname As String) As CachedCustomerPhoneStructure
            _logger.Debug(context, "Executing CachedCustomerPhoneStructure.GetCachedData")
            Dim output As CachedCustomerPhoneStructure
            Dim cacheList As List(Of CachedCustomerPhoneStructure) = CacheManager.Provider.GetItem(Of List(Of CachedCustomerPhoneStructure))(GetCacheKey(countrycode))
            If cacheList Is Nothing Then
                SyncLock DataFillLock
                    If Not CacheManager.Provider.Exists(Of List(Of CachedCustomerPhoneStructure))(GetCacheKey(countrycode)) Then
                        FillData(context, countrycode)
                    End If
                    ' Read again inside the lock, since FillData or another thread may have just
                    ' stored the list.
                    cacheList = CacheManager.Provider.GetItem(Of List(Of CachedCustomerPhoneStructure))(GetCacheKey(countrycode))
                End SyncLock
            End If

            output = cacheList.FirstOrDefault(Function(c) String.Equals(c.CountryCode, countrycode, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                    String.Equals(c.FieldName, fieldname, StringComparison.InvariantCultureIgnoreCase))
            Return output
        End Function


        ''' <summary>
        ''' Removes the country's list, so the next GetCachedData call reloads it from the
        ''' collection.
        ''' </summary>
        Public Shared Sub ClearCachedData(context As BusinessContext, countrycode As String)
            _logger.Debug(context, "Executing CachedCustomerPhoneStructure.ClearCachedData")
            CacheManager.Provider.RemoveItem(GetCacheKey(countrycode))
        End Sub

        ''' <summary>
        ''' Acts only when the country's list is already cached; otherwise it does nothing and the
        ''' full list is loaded on the next read. It refetches rows matching both country and field,
        ''' drops the old entries for that field and appends the new ones.
        ''' </summary>
        Public Shared Sub RefreshCachedData(context As BusinessContext, countrycode As String, fieldname As String)
            _logger.Debug(context, "Entering CachedCustomerPhoneStructure.RefreshCachedData")
            Dim oCollection As CustomerInfo.CustomerPhoneStructures
            Dim cacheList As List(Of CachedCustomerPhoneStructure) = CacheManager.Provider.GetItem(Of List(Of CachedCustomerPhoneStructure))(GetCacheKey(countrycode))
            If cacheList IsNot Nothing Then
                oCollection = GetCollectionReadOnly(context, NamespaceEnum.CustomerInfo, "CustomerPhoneStructures")
                oCollection.Filter.Add("CountryCode", countrycode)
                oCollection.Filter.Add("FieldName", fieldname)
                oCollection.Fill()
                _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
                ' The changes are made to a new list built from the cached one, and that list is
                ' then stored under the same key; this work runs outside DataFillLock.
                cacheList = New List(Of CachedCustomerPhoneStructure)(cacheList)
                cacheList.RemoveAll(Function(c) String.Equals(c.CountryCode, countrycode, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                                String.Equals(c.FieldName, fieldname, StringComparison.InvariantCultureIgnoreCase))
                cacheList = UpdateList(cacheList, oCollection)
                CacheManager.Provider.AddItem(Of List(Of CachedCustomerPhoneStructure))(GetCacheKey(countrycode), cacheList)
            End If
            _logger.Debug(context, "Exiting CachedCustomerPhoneStructure.RefreshCachedData")
        End Sub

    #End Region

End Class
End Namespace
