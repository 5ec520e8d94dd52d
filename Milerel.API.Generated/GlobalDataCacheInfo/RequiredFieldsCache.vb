' Caches address layout rows from the CustomerInfo collections as lists of plain serializable
' objects. The lists are keyed by record type for the detail rows and by country code for the
' address rows. GetCachedData loads a key on first use under a double-checked lock: FillData
' queries the filtered read-only collection, UpdateList copies and sorts the rows, and the list is
' stored through CacheManager.Provider. The single-field GetCachedData searches that list.
' ClearCachedData drops a whole key, and RefreshCachedData re-queries one field and swaps its
' rows, but only for keys already cached.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace GlobalDataCacheInfo
''' <summary>
''' CachedCustomerAddressDetailStructure Cache functions
''' </summary>
    <Serializable()> _
Public Class CachedCustomerAddressDetailStructure
#Region "Constructors"
#End Region

#Region "Constants"
#End Region

#Region "Fields"

    ''' <summary>
    ''' One lock serves every record type of this class, so fills for different record types wait on
    ''' each other. Only the GetCachedData overloads take it, around the existence check and fill.
    ''' </summary>
    Private Shared ReadOnly DataFillLock As Object = New Object()
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#End Region

#Region "Properties"

    Public Property Caption As String
    Public Property Delimiter As String
    Public Property FieldName As String
    Public Property LabelFlag As Boolean
    Public Property LineNumber As Integer
    Public Property MaxLength As Integer
    Public Property Position As Integer
    Public Property Prefix As String
    Public Property RequiredFlag As Boolean
    Public Property ScreenFlag As Boolean
    ''' <summary>
    ''' Key component for the cache, copied from the source row with CChar, which keeps only its
    ''' first character.
    ''' </summary>
    Public Property RecordType As Char

#End Region

#Region "Methods"

    ''' <summary>
    ''' Builds one cache entry per record type, e.g. 'B' gives
    ''' "GlobalDataCacheInfo.CachedCustomerAddressDetailStructure.B". The key is case-sensitive, so
    ''' 'b' and 'B' are separate entries even though lookups compare case-insensitively.
    ''' </summary>
    Private Shared Function GetCacheKey(ByVal recordtype As Char) As String
        Return $"GlobalDataCacheInfo.CachedCustomerAddressDetailStructure.{recordtype}"
    End Function

    ''' <summary>
    ''' Loads every row for one record type from the database and stores the sorted copy under that
    ''' record type's key. Callers run it inside DataFillLock after finding the key absent.
    ''' </summary>
    Private Shared Sub FillData(context As Core.BusinessContext, recordtype As Char)
        _logger.Debug(context, "Executing CachedCustomerAddressDetailStructure.FillData")

        Dim cache = New List(Of CachedCustomerAddressDetailStructure)()

        Dim oCollection = DirectCast(GetCollectionReadOnly(context, NamespaceEnum.CustomerInfo, NameOf(CustomerInfo.CustomerAddressDetailStructures)), CustomerInfo.CustomerAddressDetailStructures)

        ' The filter takes strings, so the char becomes a one-character string.
        oCollection.Filter.Add("RecordType", CStr(recordtype))

        oCollection.Fill()

        _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")

        ' UpdateList returns a newly sorted list, so its result must be reassigned; the list
        ' passed in is not in sorted order afterwards.
        cache = UpdateList(cache, oCollection)
        CacheManager.Provider.AddItem(Of List(Of CachedCustomerAddressDetailStructure))(GetCacheKey(recordtype), cache)

        _logger.Debug(context, "Exiting CachedCustomerAddressDetailStructure.FillData")
    End Sub

    ''' <summary>
    ''' Appends a copy of each collection row to cacheList, then returns a new list ordered by
    ''' LineNumber and then Position. Rows already in cacheList join the sort, which lets
    ''' RefreshCachedData merge fresh rows back into place. Rows (2,1), (1,3), (1,1) come out as
    ''' (1,1), (1,3), (2,1). A Nothing list is returned unchanged without reading the collection.
    ''' </summary>
    Private Shared Function UpdateList(cacheList As List(Of CachedCustomerAddressDetailStructure), oCollection As CustomerInfo.CustomerAddressDetailStructures) As List(Of CachedCustomerAddressDetailStructure)
        _logger.Debug(oCollection.BusinessContext, "Executing CachedCustomerAddressDetailStructure.UpdateList")

        If cacheList IsNot Nothing Then
            Dim cacheItem As CachedCustomerAddressDetailStructure
            For Each item As CustomerInfo.CustomerAddressDetailStructure In oCollection
                cacheItem = New CachedCustomerAddressDetailStructure()
                cacheItem.Caption = item.Caption
                cacheItem.Delimiter = item.Delimiter
                cacheItem.FieldName = item.FieldName
                cacheItem.LabelFlag = item.LabelFlag
                cacheItem.LineNumber = item.LineNumber
                cacheItem.MaxLength = item.MaxLength
                cacheItem.Position = item.Position
                cacheItem.Prefix = item.Prefix
                cacheItem.RequiredFlag = item.RequiredFlag
                cacheItem.ScreenFlag = item.ScreenFlag
                cacheItem.RecordType = CChar(item.RecordType)
                cacheList.Add(cacheItem)
            Next
            ' OrderBy and ThenBy are stable, so rows with equal LineNumber and Position keep the
            ' order in which they were added.
            cacheList = cacheList.OrderBy(Function(c) c.LineNumber).ThenBy(Function(c2) c2.Position).ToList()
        End If

        Return cacheList
    End Function

    ''' <summary>
    ''' Returns the whole list for a record type, filling it on the first request. The outer Exists
    ''' check lets cache hits skip the lock. The inner check stops a thread that waited on the lock
    ''' from querying the database again after another thread has filled the key.
    ''' </summary>
    Public Shared Function GetCachedData(context As Core.BusinessContext, recordtype As Char) As List(Of CachedCustomerAddressDetailStructure)
        _logger.Debug(context, "Executing CachedCustomerAddressDetailStructure.GetCachedData")

        If Not CacheManager.Provider.Exists(Of List(Of CachedCustomerAddressDetailStructure))(GetCacheKey(recordtype)) Then
            SyncLock DataFillLock
                If Not CacheManager.Provider.Exists(Of List(Of CachedCustomerAddressDetailStructure))(GetCacheKey(recordtype)) Then
                    FillData(context, recordtype)
                End If
            End SyncLock
        End If
        Return CacheManager.Provider.GetItem(Of List(Of CachedCustomerAddressDetailStructure))(GetCacheKey(recordtype))
    End Function

#Region "Retrieve specific record methods"

    ''' <summary>
    ''' Returns cached data for the specified record
    ''' </summary>
    ''' <param name="context"></param>
    ''' <param name="recordtype">The recordtype of the cached data to lookup</param>
    ''' <param name="fieldname">The fieldname of the cached data to lookup</param>
    ''' <returns>The requested cache item or nothing</returns>
    Public Shared Function GetCachedData(context As Core.BusinessContext, recordtype As Char, fieldname As String) As CachedCustomerAddressDetailStructure
        _logger.Debug(context, "Executing CachedCustomerAddressDetailStructure.GetCachedData")

        ' Reads the list directly rather than calling Exists first. Only a missing list leads to
        ' the locked fill and a second read.
        Dim cacheList As List(Of CachedCustomerAddressDetailStructure) = CacheManager.Provider.GetItem(Of List(Of CachedCustomerAddressDetailStructure))(GetCacheKey(recordtype))
        If cacheList Is Nothing Then
            SyncLock DataFillLock
                If Not CacheManager.Provider.Exists(Of List(Of CachedCustomerAddressDetailStructure))(GetCacheKey(recordtype)) Then
                    FillData(context, recordtype)
                End If
                cacheList = CacheManager.Provider.GetItem(Of List(Of CachedCustomerAddressDetailStructure))(GetCacheKey(recordtype))
            End SyncLock
        End If
        ' Field name and record type are compared ignoring case, so "city" finds a row stored as
        ' "CITY". When several rows share the field name, the first in LineNumber/Position order
        ' wins. Nothing is returned when no row matches.
        Return cacheList.FirstOrDefault(Function(c) String.Equals(c.FieldName, fieldname, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(CStr(c.RecordType), CStr(recordtype), StringComparison.InvariantCultureIgnoreCase))
    End Function

#End Region

    ''' <summary>
    ''' Clears the entire recordtype
    ''' </summary>
    ''' <param name="context"></param>
    ''' <param name="recordtype">The recordtype of the cached data to clear</param>
    Public Shared Sub ClearCachedData(context As Core.BusinessContext, recordtype As Char)
        _logger.Debug(context, "Executing CachedCustomerAddressDetailStructure.ClearCachedData")
        ' Removes the whole list for the record type; the next GetCachedData call reloads it from
        ' the database.
        CacheManager.Provider.RemoveItem(GetCacheKey(recordtype))
    End Sub

#Region "Refresh specific record methods"

    ''' <summary>
    ''' Clears cache for the specified record and immediately refills it.
    ''' </summary>
    ''' <param name="context"></param>
    ''' <param name="recordtype">The recordtype of the cached data to clear</param>
    ''' <param name="fieldname">The fieldname of the cached data to clear</param>
    Public Shared Sub RefreshCachedData(context As Core.BusinessContext, recordtype As Char, fieldname As String)
        _logger.Debug(context, "Entering CachedCustomerAddressDetailStructure.RefreshCachedData")

        ' Refresh acts only on a key that is already cached. An absent key is left for
        ' GetCachedData to load in full.
        Dim cacheList = CacheManager.Provider.GetItem(Of List(Of CachedCustomerAddressDetailStructure))(GetCacheKey(recordtype))

        If cacheList IsNot Nothing Then

            Dim oCollection = DirectCast(GetCollectionReadOnly(context, NamespaceEnum.CustomerInfo, NameOf(CustomerInfo.CustomerAddressDetailStructures)), CustomerInfo.CustomerAddressDetailStructures)

            ' Narrowing the query to one field and record type re-reads just the rows being
            ' replaced.
            oCollection.Filter.Add("FieldName", fieldname)
            oCollection.Filter.Add("RecordType", CStr(recordtype))
            oCollection.Fill()

            _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")

            'Remove previously stored rows for the key
            cacheList = New List(Of CachedCustomerAddressDetailStructure)(cacheList)
            ' Working on a copy leaves the list instance previously returned to callers unchanged
            ' until the new list is stored. Removal uses the same case-insensitive match as the
            ' lookup. If the field no longer exists in the database, its rows are removed and none
            ' are added back.
            cacheList.RemoveAll(Function(c) String.Equals(c.FieldName, fieldname, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(CStr(c.RecordType), CStr(recordtype), StringComparison.InvariantCultureIgnoreCase))

            ' The fresh rows are appended and the whole list is re-sorted, so they land back at
            ' their LineNumber/Position place.
            cacheList = UpdateList(cacheList, oCollection)
            CacheManager.Provider.AddItem(Of List(Of CachedCustomerAddressDetailStructure))(GetCacheKey(recordtype), cacheList)
        End If
        _logger.Debug(context, "Exiting CachedCustomerAddressDetailStructure.RefreshCachedData")
    End Sub

#End Region

#End Region

End Class
''' <summary>
''' CachedCustomerAddressStructure Cache functions
''' </summary>
    <Serializable()> _
Public Class CachedCustomerAddressStructure
#Region "Constructors"
#End Region

#Region "Constants"
#End Region

#Region "Fields"

    ''' <summary>
    ''' This lock is separate from the detail class's lock and is shared by every country code of
    ''' this class.
    ''' </summary>
    Private Shared ReadOnly DataFillLock As Object = New Object()
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#End Region

#Region "Properties"

    Public Property Caption As String
    Public Property Delimiter As String
    Public Property FieldName As String
    Public Property LabelFlag As Boolean
    Public Property LineNumber As Integer
    Public Property MaxLength As Integer
    Public Property RequiredFlag As Boolean
    Public Property ScreenFlag As Boolean
    ''' <summary>
    ''' Key component for the cache; lookups and refresh compare it ignoring case.
    ''' </summary>
    Public Property CountryCode As String

#End Region

#Region "Methods"

    ''' <summary>
    ''' Builds one cache entry per country code string, e.g. "US" gives
    ''' "GlobalDataCacheInfo.CachedCustomerAddressStructure.US". The key is case-sensitive, so "us"
    ''' and "US" are cached separately.
    ''' </summary>
    Private Shared Function GetCacheKey(ByVal countrycode As String) As String
        Return $"GlobalDataCacheInfo.CachedCustomerAddressStructure.{countrycode}"
    End Function

    ''' <summary>
    ''' Loads only active rows for the country, then sorts them and stores them under the country's
    ''' key.
    ''' </summary>
    Private Shared Sub FillData(context As Core.BusinessContext, countrycode As String)
        _logger.Debug(context, "Executing CachedCustomerAddressStructure.FillData")

        Dim cache = New List(Of CachedCustomerAddressStructure)()

        Dim oCollection = DirectCast(GetCollectionReadOnly(context, NamespaceEnum.CustomerInfo, NameOf(CustomerInfo.CustomerAddressStructures)), CustomerInfo.CustomerAddressStructures)

        oCollection.Filter.Add("CountryCode", countrycode)
        ' Rows whose ActiveFlag is not "Y" never enter the cache.
        oCollection.Filter.Add("ActiveFlag", QueryOperatorEnum.Equal, "Y")

        oCollection.Fill()

        _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")

        cache = UpdateList(cache, oCollection)
        CacheManager.Provider.AddItem(Of List(Of CachedCustomerAddressStructure))(GetCacheKey(countrycode), cache)

        _logger.Debug(context, "Exiting CachedCustomerAddressStructure.FillData")
    End Sub

    ''' <summary>
    ''' Copies rows in the same way as the detail class, but converts LineNumber and MaxLength with
    ''' Convert.ToInt32. Source values outside the Int32 range throw instead of being stored.
    ''' </summary>
    Private Shared Function UpdateList(cacheList As List(Of CachedCustomerAddressStructure), oCollection As CustomerInfo.CustomerAddressStructures) As List(Of CachedCustomerAddressStructure)
        _logger.Debug(oCollection.BusinessContext, "Executing CachedCustomerAddressStructure.UpdateList")

        If cacheList IsNot Nothing Then
            Dim cacheItem As CachedCustomerAddressStructure
            For Each item As CustomerInfo.CustomerAddressStructure In oCollection
                cacheItem = New CachedCustomerAddressStructure()
                cacheItem.Caption = item.Caption
                cacheItem.Delimiter = item.Delimiter
                cacheItem.FieldName = item.FieldName
                cacheItem.LabelFlag = item.LabelFlag
                cacheItem.LineNumber = Convert.ToInt32(item.LineNumber)
                cacheItem.MaxLength = Convert.ToInt32(item.MaxLength)
                cacheItem.RequiredFlag = item.RequiredFlag
                cacheItem.ScreenFlag = item.ScreenFlag
                cacheItem.CountryCode = item.CountryCode
                cacheList.Add(cacheItem)
            Next
            ' The list is ordered by Caption text rather than LineNumber, e.g. captions "State"
            ' and "City" come out as City, State. Callers needing line order must sort by
            ' LineNumber themselves.
            cacheList = cacheList.OrderBy(Function(c) c.Caption).ThenBy(Function(c2) c2.CountryCode).ToList()
        End If

        Return cacheList
    End Function

    ''' <summary>
    ''' Uses the same double-checked lazy fill as the detail class, keyed by country code.
    ''' </summary>
    Public Shared Function GetCachedData(context As Core.BusinessContext, countrycode As String) As List(Of CachedCustomerAddressStructure)
        _logger.Debug(context, "Executing CachedCustomerAddressStructure.GetCachedData")

        If Not CacheManager.Provider.Exists(Of List(Of CachedCustomerAddressStructure))(GetCacheKey(countrycode)) Then
            SyncLock DataFillLock
                If Not CacheManager.Provider.Exists(Of List(Of CachedCustomerAddressStructure))(GetCacheKey(countrycode)) Then
                    FillData(context, countrycode)
                End If
            End SyncLock
        End If
        Return CacheManager.Provider.GetItem(Of List(Of CachedCustomerAddressStructure))(GetCacheKey(countrycode))
    End Function

#Region "Retrieve specific record methods"

    ''' <summary>
    ''' Returns cached data for the specified record
    ''' </summary>
    ''' <param name="context"></param>
    ''' <param name="countrycode">The countrycode of the cached data to lookup</param>
    ''' <param name="fieldname">The fieldname of the cached data to lookup</param>
    ''' <returns>The requested cache item or nothing</returns>
    Public Shared Function GetCachedData(context As Core.BusinessContext, countrycode As String, fieldname As String) As CachedCustomerAddressStructure
        _logger.Debug(context, "Executing CachedCustomerAddressStructure.GetCachedData")

        ' Only a missing list leads to the locked fill; an existing list is searched straight
        ' away.
        Dim cacheList As List(Of CachedCustomerAddressStructure) = CacheManager.Provider.GetItem(Of List(Of CachedCustomerAddressStructure))(GetCacheKey(countrycode))
        If cacheList Is Nothing Then
            SyncLock DataFillLock
                If Not CacheManager.Provider.Exists(Of List(Of CachedCustomerAddressStructure))(GetCacheKey(countrycode)) Then
                    FillData(context, countrycode)
                End If
                cacheList = CacheManager.Provider.GetItem(Of List(Of CachedCustomerAddressStructure))(GetCacheKey(countrycode))
            End SyncLock
        End If
        ' Country code and field name are compared ignoring case. Nothing is returned when no row
        ' matches.
        Return cacheList.FirstOrDefault(Function(c) String.Equals(c.CountryCode, countrycode, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(c.FieldName, fieldname, StringComparison.InvariantCultureIgnoreCase))
    End Function

#End Region

    ''' <summary>
    ''' Clears the entire countrycode
    ''' </summary>
    ''' <param name="context"></param>
    ''' <param name="countrycode">The countrycode of the cached data to clear</param>
    Public Shared Sub ClearCachedData(context As Core.BusinessContext, countrycode As String)
        _logger.Debug(context, "Executing CachedCustomerAddressStructure.ClearCachedData")
        ' Drops the whole country list; it is reloaded by the next GetCachedData call.
        CacheManager.Provider.RemoveItem(GetCacheKey(countrycode))
    End Sub

#Region "Refresh specific record methods"

    ''' <summary>
    ''' Clears cache for the specified record and immediately refills it.
    ''' </summary>
    ''' <param name="context"></param>
    ''' <param name="countrycode">The countrycode of the cached data to clear</param>
    ''' <param name="fieldname">The fieldname of the cached data to clear</param>
    Public Shared Sub RefreshCachedData(context As Core.BusinessContext, countrycode As String, fieldname As String)
        _logger.Debug(context, "Entering CachedCustomerAddressStructure.RefreshCachedData")

        ' Nothing happens when the country is not cached yet.
        Dim cacheList = CacheManager.Provider.GetItem(Of List(Of CachedCustomerAddressStructure))(GetCacheKey(countrycode))

        If cacheList IsNot Nothing Then

            Dim oCollection = DirectCast(GetCollectionReadOnly(context, NamespaceEnum.CustomerInfo, NameOf(CustomerInfo.CustomerAddressStructures)), CustomerInfo.CustomerAddressStructures)

            oCollection.Filter.Add("CountryCode", countrycode)
            oCollection.Filter.Add("FieldName", fieldname)
            ' Because only active rows are re-read, a field that has become inactive is removed
            ' from the cached list and not added back.
            oCollection.Filter.Add("ActiveFlag", QueryOperatorEnum.Equal, "Y")
            oCollection.Fill()

            _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")

            'Remove previously stored rows for the key
            cacheList = New List(Of CachedCustomerAddressStructure)(cacheList)
            ' The copy is edited and stored in place of the old list, leaving the instance held by
            ' earlier callers unchanged.
            cacheList.RemoveAll(Function(c) String.Equals(c.CountryCode, countrycode, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(c.FieldName, fieldname, StringComparison.InvariantCultureIgnoreCase))

            ' UpdateList re-sorts the merged list by Caption and country code, so refreshed rows
            ' take their sorted place.
            cacheList = UpdateList(cacheList, oCollection)
            CacheManager.Provider.AddItem(Of List(Of CachedCustomerAddressStructure))(GetCacheKey(countrycode), cacheList)
        End If
        _logger.Debug(context, "Exiting CachedCustomerAddressStructure.RefreshCachedData")
    End Sub

#End Region

#End Region

End Class
End Namespace
