' Keeps copies of order shipping detail rows in the global cache. Each combination of
' organization, organization unit, shipping calculation code, ship-via code and country code gets
' its own list. On a miss, GetCachedData calls FillData, which queries OrderShippingSimpleDetails
' with those five filters, copies each row through UpdateList and stores the list under the key
' from GetCacheKey. The second GetCachedData overload picks one row from that list by also
' matching the effective begin date. ClearCachedData drops one key's list, and RefreshCachedData
' reloads only the rows of one begin date inside an already cached list.
Imports Milerel.API.Core
Imports Milerel.API.Generated.OrderInfo

Namespace GlobalDataCacheInfo

	<Serializable()> _
	Public Class CachedOrderShippingSimpleDetail

		''' <summary>
		''' One lock for the whole class, so fills for different keys also wait on each other.
		''' </summary>
		Private Shared ReadOnly DataFillLock As New Object()
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()


''' <summary>
''' Each property holds a value copied from one OrderShippingSimpleDetail row by UpdateList; the
''' cache stores these copies rather than the business objects.
''' </summary>
Public Property AmountOrPercent() As Decimal
Public Property BaseOrderShipAmount() As Decimal
Public Property EffectiveBeginDate() As Date
Public Property EffectiveEndDate() As Date
Public Property OrganizationId() As String
Public Property OrganizationUnitId() As String
Public Property ShippingCalculationCode() As String
Public Property ShipViaCode() As String
Public Property CountryCode() As String

		''' <summary>
		''' Joins the five values with dots after a fixed prefix: org A, unit B, calc C, ship via D
		''' and country E give "GlobalDataCacheInfo.CachedOrderShippingSimpleDetail.A.B.C.D.E".
		''' Values are inserted as given, so values that differ only in case produce different keys,
		''' and a Nothing value becomes an empty segment.
		''' </summary>
		Private Shared Function GetCacheKey( _
				organizationid As String,
				organizationunitid As String,
				shippingcalculationcode As String,
				shipviacode As String,
				countrycode As String
			) As String
			Return String.Format("GlobalDataCacheInfo.CachedOrderShippingSimpleDetail.{0}.{1}.{2}.{3}.{4}", organizationid, organizationunitid, shippingcalculationcode, shipviacode, countrycode)
		End Function

		''' <summary>
		''' Loads every row matching the five values and stores them under the key. Callers hold
		''' DataFillLock and have just seen that the key is missing, so concurrent callers do not
		''' query twice.
		''' </summary>
		Private Shared Sub FillData(ByVal context As BusinessContext, _
				organizationid As String,
				organizationunitid As String,
				shippingcalculationcode As String,
				shipviacode As String,
				countrycode As String
			)
			_logger.Debug(context, "Executing CachedOrderShippingSimpleDetail.FillData")
			' Starts empty, so a query with no rows still caches an empty list. That stored list
			' counts as existing, so later reads do not query again until the key is cleared.
			Dim cacheList As List(Of CachedOrderShippingSimpleDetail) = New List(Of CachedOrderShippingSimpleDetail)

			' Filters must be added before Fill, because Fill runs the query with them.
			Dim oCollection As OrderShippingSimpleDetails = DirectCast([Global].GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderShippingSimpleDetails"), OrderShippingSimpleDetails)
			oCollection.Filter.Add("OrganizationId", organizationid)
			oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
			oCollection.Filter.Add("ShippingCalculationCode", shippingcalculationcode)
			oCollection.Filter.Add("ShipViaCode", shipviacode)
			oCollection.Filter.Add("CountryCode", countrycode)
			oCollection.Fill()
			_logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
			cacheList = UpdateList(cacheList, oCollection)
			' Stores the list under the same key that GetCachedData tests with Exists, so later
			' calls take the hit path.
			[Global].CacheManager.Provider.AddItem(Of List(Of CachedOrderShippingSimpleDetail))(GetCacheKey(organizationid, organizationunitid, shippingcalculationcode, shipviacode, countrycode), cacheList)
			_logger.Debug(context, "Exiting CachedOrderShippingSimpleDetail.FillData")
		End Sub

		''' <summary>
		''' Appends one new snapshot per row of the filled collection to the given list and returns
		''' that same list. A Nothing list comes back as Nothing and the rows are ignored. Callers
		''' pass a list that is not the cached item (a fresh list or a copy), so the cached list is
		''' never built in place.
		''' </summary>
		Private Shared Function UpdateList( _
				cacheList As List(Of CachedOrderShippingSimpleDetail),
				oCollection As OrderShippingSimpleDetails
			) As List(Of CachedOrderShippingSimpleDetail)
			_logger.Debug(oCollection.BusinessContext, "Executing CachedOrderShippingSimpleDetail.UpdateList")
			If cacheList IsNot Nothing Then
				For Each oBusinessObject As OrderShippingSimpleDetail In oCollection
					Dim oCachedData as CachedOrderShippingSimpleDetail = new CachedOrderShippingSimpleDetail
					oCachedData.AmountOrPercent = oBusinessObject.AmountOrPercent
					oCachedData.BaseOrderShipAmount = oBusinessObject.BaseOrderShipAmount
					oCachedData.EffectiveBeginDate = oBusinessObject.EffectiveBeginDate
					oCachedData.EffectiveEndDate = oBusinessObject.EffectiveEndDate
					oCachedData.OrganizationId = oBusinessObject.OrganizationId
					oCachedData.OrganizationUnitId = oBusinessObject.OrganizationUnitId
					oCachedData.ShippingCalculationCode = oBusinessObject.ShippingCalculationCode
					oCachedData.ShipViaCode = oBusinessObject.ShipViaCode
					oCachedData.CountryCode = oBusinessObject.CountryCode

					cacheList.Add(oCachedData)
				Next
			End If
			Return cacheList
		End Function

		''' <summary>
		''' Double-checked lookup: the first Exists test skips the lock on a hit. The second test,
		''' inside the lock, stops a thread that waited from filling again after another thread
		''' already filled the same key.
		''' </summary>
		Public Shared Function GetCachedData( _
				context As BusinessContext,
				organizationid As String,
				organizationunitid As String,
				shippingcalculationcode As String,
				shipviacode As String,
				countrycode As String
			) As List(Of CachedOrderShippingSimpleDetail)
			_logger.Debug(context, "Executing CachedOrderShippingSimpleDetail.GetCachedData")
			If (Not [Global].CacheManager.Provider.Exists(Of List(Of CachedOrderShippingSimpleDetail))(GetCacheKey(organizationid, organizationunitid, shippingcalculationcode, shipviacode, countrycode))) Then
				SyncLock DataFillLock
					If (Not [Global].CacheManager.Provider.Exists(Of List(Of CachedOrderShippingSimpleDetail))(GetCacheKey(organizationid, organizationunitid, shippingcalculationcode, shipviacode, countrycode))) Then
						FillData(context, organizationid, organizationunitid, shippingcalculationcode, shipviacode, countrycode)
					End If
				End SyncLock
			End If

			' Fetched by key on both the hit and the miss path, so the caller gets whatever the
			' provider now holds for the key.
			Return [Global].CacheManager.Provider.GetItem(Of List(Of CachedOrderShippingSimpleDetail))(GetCacheKey(organizationid, organizationunitid, shippingcalculationcode, shipviacode, countrycode))
		End Function

		''' <summary>
		''' Returns the first row of the five-key list whose country, effective begin date,
		''' organization, unit, calculation code and ship-via code match the arguments, or Nothing
		''' if none does. For example, with rows for begin dates D1 and D2, passing D2 returns the
		''' D2 row.
		''' </summary>
		Public Shared Function GetCachedData(context As BusinessContext, organizationid As String, organizationunitid As String, shippingcalculationcode As String, shipviacode As String, countrycode As String, effectivebegindate As Date) As CachedOrderShippingSimpleDetail
			_logger.Debug(context, "Executing CachedOrderShippingSimpleDetail.GetCachedData")
			' Tries GetItem first without Exists. A Nothing result counts as a miss and leads to
			' the locked fill, which re-checks inside the lock as the list overload does.
			Dim cacheList As List(Of CachedOrderShippingSimpleDetail) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedOrderShippingSimpleDetail))(GetCacheKey(organizationid, organizationunitid, shippingcalculationcode, shipviacode, countrycode))
			If cacheList Is Nothing Then
				SyncLock DataFillLock
					If (Not [Global].CacheManager.Provider.Exists(Of List(Of CachedOrderShippingSimpleDetail))(GetCacheKey(organizationid, organizationunitid, shippingcalculationcode, shipviacode, countrycode))) Then
						FillData(context, organizationid, organizationunitid, shippingcalculationcode, shipviacode, countrycode)
					End If
					' Re-read inside the lock, so the list searched below is the one just filled
					' or the one another thread filled while this one waited.
					cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedOrderShippingSimpleDetail))(GetCacheKey(organizationid, organizationunitid, shippingcalculationcode, shipviacode, countrycode))
				End SyncLock
			End If
			' The five key fields are checked again even though the list was loaded with them as
			' filters. The string comparisons ignore case, so a row stored as "us" matches "US".
			Dim oCachedData As CachedOrderShippingSimpleDetail = cacheList.FirstOrDefault(Function(mycachedDataItem) _
			String.Equals(mycachedDataItem.CountryCode, countrycode, StringComparison.InvariantCultureIgnoreCase) _
			AndAlso String.Equals(mycachedDataItem.EffectiveBeginDate, effectivebegindate, StringComparison.InvariantCultureIgnoreCase) _
			AndAlso String.Equals(mycachedDataItem.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) _
			AndAlso String.Equals(mycachedDataItem.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) _
			AndAlso String.Equals(mycachedDataItem.ShippingCalculationCode, shippingcalculationcode, StringComparison.InvariantCultureIgnoreCase) _
			AndAlso String.Equals(mycachedDataItem.ShipViaCode, shipviacode, StringComparison.InvariantCultureIgnoreCase))
			Return oCachedData
		End Function

		''' <summary>
		''' Removes only this key's list, and the next GetCachedData call with the same five values
		''' reloads it from the data store. Lists for other keys stay cached.
		''' </summary>
		Public Shared Sub ClearCachedData( _
				context As BusinessContext,
				organizationid As String,
				organizationunitid As String,
				shippingcalculationcode As String,
				shipviacode As String,
				countrycode As String
			)
			_logger.Debug(context, "Executing CachedOrderShippingSimpleDetail.ClearCachedData")
			[Global].CacheManager.Provider.RemoveItem(GetCacheKey(organizationid, organizationunitid, shippingcalculationcode, shipviacode, countrycode))
		End Sub

		''' <summary>
		''' Reloads, within a cached list, only the rows with the given effective begin date. Does
		''' nothing if the list is not cached, so it never creates a partial list where
		''' GetCachedData would load the full one.
		''' </summary>
		Public Shared Sub RefreshCachedData( _
				context As BusinessContext,
				organizationid As String,
				organizationunitid As String,
				shippingcalculationcode As String,
				shipviacode As String,
				countrycode As String,
				effectivebegindate as Date
			)
			_logger.Debug(context, "Entering CachedOrderShippingSimpleDetail.RefreshCachedData")
			Dim cacheList As list(Of CachedOrderShippingSimpleDetail)
			cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedOrderShippingSimpleDetail))(GetCacheKey(organizationid, organizationunitid, shippingcalculationcode, shipviacode, countrycode))
			If cacheList IsNot Nothing Then
				' Queries only rows matching all six values, begin date included, instead of the
				' whole five-key list.
				Dim oCollection As OrderShippingSimpleDetails = DirectCast([Global].GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderShippingSimpleDetails"), OrderShippingSimpleDetails)
				oCollection.Filter.Add("CountryCode", countrycode)
				oCollection.Filter.Add("EffectiveBeginDate", effectivebegindate)
				oCollection.Filter.Add("OrganizationId", organizationid)
				oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
				oCollection.Filter.Add("ShippingCalculationCode", shippingcalculationcode)
				oCollection.Filter.Add("ShipViaCode", shipviacode)
				oCollection.Fill()
				_logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
				' Works on a copy, so the list obtained from the cache is not modified in place;
				' the copy replaces the cached item below.
				cacheList = New List(Of CachedOrderShippingSimpleDetail)(cacheList)
				' Drops the old rows for this begin date before adding the reloaded ones, so a row
				' deleted from the data store disappears and a changed row is not duplicated.
				' Example: a list with D1 and D2 rows, refreshed for D2, keeps its D1 rows and
				' gets freshly loaded D2 rows.
				cacheList.RemoveAll(Function(mycachedDataItem) _
				String.Equals(mycachedDataItem.CountryCode, countrycode, StringComparison.InvariantCultureIgnoreCase) _
				AndAlso String.Equals(mycachedDataItem.EffectiveBeginDate, effectivebegindate, StringComparison.InvariantCultureIgnoreCase) _
				AndAlso String.Equals(mycachedDataItem.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) _
				AndAlso String.Equals(mycachedDataItem.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) _
				AndAlso String.Equals(mycachedDataItem.ShippingCalculationCode, shippingcalculationcode, StringComparison.InvariantCultureIgnoreCase) _
				AndAlso String.Equals(mycachedDataItem.ShipViaCode, shipviacode, StringComparison.InvariantCultureIgnoreCase))
				cacheList = UpdateList(cacheList, oCollection)
				' Replaces the cached list under the same key. This runs outside DataFillLock, so
				' it is not serialized with fills.
				[Global].CacheManager.Provider.AddItem(Of List(Of CachedOrderShippingSimpleDetail))(GetCacheKey(organizationid, organizationunitid, shippingcalculationcode, shipviacode, countrycode), cacheList)
			End If
			_logger.Debug(context, "Exiting CachedOrderShippingSimpleDetail.RefreshCachedData")
		End Sub

	End Class

End Namespace
