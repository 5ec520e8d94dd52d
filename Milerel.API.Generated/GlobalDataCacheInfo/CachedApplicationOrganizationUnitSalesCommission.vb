' Holds a snapshot of every ApplicationOrganizationUnitSalesCommissions row in the global cache
' under one fixed key, so lookups avoid reloading the collection. GetCachedData loads the whole
' collection on first use through FillData. A shared lock makes sure that concurrent first callers
' fill it only once, and later calls answer from the cached list. UpdateList copies each business
' object's fields into a plain cache item, and both the full load and RefreshCachedData use it.
' RefreshCachedData reloads the rows for one organization, unit and subsystem and stores a new
' list. ClearCachedData drops the entry so the next read reloads everything.
Option Strict On
Imports Milerel.API.Core
Imports Milerel.Common.Core

Namespace GlobalDataCacheInfo

	<Serializable()>
	Public Class CachedApplicationOrganizationUnitSalesCommission
		''' <summary>
		''' Only the two GetCachedData overloads take this lock, so only one caller at a time runs
		''' FillData. RefreshCachedData and ClearCachedData do not take it.
		''' </summary>
		Private Shared ReadOnly DataFillLock As New Object
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		''' <summary>
		''' Each property mirrors the same-named field of the source business object, and UpdateList
		''' copies them one to one. OrganizationId, OrganizationUnitId and Subsystem together
		''' identify a row for lookup and refresh.
		''' </summary>
		Public Property AddOrderCreatorAsOrderSalesRepFlag As Boolean
		Public Property AgencyCommissionPaymentRuleCode As String
		Public Property AutoAssignSalesRepFlag As Boolean
		Public Property CommissionMethodCode As String
		Public Property CreateZeroPercentCommissionFlag As Boolean
		Public Property DefaultAgencyCommissionPercent As Decimal
		Public Property DefaultCommissionPercent As Decimal
		Public Property DefaultCommissionPercentRuleCode As String
		Public Property NetPriceSubtractsCouponAmountFlag As Boolean
		Public Property OrderSalesRepAssignCode As String
		Public Property OrganizationId As String
		Public Property OrganizationUnitId As String
		Public Property SalesCommissionPaymentRuleCode As String
		Public Property Subsystem As String

		''' <summary>
		''' All rows share this one fixed key, so the whole list lives in a single cache entry and
		''' any change replaces that entry as a whole.
		''' </summary>
		Private Shared Function GetCacheKey() As String
			Return "GlobalDataCacheInfo.CachedApplicationOrganizationUnitSalesCommission"
		End Function

		''' <summary>
		''' Callers reach this only after finding no entry while holding DataFillLock. It reads
		''' every row and stores the complete list under the key.
		''' </summary>
		Private Shared Sub FillData (context As BusinessContext)
			_logger.Debug(context, "Executing CachedApplicationOrganizationUnitSalesCommission.FillData")

			Dim oCollection As Milerel.API.Generated.ApplicationInfo.ApplicationOrganizationUnitSalesCommissions
			Dim cacheList As New List (Of CachedApplicationOrganizationUnitSalesCommission)

			oCollection = CType(context.GetCollectionReadOnly(TIMSS.Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationOrganizationUnitSalesCommissions"), Milerel.API.Generated.ApplicationInfo.ApplicationOrganizationUnitSalesCommissions)
			' No filter is added before Fill, so rows for every organization, unit and subsystem
			' are loaded.
			oCollection.Fill()

			_logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

			cacheList = UpdateList(cacheList, oCollection)

			[Global].CacheManager.Provider.AddItem(Of List(Of CachedApplicationOrganizationUnitSalesCommission))(GetCacheKey, cacheList)
			_logger.Debug(context, "Exiting CachedApplicationOrganizationUnitSalesCommission.FillData")
		End Sub

		''' <summary>
		''' Appends one new cache item per business object to the list passed in and returns that
		''' same list, so the caller's list is changed in place. An empty collection leaves the list
		''' as it was. A Nothing list comes back as Nothing without the collection being read.
		''' </summary>
		Private Shared Function UpdateList (cacheList As List (Of CachedApplicationOrganizationUnitSalesCommission), oCollection As Milerel.API.Generated.ApplicationInfo.ApplicationOrganizationUnitSalesCommissions) As List (Of CachedApplicationOrganizationUnitSalesCommission)
			_logger.Debug(oCollection.BusinessContext, "Executing CachedApplicationOrganizationUnitSalesCommission.UpdateList")

			If cacheList IsNot Nothing Then
				For Each oApplicationOrganizationUnitSalesCommission As Milerel.API.Generated.ApplicationInfo.ApplicationOrganizationUnitSalesCommission In oCollection
					Dim cacheItem As New CachedApplicationOrganizationUnitSalesCommission

					cacheItem.AddOrderCreatorAsOrderSalesRepFlag = oApplicationOrganizationUnitSalesCommission.AddOrderCreatorAsOrderSalesRepFlag
					cacheItem.AgencyCommissionPaymentRuleCode = oApplicationOrganizationUnitSalesCommission.AgencyCommissionPaymentRuleCode
					cacheItem.AutoAssignSalesRepFlag = oApplicationOrganizationUnitSalesCommission.AutoAssignSalesRepFlag
					cacheItem.CommissionMethodCode = oApplicationOrganizationUnitSalesCommission.CommissionMethodCode
					cacheItem.CreateZeroPercentCommissionFlag = oApplicationOrganizationUnitSalesCommission.CreateZeroPercentCommissionFlag
					cacheItem.DefaultAgencyCommissionPercent = oApplicationOrganizationUnitSalesCommission.DefaultAgencyCommissionPercent
					cacheItem.DefaultCommissionPercent = oApplicationOrganizationUnitSalesCommission.DefaultCommissionPercent
					cacheItem.DefaultCommissionPercentRuleCode = oApplicationOrganizationUnitSalesCommission.DefaultCommissionPercentRuleCode
					cacheItem.NetPriceSubtractsCouponAmountFlag = oApplicationOrganizationUnitSalesCommission.NetPriceSubtractsCouponAmountFlag
					cacheItem.OrderSalesRepAssignCode = oApplicationOrganizationUnitSalesCommission.OrderSalesRepAssignCode
					cacheItem.OrganizationId = oApplicationOrganizationUnitSalesCommission.OrganizationId
					cacheItem.OrganizationUnitId = oApplicationOrganizationUnitSalesCommission.OrganizationUnitId
					cacheItem.SalesCommissionPaymentRuleCode = oApplicationOrganizationUnitSalesCommission.SalesCommissionPaymentRuleCode
					cacheItem.Subsystem = oApplicationOrganizationUnitSalesCommission.Subsystem

					cacheList.Add(cacheItem)
				Next
			End If

			Return cacheList
		End Function

		''' <summary>
		''' This is a double-checked load. The first Exists test skips the lock once the entry is
		''' present. The repeat test inside the lock stops a thread that was waiting on the lock
		''' from loading again after the first thread has finished.
		''' </summary>
		Public Shared Function GetCachedData (context As BusinessContext) As List (Of CachedApplicationOrganizationUnitSalesCommission)
			_logger.Debug(context, "Executing CachedApplicationOrganizationUnitSalesCommission.GetCachedData")

			If [Global].CacheManager.Provider.Exists(Of List (Of CachedApplicationOrganizationUnitSalesCommission))(GetCacheKey) = False Then
				SyncLock DataFillLock
					If [Global].CacheManager.Provider.Exists(Of List (Of CachedApplicationOrganizationUnitSalesCommission))(GetCacheKey) = False Then
						FillData(context)
					End If
				End SyncLock
			End If

			Return [Global].CacheManager.Provider.GetItem(Of List (Of CachedApplicationOrganizationUnitSalesCommission))(GetCacheKey)
		End Function

		''' <summary>
		''' Returns the first cached row whose three keys all match, ignoring case under invariant
		''' culture rules, or Nothing when none does. For example, organization "A", unit "b" and
		''' subsystem "X" match a row stored as "a", "B" and "x". Two Nothing values also count as
		''' equal.
		''' </summary>
		Public Shared Function GetCachedData (context As BusinessContext, organizationid As String, organizationunitid As String, subsystem As String) As CachedApplicationOrganizationUnitSalesCommission
			Dim cacheItem As CachedApplicationOrganizationUnitSalesCommission
			_logger.Debug(context, "Executing CachedApplicationOrganizationUnitSalesCommission.GetCachedData")

			Dim cacheList As List (Of CachedApplicationOrganizationUnitSalesCommission) = [Global].CacheManager.Provider.GetItem(Of List (Of CachedApplicationOrganizationUnitSalesCommission))(GetCacheKey)
			' Here a Nothing result from GetItem, not Exists, decides whether to load. Inside the
			' lock, Exists is checked again so only one thread fills, and the list is read again
			' so this caller sees what the fill stored.
			If cacheList Is Nothing Then
				SyncLock DataFillLock
					If [Global].CacheManager.Provider.Exists(Of List (Of CachedApplicationOrganizationUnitSalesCommission))(GetCacheKey) = False Then
						FillData(context)
					End If
					cacheList = [Global].CacheManager.Provider.GetItem(Of List (Of CachedApplicationOrganizationUnitSalesCommission))(GetCacheKey)
				End SyncLock
			End If

			cacheItem = cacheList.FirstOrDefault (Function (f) String.Equals(f.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(f.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(f.Subsystem, subsystem, StringComparison.InvariantCultureIgnoreCase))

			Return cacheItem
		End Function

		Public Shared Sub ClearCachedData (context As BusinessContext)
			_logger.Debug(context, "Executing CachedApplicationOrganizationUnitSalesCommission.ClearCachedData")
			[Global].CacheManager.Provider.RemoveItem(GetCacheKey)
		End Sub

		''' <summary>
		''' Replaces only the rows for one organization, unit and subsystem key with fresh rows from
		''' the data source. If nothing is cached yet, it does nothing, and the next GetCachedData
		''' call loads every row.
		''' </summary>
		Public Shared Sub RefreshCachedData (context As BusinessContext, organizationid As String, organizationunitid As String, subsystem As String)
			Dim cacheList As List (Of CachedApplicationOrganizationUnitSalesCommission)
			_logger.Debug(context, "Entering CachedApplicationOrganizationUnitSalesCommission.RefreshCachedData")

			cacheList = [Global].CacheManager.Provider.GetItem(Of List (Of CachedApplicationOrganizationUnitSalesCommission))(GetCacheKey)

			If cacheList IsNot Nothing Then
				Dim oCollection As Milerel.API.Generated.ApplicationInfo.ApplicationOrganizationUnitSalesCommissions
				oCollection = CType(context.GetCollectionReadOnly(TIMSS.Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationOrganizationUnitSalesCommissions"), Milerel.API.Generated.ApplicationInfo.ApplicationOrganizationUnitSalesCommissions)

				' Filter names are the collection's property names. With all three set, Fill reads
				' only this key's rows, which may be none if the row is gone. In that case the key
				' simply drops out of the cache.
				oCollection.Filter.Add("OrganizationId", organizationid)
				oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
				oCollection.Filter.Add("Subsystem", subsystem)
				oCollection.Fill()

				_logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

				' The work is done on a copy, so the list already in the cache is not changed
				' while rows are removed and added. The new list then replaces it in a single
				' AddItem call.
				cacheList = New List (Of CachedApplicationOrganizationUnitSalesCommission)(cacheList)
				' This uses the same case-insensitive matching as the keyed GetCachedData, so old
				' rows that differ only in case are removed too.
				cacheList.RemoveAll(Function (f) String.Equals(f.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(f.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(f.Subsystem, subsystem, StringComparison.InvariantCultureIgnoreCase))
				cacheList = UpdateList(cacheList, oCollection)

				[Global].CacheManager.Provider.AddItem(Of List (Of CachedApplicationOrganizationUnitSalesCommission))(GetCacheKey, cacheList)
			End If

			_logger.Debug(context, "Exiting CachedApplicationOrganizationUnitSalesCommission.RefreshCachedData")
		End Sub

	End Class

End Namespace
