' Keeps an in-memory list of every domestic ship country row under one fixed cache key, so lookups
' by country, organization and organization unit avoid repeated loads. GetCachedData loads the
' list on first use through FillData, which reads the full collection, copies each row into a
' plain serializable object through UpdateList and stores the list. The single-item overload
' searches that list ignoring case. ClearCachedData drops the entry so the next read reloads
' everything, while RefreshCachedData re-reads one country, organization and unit combination and
' stores a rebuilt list. DataFillLock makes concurrent first readers run only one fill.
Namespace GlobalDataCacheInfo
	<Serializable()> _
	Public Class CachedOrderDomesticShipCountry

#Region "Properties"
		Public Property CountryCode As String
		Public Property OrganizationId As String
		Public Property OrganizationUnitId As String
#End Region

		''' <summary>
		''' Shared by both GetCachedData overloads so only one thread runs FillData at a time; each
		''' caller checks the cache again inside the lock, so a thread that waited does not load a
		''' second time.
		''' </summary>
		Private Shared ReadOnly DataFillLock As New Object
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

		''' <summary>
		''' Get the cache key
		''' </summary>
		Private Shared Function GetCacheKey() As String
			' One key covers every row, so the list is not split by organization and
			' ClearCachedData always drops the whole table.
			Return "GlobalDataCacheInfo.CachedOrderDomesticShipCountry"
		End Function

		''' <summary>
		''' Fill the Cache
		''' </summary>
		Private Shared Sub FillData(ByVal context As Core.BusinessContext)
			_logger.Debug(context, "Executing CachedOrderDomesticShipCountry.FillData")

			Dim oCollection As OrderInfo.OrderDomesticShipCountries
			Dim oCacheList = New List(Of CachedOrderDomesticShipCountry)

			' No filter is added before Fill, so every row of the collection is read.
			oCollection = CType([Global].GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderDomesticShipCountries"), OrderInfo.OrderDomesticShipCountries)
			oCollection.Fill()
			_logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
			' The list is empty before UpdateList, so the stored list holds exactly the rows just
			' read.
			oCacheList = UpdateList(oCacheList, oCollection)
			[Global].CacheManager.Provider.AddItem(GetCacheKey(), oCacheList)
			_logger.Debug(context, "Exiting CachedOrderDomesticShipCountry.FillData")
		End Sub

		''' <summary>
		''' Update a cached list
		''' </summary>
		Private Shared Function UpdateList(ByVal cacheList As List(Of CachedOrderDomesticShipCountry), ByVal oCollection As OrderInfo.OrderDomesticShipCountries) As List(Of CachedOrderDomesticShipCountry)
			_logger.Debug(oCollection.BusinessContext, "Executing CachedOrderDomesticShipCountry.UpdateList")
			' A null list gets nothing added and Nothing is returned; otherwise rows are appended
			' after the existing entries, which RefreshCachedData relies on to keep rows it did
			' not re-read.
			If cacheList IsNot Nothing Then
				For Each oItem As OrderInfo.OrderDomesticShipCountry In oCollection
					Dim oCacheItem As New CachedOrderDomesticShipCountry
					oCacheItem.CountryCode = oItem.CountryCode
					oCacheItem.OrganizationId = oItem.OrganizationId
					oCacheItem.OrganizationUnitId = oItem.OrganizationUnitId
					cacheList.Add(oCacheItem)
				Next
			End If
			Return cacheList
		End Function

		''' <summary>
		''' Get cached data
		''' </summary>
		''' <returns>The list of cached objects</returns>
		Public Shared Function GetCachedData(ByVal context As Core.BusinessContext) As List(Of CachedOrderDomesticShipCountry)
			_logger.Debug(context, "Executing CachedOrderDomesticShipCountry.GetCachedData")
			' Checking before and again inside the lock means the common cached case never waits
			' on DataFillLock.
			If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedOrderDomesticShipCountry))(GetCacheKey()) Then
				SyncLock DataFillLock
					If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedOrderDomesticShipCountry))(GetCacheKey()) Then
						FillData(context)
					End If
				End SyncLock
			End If
			' Reads from the cache rather than from a local, so a caller that skipped filling
			' still gets the list another thread stored.
			Return [Global].CacheManager.Provider.GetItem(Of List(Of CachedOrderDomesticShipCountry))(GetCacheKey())
		End Function

		''' <summary>
		''' Get cached data with query parameters
		''' </summary>
		''' <returns>The first matching cached object</returns>
		Public Shared Function GetCachedData(ByVal context As Core.BusinessContext, ByVal countrycode As String, ByVal organizationid As String, ByVal organizationunitid As String) As CachedOrderDomesticShipCountry
			_logger.Debug(context, "Executing CachedOrderDomesticShipCountry.GetCachedData")
			' A null result from GetItem counts as a miss; the list is then re-read inside the
			' lock after any fill.
			Dim cacheList As List(Of CachedOrderDomesticShipCountry) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedOrderDomesticShipCountry))(GetCacheKey())
			If cacheList Is Nothing Then
				SyncLock DataFillLock
					If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedOrderDomesticShipCountry))(GetCacheKey()) Then
						FillData(context)
					End If
					cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedOrderDomesticShipCountry))(GetCacheKey())
				End SyncLock
			End If
			' All three fields must match under invariant-culture, case-insensitive comparison;
			' for example "us" matches a cached "US". Returns Nothing when nothing matches, and
			' with duplicates the earliest entry in the list wins.
			Return cacheList.FirstOrDefault(Function(oItem) _
						String.Equals(oItem.CountryCode, countrycode, StringComparison.InvariantCultureIgnoreCase) AndAlso _
						String.Equals(oItem.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso _
						String.Equals(oItem.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase))
		End Function

		''' <summary>
		''' Clear cached data
		''' </summary>
		Public Shared Sub ClearCachedData(ByVal context As Core.BusinessContext)
			_logger.Debug(context, "Executing CachedOrderDomesticShipCountry.ClearCachedData")
			[Global].CacheManager.Provider.RemoveItem(GetCacheKey())
		End Sub

		''' <summary>
		''' Refresh cached data
		''' </summary>
		Public Shared Sub RefreshCachedData(ByVal context As Core.BusinessContext, ByVal countrycode As String, ByVal organizationid As String, ByVal organizationunitid As String)
			_logger.Debug(context, "Entering CachedOrderDomesticShipCountry.RefreshCachedData")
			Dim oCacheList As List(Of CachedOrderDomesticShipCountry) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedOrderDomesticShipCountry))(GetCacheKey())
			' When nothing is cached yet the refresh is skipped and the next GetCachedData
			' performs a full load instead.
			If oCacheList IsNot Nothing Then
				Dim oCollection As OrderInfo.OrderDomesticShipCountries = CType([Global].GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderDomesticShipCountries"), OrderInfo.OrderDomesticShipCountries)
				oCollection.Filter.Add("CountryCode", countrycode)
				oCollection.Filter.Add("OrganizationId", organizationid)
				oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
				oCollection.Fill()
				_logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
				' Rebuilds a new list so the list object already stored in the cache, and held by
				' any caller that fetched it, is not changed while entries are removed and added.
				oCacheList = New List(Of CachedOrderDomesticShipCountry)(oCacheList)
				' Drops the old entries for this combination before the fresh rows are appended;
				' if Fill returned no rows the combination disappears from the cache, and
				' refreshed rows now sit at the end of the list.
				oCacheList.RemoveAll(Function(oItem) _
					String.Equals(oItem.CountryCode, countrycode, StringComparison.InvariantCultureIgnoreCase) AndAlso _
					String.Equals(oItem.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso _
					String.Equals(oItem.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase))
				oCacheList = UpdateList(oCacheList, oCollection)
				[Global].CacheManager.Provider.AddItem(GetCacheKey(), oCacheList)
			End If
			_logger.Debug(context, "Exiting CachedOrderDomesticShipCountry.RefreshCachedData")
		End Sub

	End Class
End Namespace
