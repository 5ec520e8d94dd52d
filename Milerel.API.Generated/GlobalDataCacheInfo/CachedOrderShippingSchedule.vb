' Keeps lists of order shipping schedule rows in the shared cache provider, copying each row from
' a read-only collection into a plain serializable object. Each list is keyed by ship-via code,
' country, organization and organization unit through GetCacheKey, so every public method must
' build its key from the same four values. On a miss, GetCachedData fills the list under a shared
' lock with a second existence check, so concurrent callers load it once. RefreshCachedData
' replaces only the rows matching one full record key in a copy of the cached list.
' ClearCachedData drops the whole list, so the next read reloads it.
Imports System.Collections.Generic
Imports System.Linq
Imports Milerel.API


Namespace GlobalDataCacheInfo

	<Serializable()> _
	Public Class CachedOrderShippingSchedule

#Region "Class Variables"
		''' <summary>
		''' One lock is shared by every key, so a fill for one key blocks fills for all other keys;
		''' it guards only the fill, not reads of cached lists.
		''' </summary>
		Private Shared ReadOnly DataFillLock As New Object
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
#End Region 'Class Variables

#Region "Class Properties"

		Public Property ActiveFlag As Boolean

		Public Property AmountOrPercent As Decimal

		Public Property BaseOrderShipAmount As Decimal

		Public Property EffectiveBeginDate As Date

		Public Property EffectiveEndDate As Date

		Public Property FixedPercentCode As String

		Public Property HighLimit As Decimal

		Public Property LowLimit As Decimal

		Public Property ScheduleByWeight As Boolean

		Public Property ShipViaCode As String

		Public Property CountryCode As String

        Public Property OrganizationId As String

        Public Property OrganizationUnitId As String

#End Region 'Class Properties

		''' <summary>
		''' Example: "UPS", "US", "ORG", "UNIT" gives
		''' "GlobalDataCacheInfo.CachedOrderShippingSchedule.UPS.US.ORG.UNIT". Values go in as
		''' given, so keys are case-sensitive even though row lookups compare case-insensitively.
		''' </summary>
		Private Shared Function GetCacheKey(ByVal shipviacode As String, ByVal countrycode As String, ByVal organizationid As String, ByVal organizationunitid As String) As String
			Return String.Format("GlobalDataCacheInfo.CachedOrderShippingSchedule.{0}.{1}.{2}.{3}", shipviacode, countrycode, organizationid, organizationunitid)
		End Function

		''' <summary>
		''' Loads the rows filtered on the four key values and stores the result, replacing any
		''' existing entry. An empty query result still caches an empty list, so Exists becomes true
		''' and no reload happens until the entry is cleared.
		''' </summary>
		Private Shared Sub FillData(ByVal context As Milerel.API.Core.BusinessContext, ByVal shipviacode As String, ByVal countrycode As String, ByVal organizationid As String, ByVal organizationunitid As String)
			_logger.Debug(context, "Executing CachedOrderShippingSchedule.FillData")
			Dim oCollection As Milerel.API.Generated.OrderInfo.OrderShippingSchedules
			Dim newList As New List(Of CachedOrderShippingSchedule)
			oCollection = [Global].GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderShippingSchedules")
			oCollection.Filter.Add("ShipViaCode", shipviacode)
			oCollection.Filter.Add("CountryCode", countrycode)
			oCollection.Filter.Add("OrganizationId", organizationid)
			oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
			oCollection.Fill()
			_logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
			' newList starts empty, so UpdateList returns it holding exactly one copy per loaded
			' row.
			newList = UpdateList(newList, oCollection)
			[Global].CacheManager.Provider.AddItem(Of List(Of CachedOrderShippingSchedule))(GetCacheKey(shipviacode, countrycode, organizationid, organizationunitid), newList)
			_logger.Debug(context, "Exiting CachedOrderShippingSchedule.FillData")
		End Sub

		''' <summary>
		''' Appends one detached copy per business object to the given list and returns that same
		''' list instance. A Nothing list is returned unchanged without reading the collection.
		''' </summary>
		Private Shared Function UpdateList(ByVal cacheList As List(Of CachedOrderShippingSchedule), ByVal oCollection As Milerel.API.Generated.OrderInfo.OrderShippingSchedules) As List(Of CachedOrderShippingSchedule)
			_logger.Debug(oCollection.BusinessContext, "Executing CachedOrderShippingSchedule.UpdateList")
			If cacheList IsNot Nothing Then
				For Each oBusinessObject As Milerel.API.Generated.OrderInfo.OrderShippingSchedule In oCollection
					Dim newItem As New CachedOrderShippingSchedule
					newItem.ActiveFlag = oBusinessObject.ActiveFlag
					newItem.AmountOrPercent = oBusinessObject.AmountOrPercent
					newItem.BaseOrderShipAmount = oBusinessObject.BaseOrderShipAmount
					newItem.EffectiveBeginDate = oBusinessObject.EffectiveBeginDate
					newItem.EffectiveEndDate = oBusinessObject.EffectiveEndDate
					newItem.FixedPercentCode = oBusinessObject.FixedPercentCode
					newItem.HighLimit = oBusinessObject.HighLimit
					newItem.LowLimit = oBusinessObject.LowLimit
					newItem.ScheduleByWeight = oBusinessObject.ScheduleByWeight
					newItem.ShipViaCode = oBusinessObject.ShipViaCode
					newItem.CountryCode = oBusinessObject.CountryCode
					newItem.OrganizationId = oBusinessObject.OrganizationId
					newItem.OrganizationUnitId = oBusinessObject.OrganizationUnitId
					cacheList.Add(newItem)
				Next
			End If
			Return cacheList
		End Function

		Public Shared Function GetCachedData(ByVal context As Milerel.API.Core.BusinessContext, ByVal shipviacode As String, ByVal countrycode As String, ByVal organizationid As String, ByVal organizationunitid As String) As List(Of CachedOrderShippingSchedule)
			_logger.Debug(context, "Executing CachedOrderShippingSchedule.GetCachedData")

			' The outer check skips the lock on a hit. The inner check stops a second waiting
			' thread from refilling after the first one has finished.
			If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedOrderShippingSchedule))(GetCacheKey(shipviacode, countrycode, organizationid, organizationunitid)) Then
				SyncLock DataFillLock
					If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedOrderShippingSchedule))(GetCacheKey(shipviacode, countrycode, organizationid, organizationunitid)) Then
						FillData(context, shipviacode, countrycode, organizationid, organizationunitid)
					End If
				End SyncLock
			End If
			' Reads from the provider again after any fill, returning whatever it now holds under
			' the key.
			Return [Global].CacheManager.Provider.GetItem(Of List(Of CachedOrderShippingSchedule))(GetCacheKey(shipviacode, countrycode, organizationid, organizationunitid))
		End Function

		''' <summary>
		''' Returns the single row matching all six key values, or Nothing if none matches. Unlike
		''' the other overload it starts with GetItem and treats a Nothing list as a miss.
		''' </summary>
		Public Shared Function GetCachedData(ByVal context As Milerel.API.Core.BusinessContext, ByVal shipviacode As String, ByVal countrycode As String, ByVal organizationid As String, ByVal organizationunitid As String, ByVal effectivebegindate As Date, ByVal lowlimit As Decimal) As CachedOrderShippingSchedule
			_logger.Debug(context, "Executing CachedOrderShippingSchedule.GetCachedData")
			Dim oCacheItem As CachedOrderShippingSchedule

			Dim cacheList As List(Of CachedOrderShippingSchedule) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedOrderShippingSchedule))(GetCacheKey(shipviacode, countrycode, organizationid, organizationunitid))
			If cacheList Is Nothing Then
				SyncLock DataFillLock
					If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedOrderShippingSchedule))(GetCacheKey(shipviacode, countrycode, organizationid, organizationunitid)) Then
						FillData(context, shipviacode, countrycode, organizationid, organizationunitid)
					End If
					' Read inside the lock so the list searched below is the one just filled, not
					' the earlier Nothing.
					cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedOrderShippingSchedule))(GetCacheKey(shipviacode, countrycode, organizationid, organizationunitid))
				End SyncLock
			End If
			' String fields match case-insensitively and LowLimit matches exactly. If several rows
			' match, the first in list order wins.
			oCacheItem = cacheList.FirstOrDefault(Function(x) (String.Equals(x.CountryCode, countrycode, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.EffectiveBeginDate, effectivebegindate, StringComparison.InvariantCultureIgnoreCase) AndAlso x.LowLimit = lowlimit AndAlso String.Equals(x.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.ShipViaCode, shipviacode, StringComparison.InvariantCultureIgnoreCase)))
			Return oCacheItem
		End Function

		''' <summary>
		''' Removes the entire list for the four-value key, not individual rows.
		''' </summary>
		Public Shared Sub ClearCachedData(ByVal context As Milerel.API.Core.BusinessContext, ByVal shipviacode As String, ByVal countrycode As String, ByVal organizationid As String, ByVal organizationunitid As String)
			_logger.Debug(context, "Executing CachedOrderShippingSchedule.ClearCachedData")
			[Global].CacheManager.Provider.RemoveItem(GetCacheKey(shipviacode, countrycode, organizationid, organizationunitid))
		End Sub

		''' <summary>
		''' Does nothing when no list is cached for the key, so it never creates an entry; a later
		''' GetCachedData performs the full load instead.
		''' </summary>
		Public Shared Sub RefreshCachedData(ByVal context As Milerel.API.Core.BusinessContext, ByVal shipviacode As String, ByVal countrycode As String, ByVal organizationid As String, ByVal organizationunitid As String, ByVal effectivebegindate As Date, ByVal lowlimit As Decimal)
			_logger.Debug(context, "Entering CachedOrderShippingSchedule.RefreshCachedData")
			Dim newList As List(Of CachedOrderShippingSchedule)
			Dim oCollection As Milerel.API.Generated.OrderInfo.OrderShippingSchedules
			newList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedOrderShippingSchedule))(GetCacheKey(shipviacode, countrycode, organizationid, organizationunitid))
			If newList IsNot Nothing Then
				oCollection = [Global].GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderShippingSchedules")
				oCollection.Filter.Add("CountryCode", countrycode)
				' The date and decimal are passed as text via CStr, so the filter receives their
				' current-culture string form.
				oCollection.Filter.Add("EffectiveBeginDate", CStr(effectivebegindate))
				oCollection.Filter.Add("LowLimit", CStr(lowlimit))
				oCollection.Filter.Add("OrganizationId", organizationid)
				oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
				oCollection.Filter.Add("ShipViaCode", shipviacode)
				oCollection.Fill()
				_logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
				' Copies the cached list so removal and appending happen on a new instance,
				' leaving any list a caller already holds unchanged until AddItem stores the new
				' one.
				newList = New List(Of CachedOrderShippingSchedule)(newList)
				' Drops stale copies for this record key before fresh rows are appended. If the
				' query returns nothing, the record simply disappears from the cached list.
				newList.RemoveAll(Function(x) (String.Equals(x.CountryCode, countrycode, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.EffectiveBeginDate, effectivebegindate, StringComparison.InvariantCultureIgnoreCase) AndAlso x.LowLimit = lowlimit AndAlso String.Equals(x.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.ShipViaCode, shipviacode, StringComparison.InvariantCultureIgnoreCase)))
				newList = UpdateList(newList, oCollection)
				[Global].CacheManager.Provider.AddItem(Of List(Of CachedOrderShippingSchedule))(GetCacheKey(shipviacode, countrycode, organizationid, organizationunitid), newList)
			End If
			_logger.Debug(context, "Exiting CachedOrderShippingSchedule.RefreshCachedData")
		End Sub

	End Class

End Namespace
