' Caches free shipping rules per organization and organization unit, holding one list for each
' pair under its own cache key. GetCachedData fills a pair's list on first use through FillData,
' which reads only active rows for that pair and copies them into serializable objects through
' UpdateList. The single-item overload finds one rule by its id within that pair. ClearCachedData
' drops one pair's list, and RefreshCachedData re-reads a single rule and stores a rebuilt list
' for its pair. One DataFillLock serializes fills for every pair.
Namespace GlobalDataCacheInfo
	<Serializable()> _
	Public Class CachedOrderFreeShipping

#Region "Properties"
		Public Property ActiveFlag As Boolean
		Public Property CouponOnlyFlag As Boolean
		Public Property Description As String
		Public Property FreeShippingId As String
		Public Property MarketCodeOnlyFlag As Boolean
		Public Property MembersOnlyFlag As Boolean
		Public Property MembersOnlyOrderTotalAmount As Decimal
		Public Property OrderTotalAmount As Decimal
		Public Property ValidFromDate As DateTime
		Public Property ValidToDate As DateTime
		Public Property OrganizationId As String
		Public Property OrganizationUnitId As String
#End Region

		''' <summary>
		''' A single lock object covers all organization pairs, so fills for different pairs also
		''' wait on each other, not only fills of the same key.
		''' </summary>
		Private Shared ReadOnly DataFillLock As New Object
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

		''' <summary>
		''' Get the cache key
		''' </summary>
		Private Shared Function GetCacheKey(ByVal organizationid As String, ByVal organizationunitid As String) As String
			' Builds one key per pair by plain formatting; for example organization "ORG1" and
			' unit "UNIT1" give "GlobalDataCacheInfo.CachedOrderFreeShipping.ORG1.UNIT1".
			Return String.Format("GlobalDataCacheInfo.CachedOrderFreeShipping.{0}.{1}", organizationid, organizationunitid)
		End Function

		''' <summary>
		''' Fill the Cache
		''' </summary>
		Private Shared Sub FillData(ByVal context As Core.BusinessContext, ByVal organizationid As String, ByVal organizationunitid As String)
			_logger.Debug(context, "Executing CachedOrderFreeShipping.FillData")

			Dim oCollection As OrderInfo.OrderFreeShippings
			Dim oCacheList = New List(Of CachedOrderFreeShipping)

			oCollection = CType([Global].GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderFreeShippings"), OrderInfo.OrderFreeShippings)
			' Limits the read to the requested pair and to rows whose ActiveFlag is "Y", so
			' inactive rules are never cached.
			oCollection.Filter.Add("OrganizationId", organizationid)
			oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
			oCollection.Filter.Add("ActiveFlag", TIMSS.Enumerations.QueryOperatorEnum.Equal, "Y")
			oCollection.Fill()
			_logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
			oCacheList = UpdateList(oCacheList, oCollection)
			' The stored list holds only the active rows just read for this pair, since it started
			' empty.
			[Global].CacheManager.Provider.AddItem(GetCacheKey(organizationid, organizationunitid), oCacheList)
			_logger.Debug(context, "Exiting CachedOrderFreeShipping.FillData")
		End Sub

		''' <summary>
		''' Update a cached list
		''' </summary>
		Private Shared Function UpdateList(ByVal cacheList As List(Of CachedOrderFreeShipping), ByVal oCollection As OrderInfo.OrderFreeShippings) As List(Of CachedOrderFreeShipping)
			_logger.Debug(oCollection.BusinessContext, "Executing CachedOrderFreeShipping.UpdateList")
			' A null list gets nothing added and Nothing is returned; otherwise every field is
			' copied and rows are appended after existing entries, which RefreshCachedData relies
			' on.
			If cacheList IsNot Nothing Then
				For Each oItem As OrderInfo.OrderFreeShipping In oCollection
					Dim oCacheItem As New CachedOrderFreeShipping
					oCacheItem.ActiveFlag = oItem.ActiveFlag
					oCacheItem.CouponOnlyFlag = oItem.CouponOnlyFlag
					oCacheItem.Description = oItem.Description
					oCacheItem.FreeShippingId = oItem.FreeShippingId
					oCacheItem.MarketCodeOnlyFlag = oItem.MarketCodeOnlyFlag
					oCacheItem.MembersOnlyFlag = oItem.MembersOnlyFlag
					oCacheItem.MembersOnlyOrderTotalAmount = oItem.MembersOnlyOrderTotalAmount
					oCacheItem.OrderTotalAmount = oItem.OrderTotalAmount
					oCacheItem.ValidFromDate = oItem.ValidFromDate
					oCacheItem.ValidToDate = oItem.ValidToDate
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
		Public Shared Function GetCachedData(ByVal context As Core.BusinessContext, ByVal organizationid As String, ByVal organizationunitid As String) As List(Of CachedOrderFreeShipping)
			_logger.Debug(context, "Executing CachedOrderFreeShipping.GetCachedData")
			' Checks before and again inside the lock, so a cached pair never waits on
			' DataFillLock and a thread that waited does not fill the same pair twice.
			If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedOrderFreeShipping))(GetCacheKey(organizationid, organizationunitid)) Then
				SyncLock DataFillLock
					If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedOrderFreeShipping))(GetCacheKey(organizationid, organizationunitid)) Then
						FillData(context, organizationid, organizationunitid)
					End If
				End SyncLock
			End If
			' Reads from the cache rather than from a local, so a caller that skipped filling
			' still gets the list another thread stored.
			Return [Global].CacheManager.Provider.GetItem(Of List(Of CachedOrderFreeShipping))(GetCacheKey(organizationid, organizationunitid))
		End Function

		''' <summary>
		''' Get cached data with query parameters
		''' </summary>
		''' <returns>The first matching cached object</returns>
		Public Shared Function GetCachedData(ByVal context As Core.BusinessContext, ByVal organizationid As String, ByVal organizationunitid As String, ByVal freeshippingid As String) As CachedOrderFreeShipping
			_logger.Debug(context, "Executing CachedOrderFreeShipping.GetCachedData")
			' A null result from GetItem counts as a miss; after any fill inside the lock the list
			' is read again.
			Dim cacheList As List(Of CachedOrderFreeShipping) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedOrderFreeShipping))(GetCacheKey(organizationid, organizationunitid))
			If cacheList Is Nothing Then
				SyncLock DataFillLock
					If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedOrderFreeShipping))(GetCacheKey(organizationid, organizationunitid)) Then
						FillData(context, organizationid, organizationunitid)
					End If
					cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedOrderFreeShipping))(GetCacheKey(organizationid, organizationunitid))
				End SyncLock
			End If
			' Matches the rule id together with the pair, all ignoring case under the invariant
			' culture; returns Nothing when no active rule with that id was cached.
			Return cacheList.FirstOrDefault(Function(oItem) _
						String.Equals(oItem.FreeShippingId, freeshippingid, StringComparison.InvariantCultureIgnoreCase) AndAlso _
						String.Equals(oItem.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso _
						String.Equals(oItem.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase))
		End Function

		''' <summary>
		''' Clear cached data
		''' </summary>
		Public Shared Sub ClearCachedData(ByVal context As Core.BusinessContext, ByVal organizationid As String, ByVal organizationunitid As String)
			_logger.Debug(context, "Executing CachedOrderFreeShipping.ClearCachedData")
			[Global].CacheManager.Provider.RemoveItem(GetCacheKey(organizationid, organizationunitid))
		End Sub

		''' <summary>
		''' Refresh cached data
		''' </summary>
		Public Shared Sub RefreshCachedData(ByVal context As Core.BusinessContext, ByVal organizationid As String, ByVal organizationunitid As String, ByVal freeshippingid As String)
			_logger.Debug(context, "Entering CachedOrderFreeShipping.RefreshCachedData")
			Dim oCacheList As List(Of CachedOrderFreeShipping) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedOrderFreeShipping))(GetCacheKey(organizationid, organizationunitid))
			' When the pair has no cached list the refresh is skipped, and the next GetCachedData
			' loads the whole pair instead.
			If oCacheList IsNot Nothing Then
				Dim oCollection As OrderInfo.OrderFreeShippings = CType([Global].GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderFreeShippings"), OrderInfo.OrderFreeShippings)
				oCollection.Filter.Add("FreeShippingId", freeshippingid)
				oCollection.Filter.Add("OrganizationId", organizationid)
				oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
				' The same ActiveFlag filter as FillData applies, so a rule that has become
				' inactive is fetched as zero rows.
				oCollection.Filter.Add("ActiveFlag", TIMSS.Enumerations.QueryOperatorEnum.Equal, "Y")
				oCollection.Fill()
				_logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
				' Rebuilds a new list so the list object already stored under the key, and held by
				' earlier callers, is not changed in place.
				oCacheList = New List(Of CachedOrderFreeShipping)(oCacheList)
				' Removes the old copies of this rule before appending whatever Fill returned; if
				' the rule is now inactive or gone it simply drops out of the cache, and a
				' refreshed rule moves to the end of the list.
				oCacheList.RemoveAll(Function(oItem) _
					String.Equals(oItem.FreeShippingId, freeshippingid, StringComparison.InvariantCultureIgnoreCase) AndAlso _
					String.Equals(oItem.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso _
					String.Equals(oItem.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase))
				oCacheList = UpdateList(oCacheList, oCollection)
				' Stores the rebuilt list under the same pair key, so later lookups for that pair
				' see the refreshed rule.
				[Global].CacheManager.Provider.AddItem(GetCacheKey(organizationid, organizationunitid), oCacheList)
			End If
			_logger.Debug(context, "Exiting CachedOrderFreeShipping.RefreshCachedData")
		End Sub

	End Class
End Namespace
