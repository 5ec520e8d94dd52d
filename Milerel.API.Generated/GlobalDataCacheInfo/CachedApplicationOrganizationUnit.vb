' Keeps an in-memory copy of the active organization-unit settings in the shared cache manager.
' The copy is stored under one fixed key as a single list sorted by unit name. GetCachedData fills
' the list on first use: it queries the active rows and copies each one into a plain serializable
' object through UpdateList. A shared lock around a second cache check lets only one caller run
' the fill when several callers find the cache empty. ClearCachedData drops the whole list so the
' next read reloads it. RefreshCachedData reloads one organization and unit pair inside a list
' that is already cached, and leaves an empty cache untouched.
Namespace GlobalDataCacheInfo
''' <summary>
''' Marked serializable so that instances, and the list that holds them, can be stored by cache
''' providers that serialize their entries.
''' </summary>
<Serializable()> _
Public Class CachedApplicationOrganizationUnit

    ''' <summary>
    ''' Each property below holds the value of the same-named field on the source organization-unit
    ''' record and is set only in UpdateList. A new property here needs a matching assignment there,
    ''' or it keeps its default value.
    ''' </summary>
    Public Property DefaultCompCreditLimit() As String
    Public Property DefaultIndivCreditLimit() As String
    Public Property OrganizationId() As String
    Public Property OrganizationUnitId() As String
    Public Property OrganizationUnitName() As String
    Public Property SegmentControlFlag() As Boolean
    Public Property CalculateDiscountForMTG() As Boolean
    Public Property CalculateDiscountForMBR() As Boolean
    Public Property CalculateDiscountForFAC() As Boolean
    Public Property CalculateDiscountForADV() As Boolean
    Public Property CalculateDiscountForECD() As Boolean
    Public Property CalculateDiscountForCRT() As Boolean
    Public Property CalculateDiscountForINV() As Boolean
    Public Property CalculateDiscountForMISC() As Boolean
    Public Property CalculateDiscountForTRN() As Boolean
    Public Property CalculateDiscountForPCK() As Boolean
    Public Property CalculateDiscountForXBT() As Boolean
    Public Property CalculateDiscountForSUB() As Boolean
    Public Property ShippingCalculationCode() As String
    Public Property UseFreeShippingFlag() As Boolean
    Public Property FreeShippingOnlineOnly() As Boolean
    Public Property FreeShippingDomesticOnly() As Boolean
    Public Property WebDomesticShipVia() As String
    Public Property WebForeignShipVia() As String
    Public Property InternalDomesticShipVia() As String
    Public Property InternalForeignShipVia() As String
    Public Property CommitMeetingInventoryFlag() As Boolean
    Public Property TaxLevelCode() As String
    Public Property CommitInventoryFlag() As Boolean
    Public Property DefaultAdvertisingStatusCode() As String
    Public Property DefaultCertificationStatusCode() As String
    Public Property DefaultECDStatusCode() As String
    Public Property DefaultExhibitionStatusCode() As String
    Public Property DefaultFacilityStatusCode() As String
    Public Property DefaultFundRaisingStatusCode() As String
    Public Property DefaultInventoryStatusCode() As String
    Public Property DefaultMeetingStatusCode() As String
    Public Property DefaultMembershipStatusCode() As String
    Public Property DefaultMscStatusCode() As String
    Public Property DefaultPackageStatusCode() As String
    Public Property DefaultSubStatusCode() As String
    Public Property EFT681ResultWaitDays() As Integer
    Public Property GrantHardCreditCode() As String
    Public Property TaxControl() As String
    Public Property DefaultAdvertisingAgencyDiscPercent() As Decimal
    Public Property DRATATIXFundRaisingPmtScheduleFlag() As Boolean
    Public Property DRATATIXMeetingPmtScheduleFlag() As Boolean
    Public Property DRATATIXDefaultPledgePaymentSchedule() As Boolean
    Public Property DRATATIXGiftCertificateReceipt() As String
    Public Property DRATATIXSplitBillCalcFlag() As Boolean
    Public Property DRATATIXNumberDraftDates() As Decimal

    ''' <summary>
    ''' Both GetCachedData overloads lock on this object, so a fill started by one overload blocks
    ''' the other. ClearCachedData and RefreshCachedData run without it.
    ''' </summary>
    Private Shared ReadOnly DataFillLock As New Object
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Every method reads and writes this one key, so all callers share a single cached list rather
    ''' than separate per-unit entries.
    ''' </summary>
    Private Shared Function GetCacheKey() As String
        Return "GlobalDataCacheInfo.CachedApplicationOrganizationUnit"
    End Function

    ''' <summary>
    ''' Builds the list from scratch and overwrites the cache entry. It is reached only from inside
    ''' the DataFillLock blocks of GetCachedData. Units whose ActiveFlag is not "Y" are left out, so
    ''' later lookups for them return Nothing.
    ''' </summary>
    Private Shared Sub FillData(ByVal context As Core.BusinessContext)
        _logger.Debug(context, "Executing CachedApplicationOrganizationUnit.FillData")
        Dim oCollection As ApplicationInfo.ApplicationOrganizationUnits
        Dim cacheList As New List(Of CachedApplicationOrganizationUnit)
        oCollection = [Global].GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationOrganizationUnits")
        oCollection.Filter.Add("ActiveFlag", TIMSS.Enumerations.QueryOperatorEnum.Equal, "Y")
        oCollection.Fill()
        _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
        ' An empty list is passed in so that UpdateList's Nothing check passes and the result
        ' holds exactly the fetched rows, sorted by name. If no row is active, an empty list is
        ' still stored under the key.
        cacheList = UpdateList(cacheList, oCollection)
        [Global].CacheManager.Provider.AddItem(Of List(Of CachedApplicationOrganizationUnit))(GetCacheKey(), cacheList)
        _logger.Debug(context, "Exiting CachedApplicationOrganizationUnit.FillData")
    End Sub

    ''' <summary>
    ''' Appends one new copy per collection item to the given list, keeps the entries already in it,
    ''' and returns a newly sorted list. RefreshCachedData relies on the existing entries being
    ''' kept. A Nothing list comes back as Nothing with nothing added.
    ''' </summary>
    Private Shared Function UpdateList(ByVal cacheList As List(Of CachedApplicationOrganizationUnit),
                                       ByVal oCollection As ApplicationInfo.ApplicationOrganizationUnits) As List(Of CachedApplicationOrganizationUnit)
        _logger.Debug(oCollection.BusinessContext, "Executing CachedApplicationOrganizationUnit.UpdateList")
        If cacheList IsNot Nothing Then
            For Each item As ApplicationInfo.ApplicationOrganizationUnit In oCollection
                Dim newItem As New CachedApplicationOrganizationUnit
                newItem.DefaultCompCreditLimit = item.DefaultCompCreditLimit
                newItem.DefaultIndivCreditLimit = item.DefaultIndivCreditLimit
                newItem.OrganizationId = item.OrganizationId
                newItem.OrganizationUnitId = item.OrganizationUnitId
                newItem.OrganizationUnitName = item.OrganizationUnitName
                newItem.SegmentControlFlag = item.SegmentControlFlag
                newItem.CalculateDiscountForMTG = item.CalculateDiscountForMTG
                newItem.CalculateDiscountForMBR = item.CalculateDiscountForMBR
                newItem.CalculateDiscountForFAC = item.CalculateDiscountForFAC
                newItem.CalculateDiscountForADV = item.CalculateDiscountForADV
                newItem.CalculateDiscountForECD = item.CalculateDiscountForECD
                newItem.CalculateDiscountForCRT = item.CalculateDiscountForCRT
                newItem.CalculateDiscountForINV = item.CalculateDiscountForINV
                newItem.CalculateDiscountForMISC = item.CalculateDiscountForMISC
                newItem.CalculateDiscountForTRN = item.CalculateDiscountForTRN
                newItem.CalculateDiscountForPCK = item.CalculateDiscountForPCK
                newItem.CalculateDiscountForXBT = item.CalculateDiscountForXBT
                newItem.CalculateDiscountForSUB = item.CalculateDiscountForSUB
                newItem.ShippingCalculationCode = item.ShippingCalculationCode
                newItem.UseFreeShippingFlag = item.UseFreeShippingFlag
                newItem.FreeShippingOnlineOnly = item.FreeShippingOnlineOnly
                newItem.FreeShippingDomesticOnly = item.FreeShippingDomesticOnly
                newItem.WebDomesticShipVia = item.WebDomesticShipVia
                newItem.WebForeignShipVia = item.WebForeignShipVia
                newItem.InternalDomesticShipVia = item.InternalDomesticShipVia
                newItem.InternalForeignShipVia = item.InternalForeignShipVia
                newItem.CommitMeetingInventoryFlag = item.CommitMeetingInventoryFlag
                newItem.TaxLevelCode = item.TaxLevelCode
                newItem.CommitInventoryFlag = item.CommitInventoryFlag
                newItem.DefaultAdvertisingStatusCode = item.DefaultAdvertisingStatusCode
                newItem.DefaultCertificationStatusCode = item.DefaultCertificationStatusCode
                newItem.DefaultECDStatusCode = item.DefaultECDStatusCode
                newItem.DefaultExhibitionStatusCode = item.DefaultExhibitionStatusCode
                newItem.DefaultFacilityStatusCode = item.DefaultFacilityStatusCode
                newItem.DefaultFundRaisingStatusCode = item.DefaultFundRaisingStatusCode
                newItem.DefaultInventoryStatusCode = item.DefaultInventoryStatusCode
                newItem.DefaultMeetingStatusCode = item.DefaultMeetingStatusCode
                newItem.DefaultMembershipStatusCode = item.DefaultMembershipStatusCode
                newItem.DefaultMscStatusCode = item.DefaultMscStatusCode
                newItem.DefaultPackageStatusCode = item.DefaultPackageStatusCode
                newItem.DefaultSubStatusCode = item.DefaultSubStatusCode
                newItem.EFT681ResultWaitDays = item.EFT681ResultWaitDays
                newItem.GrantHardCreditCode = item.GrantHardCreditCode
                newItem.TaxControl = item.TaxControl
                newItem.DefaultAdvertisingAgencyDiscPercent = item.DefaultAdvertisingAgencyDiscPercent
                newItem.DRATATIXFundRaisingPmtScheduleFlag = item.DRATATIXFundRaisingPmtScheduleFlag
                newItem.DRATATIXMeetingPmtScheduleFlag = item.DRATATIXMeetingPmtScheduleFlag
                newItem.DRATATIXDefaultPledgePaymentSchedule = item.DRATATIXDefaultPledgePaymentSchedule
                newItem.DRATATIXGiftCertificateReceipt = item.DRATATIXGiftCertificateReceipt
                newItem.DRATATIXSplitBillCalcFlag = item.DRATATIXSplitBillCalcFlag
                newItem.DRATATIXNumberDraftDates = item.DRATATIXNumberDraftDates
                cacheList.Add(newItem)
            Next
            ' Sorting again after the appends keeps the whole list in name order. For example,
            ' [Alpha, Gamma] with Beta appended becomes [Alpha, Gamma, Beta], which sorts to
            ' [Alpha, Beta, Gamma]. OrderBy is stable, so units with equal names keep their
            ' relative order.
            cacheList = cacheList.OrderBy(Function(c) c.OrganizationUnitName).ToList()
        End If
        Return cacheList
    End Function

    ''' <summary>
    ''' Returns the whole cached list and loads it first if the key is absent.
    ''' </summary>
    Public Shared Function GetCachedData(context As Core.BusinessContext) As List(Of CachedApplicationOrganizationUnit)
        _logger.Debug(context, "Executing CachedApplicationOrganizationUnit.GetCachedData")
        ' The first check avoids taking the lock on the common path where the cache is filled. The
        ' second check, inside the lock, stops a caller that waited on the lock from running
        ' FillData again after another caller already filled the cache.
        If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedApplicationOrganizationUnit))(GetCacheKey()) Then
            SyncLock DataFillLock
                If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedApplicationOrganizationUnit))(GetCacheKey()) Then
                    FillData(context)
                End If
            End SyncLock
        End If
        ' The list is read from the provider after the fill, because FillData only stores the list
        ' and returns nothing.
        Return [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationOrganizationUnit))(GetCacheKey())
    End Function

    ''' <summary>
    ''' Returns the first cached unit whose OrganizationId and OrganizationUnitId both match, or
    ''' Nothing when no unit matches or no list could be obtained. This overload detects an empty
    ''' cache through a Nothing result from GetItem rather than through Exists.
    ''' </summary>
    Public Shared Function GetCachedData(ByVal context As Core.BusinessContext,
                                         ByVal organizationid As String,
                                         ByVal organizationunitid As String) As CachedApplicationOrganizationUnit
        _logger.Debug(context, "Executing CachedApplicationOrganizationUnit.GetCachedData")
        Dim cacheList As List(Of CachedApplicationOrganizationUnit) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationOrganizationUnit))(GetCacheKey())
        If cacheList Is Nothing Then
            SyncLock DataFillLock
                cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationOrganizationUnit))(GetCacheKey())
                If cacheList Is Nothing Then
                    FillData(context)
                    ' The list is read again after the fill. The check below still covers a
                    ' Nothing result here.
                    cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationOrganizationUnit))(GetCacheKey())
                End If
            End SyncLock
        End If
        Dim item As CachedApplicationOrganizationUnit = Nothing
        If cacheList IsNot Nothing Then
            ' Both ids are compared ignoring case under the invariant culture. For example, the
            ' arguments "abc" and "01" match a stored unit with "ABC" and "01".
            item = cacheList.FirstOrDefault(Function(x) String.Equals(x.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(x.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase))
        End If
        Return item
    End Function

    ''' <summary>
    ''' Removes the whole list without taking DataFillLock, so the next GetCachedData call reloads
    ''' every active unit.
    ''' </summary>
    Public Shared Sub ClearCachedData(context As Core.BusinessContext)
        _logger.Debug(context, "Executing CachedApplicationOrganizationUnit.ClearCachedData")
        [Global].CacheManager.Provider.RemoveItem(GetCacheKey())
    End Sub

    ''' <summary>
    ''' Reloads one unit's cached entry from the data source. When nothing is cached, this method
    ''' does no work, because the next read loads every unit anyway.
    ''' </summary>
    Public Shared Sub RefreshCachedData(ByVal context As Core.BusinessContext,
                                        ByVal organizationid As String,
                                        ByVal organizationunitid As String)
        _logger.Debug(context, "Entering CachedApplicationOrganizationUnit.RefreshCachedData")
        Dim oCollection As ApplicationInfo.ApplicationOrganizationUnits
        Dim cacheList As List(Of CachedApplicationOrganizationUnit)
        cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedApplicationOrganizationUnit))(GetCacheKey())
        If cacheList IsNot Nothing Then
            oCollection = [Global].GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationOrganizationUnits")
            ' These filters, together with the active filter below, narrow the query to the single
            ' requested pair, so at most the rows for that pair are fetched.
            oCollection.Filter.Add("OrganizationId", organizationid)
            oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
            oCollection.Filter.Add("ActiveFlag", TIMSS.Enumerations.QueryOperatorEnum.Equal, "Y")
            oCollection.Fill()
            _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
            ' The edits below are made on a new list, so the instance obtained from GetItem is
            ' left unchanged by RemoveAll and the appends.
            cacheList = New List(Of CachedApplicationOrganizationUnit)(cacheList)
            ' The same case-insensitive match as the lookup is used to drop the old copy, so a
            ' reloaded entry never sits beside a stale one. If the unit is no longer active, the
            ' query returns no rows and the unit simply disappears from the list.
            cacheList.RemoveAll(Function(item) String.Equals(item.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                               String.Equals(item.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase))
            ' UpdateList appends the reloaded row and sorts again. For example, refreshing Beta in
            ' [Alpha, Beta, Gamma] first gives [Alpha, Gamma], then [Alpha, Gamma, Beta], then
            ' [Alpha, Beta, Gamma].
            cacheList = UpdateList(cacheList, oCollection)
            ' The edited copy replaces the cached list under the same key, so later reads see the
            ' refreshed entry.
            [Global].CacheManager.Provider.AddItem(Of List(Of CachedApplicationOrganizationUnit))(GetCacheKey(), cacheList)
        End If
        _logger.Debug(context, "Exiting CachedApplicationOrganizationUnit.RefreshCachedData")
    End Sub

End Class
End Namespace
