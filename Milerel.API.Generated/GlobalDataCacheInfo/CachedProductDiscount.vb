Imports Milerel.API.Core
Imports Milerel.Logging

Namespace GlobalDataCacheInfo

    ''' <summary>
    ''' Marked serializable so lists of this type can be serialized. Each property holds a string,
    ''' number, date or flag copied from the source row.
    ''' </summary>
    <Serializable()> _
    Public Class CachedProductDiscount

#Region " Members "
        ''' <summary>
        ''' One lock shared by every thread and caller. It guards the initial fill and refresh, not
        ''' reads or clear.
        ''' </summary>
        Private Shared ReadOnly DataFillLock As New Object
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

#Region " Properties "
        ''' <summary>
        ''' Get or set ActiveFlag
        ''' </summary>
        Public Property ActiveFlag() As Boolean

        ''' <summary>
        ''' Get or set CustomerClassCode
        ''' </summary>
        Public Property CustomerClassCode() As String

        ''' <summary>
        ''' Get or set CustomerStatusCode
        ''' </summary>
        Public Property CustomerStatusCode() As String

        ''' <summary>
        ''' Get or set Description
        ''' </summary>
        Public Property Description() As String

        ''' <summary>
        ''' Get or set DiscountCategoryCode
        ''' </summary>
        Public Property DiscountCategoryCode() As String

        ''' <summary>
        ''' Get or set DiscountPercentage
        ''' </summary>
        Public Property DiscountPercentage() As Decimal

        ''' <summary>
        ''' Get or set EffectiveBeginDate
        ''' </summary>
        Public Property EffectiveBeginDate() As Date

        ''' <summary>
        ''' Get or set EffectiveEndDate
        ''' </summary>
        Public Property EffectiveEndDate() As Date

        ''' <summary>
        ''' Get or set FlatAmountFlag
        ''' </summary>
        Public Property FlatAmountFlag() As Boolean

        ''' <summary>
        ''' Get or set FlatDiscountAmount
        ''' </summary>
        Public Property FlatDiscountAmount() As Decimal

        ''' <summary>
        ''' Get or set ManualFlag
        ''' </summary>
        Public Property ManualFlag() As Boolean

        ''' <summary>
        ''' Get or set ManualOverrideFlag
        ''' </summary>
        Public Property ManualOverrideFlag() As Boolean

        ''' <summary>
        ''' Get or set MarketCode
        ''' </summary>
        Public Property MarketCode() As String

        ''' <summary>
        ''' Get or set MasterCustomerId
        ''' </summary>
        Public Property MasterCustomerId() As String

        ''' <summary>
        ''' Get or set MemberOrganizationUnitId
        ''' </summary>
        Public Property MemberOrganizationUnitId() As String

        ''' <summary>
        ''' Get or set MemberParentProduct
        ''' </summary>
        Public Property MemberParentProduct() As String

        ''' <summary>
        ''' Get or set MemberProductCode
        ''' </summary>
        Public Property MemberProductCode() As String

        ''' <summary>
        ''' Get or set OrderLevelFlag
        ''' </summary>
        Public Property OrderLevelFlag() As Boolean

        ''' <summary>
        ''' Get or set OrderMethodCode
        ''' </summary>
        Public Property OrderMethodCode() As String

        ''' <summary>
        ''' Get or set OrganizationId
        ''' </summary>
        Public Property OrganizationId() As String

        ''' <summary>
        ''' Get or set OrganizationUnitId
        ''' </summary>
        Public Property OrganizationUnitId() As String

        ''' <summary>
        ''' Get or set ParentProduct
        ''' </summary>
        Public Property ParentProduct() As String

        ''' <summary>
        ''' Get or set ProductClassCode
        ''' </summary>
        Public Property ProductClassCode() As String

        ''' <summary>
        ''' Get or set ProductCode
        ''' </summary>
        Public Property ProductCode() As String

        ''' <summary>
        ''' Get or set ProductDiscountId
        ''' </summary>
        Public Property ProductDiscountId() As String

        ''' <summary>
        ''' Get or set ProductOrganizationUnitId
        ''' </summary>
        Public Property ProductOrganizationUnitId() As String

        ''' <summary>
        ''' Get or set PurchasingGroup
        ''' </summary>
        Public Property PurchasingGroup() As String

        ''' <summary>
        ''' Get or set PurchasingGroupBillShipCode
        ''' </summary>
        Public Property PurchasingGroupBillShipCode() As String

        ''' <summary>
        ''' Get or set QuantityDiscountDisplayForOnlineCustomersFlag
        ''' </summary>
        Public Property QuantityDiscountDisplayForOnlineCustomersFlag() As Boolean

        ''' <summary>
        ''' Get or set QuantityFrom
        ''' </summary>
        Public Property QuantityFrom() As Long

        ''' <summary>
        ''' Get or set QuantityTo
        ''' </summary>
        Public Property QuantityTo() As Long

        ''' <summary>
        ''' Get or set RateCode
        ''' </summary>
        Public Property RateCode() As String

        ''' <summary>
        ''' Get or set RateStructure
        ''' </summary>
        Public Property RateStructure() As String

        ''' <summary>
        ''' Get or set SubCustomerId
        ''' </summary>
        Public Property SubCustomerId() As Integer

        ''' <summary>
        ''' Get or set Subsystem
        ''' </summary>
        Public Property Subsystem() As String

        ''' <summary>
        ''' Get or set DRATATIXFinancialAssistanceFlag
        ''' </summary>
        Public Property DRATATIXFinancialAssistanceFlag() As Boolean

#End Region ' Properties

#Region " Public Shared Methods "

#End Region ' Public Methods

#Region " Friend Shared Methods "

#End Region ' Friend Methods

#Region " Private Shared Methods "
        ''' <summary>
        ''' Fill, lookup, clear and refresh all use this one key. Changing it in one place would
        ''' leave those methods reading and writing different entries.
        ''' </summary>
        Private Shared Function GetCacheKey() As String
            Return "GlobalDataCacheInfo.CachedProductDiscount"
        End Function

        Private Shared Sub FillData(Context As BusinessContext)
            _logger.Debug(Context, "Executing CachedProductDiscount.FillData")
            Dim oResults As New List(Of CachedProductDiscount)
            ' No filter is added, so Fill loads every product discount row into the cache.
            Dim oCollection = CType(GetCollectionReadOnly(Context, TIMSS.Enumerations.NamespaceEnum.ProductInfo, "ProductDiscounts"), Milerel.API.Generated.ProductInfo.ProductDiscounts)
            oCollection.Fill()
            ' The count is logged after the full load to show how many rules were cached.
            _logger.Debug(Context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
            oResults = UpdateList(oResults, oCollection)
            ' The new list replaces whatever was stored under the key. An empty fetch caches an
            ' empty list, so later calls do not reload until the list is cleared.
            CacheManager.Provider.AddItem(Of List(Of CachedProductDiscount))(GetCacheKey(), oResults)
            _logger.Debug(Context, "Exiting CachedProductDiscount.FillData")
        End Sub

        Private Shared Function UpdateList(cacheList As List(Of CachedProductDiscount), oCollection As Milerel.API.Generated.ProductInfo.ProductDiscounts) As List(Of CachedProductDiscount)
            _logger.Debug(oCollection.BusinessContext, "Executing CachedProductDiscount.UpdateList")
            Dim oItem As CachedProductDiscount

            ' A Nothing list comes back as Nothing and the collection is ignored. Rows are
            ' appended without checking for duplicates, so callers must remove old matches first.
            If cacheList IsNot Nothing Then
                ' Each source row becomes a new detached item, so later changes to the collection
                ' do not reach the cached copy.
                For Each oBusinessObject As Milerel.API.Generated.ProductInfo.ProductDiscount In oCollection
                    oItem = New CachedProductDiscount
                    oItem.ActiveFlag = oBusinessObject.ActiveFlag
                    oItem.CustomerClassCode = oBusinessObject.CustomerClassCode
                    oItem.CustomerStatusCode = oBusinessObject.CustomerStatusCode
                    oItem.Description = oBusinessObject.Description
                    oItem.DiscountCategoryCode = oBusinessObject.DiscountCategoryCode
                    oItem.DiscountPercentage = oBusinessObject.DiscountPercentage
                    oItem.EffectiveBeginDate = oBusinessObject.EffectiveBeginDate
                    oItem.EffectiveEndDate = oBusinessObject.EffectiveEndDate
                    oItem.FlatAmountFlag = oBusinessObject.FlatAmountFlag
                    oItem.FlatDiscountAmount = oBusinessObject.FlatDiscountAmount
                    oItem.ManualFlag = oBusinessObject.ManualFlag
                    oItem.ManualOverrideFlag = oBusinessObject.ManualOverrideFlag
                    oItem.MarketCode = oBusinessObject.MarketCode
                    oItem.MasterCustomerId = oBusinessObject.MasterCustomerId
                    oItem.MemberOrganizationUnitId = oBusinessObject.MemberOrganizationUnitId
                    oItem.MemberParentProduct = oBusinessObject.MemberParentProduct
                    oItem.MemberProductCode = oBusinessObject.MemberProductCode
                    oItem.OrderLevelFlag = oBusinessObject.OrderLevelFlag
                    oItem.OrderMethodCode = oBusinessObject.OrderMethodCode
                    oItem.OrganizationId = oBusinessObject.OrganizationId
                    oItem.OrganizationUnitId = oBusinessObject.OrganizationUnitId
                    oItem.ParentProduct = oBusinessObject.ParentProduct
                    oItem.ProductClassCode = oBusinessObject.ProductClassCode
                    oItem.ProductCode = oBusinessObject.ProductCode
                    oItem.ProductDiscountId = oBusinessObject.ProductDiscountId
                    oItem.ProductOrganizationUnitId = oBusinessObject.ProductOrganizationUnitId
                    oItem.PurchasingGroup = oBusinessObject.PurchasingGroup
                    oItem.PurchasingGroupBillShipCode = oBusinessObject.PurchasingGroupBillShipCode
                    oItem.QuantityDiscountDisplayForOnlineCustomersFlag = oBusinessObject.QuantityDiscountDisplayForOnlineCustomersFlag
                    oItem.QuantityFrom = oBusinessObject.QuantityFrom
                    oItem.QuantityTo = oBusinessObject.QuantityTo
                    oItem.RateCode = oBusinessObject.RateCode
                    oItem.RateStructure = oBusinessObject.RateStructure
                    oItem.SubCustomerId = oBusinessObject.SubCustomerId
                    oItem.Subsystem = oBusinessObject.Subsystem
                    oItem.DRATATIXFinancialAssistanceFlag = oBusinessObject.DRATATIXFinancialAssistanceFlag
                    cacheList.Add(oItem)
                Next
            End If

            Return cacheList
        End Function


#End Region ' Private Methods

#Region "Public Shared Extrinsic Methods"

        ''' <summary>
        ''' Get the whole cached list, filling it first if needed
        ''' </summary>
        Public Shared Function GetCachedData(Context As BusinessContext) As List(Of CachedProductDiscount)
            _logger.Debug(Context, "Executing CachedProductDiscount.GetCachedData")
            ' Double-checked fill. The outer check avoids taking the lock once the list is cached.
            ' The inner check stops a second thread that waited on the lock from loading and
            ' storing the full set again after the first thread has filled it.
            If Not CacheManager.Provider.Exists(Of List(Of Milerel.API.Generated.GlobalDataCacheInfo.CachedProductDiscount))(GetCacheKey) Then
                SyncLock DataFillLock
                    If Not CacheManager.Provider.Exists(Of List(Of Milerel.API.Generated.GlobalDataCacheInfo.CachedProductDiscount))(GetCacheKey) Then
                        FillData(Context)
                    End If
                End SyncLock
            End If

            ' Returns the list stored under the key, which every caller shares.
            Return CacheManager.Provider.GetItem(Of List(Of Milerel.API.Generated.GlobalDataCacheInfo.CachedProductDiscount))(GetCacheKey)
        End Function

        ''' <summary>
        ''' Single-rule lookup by organization, unit and discount id. It fills the whole list first
        ''' when it is not yet cached.
        ''' </summary>
        Public Shared Function GetCachedData(Context As BusinessContext, organizationid As String, organizationunitid As String, productdiscountid As String) As CachedProductDiscount
            _logger.Debug(Context, "Executing CachedProductDiscount.GetCachedData")
            Dim cachedList = CacheManager.Provider.GetItem(Of List(Of Milerel.API.Generated.GlobalDataCacheInfo.CachedProductDiscount))(GetCacheKey)
            If cachedList Is Nothing Then
                SyncLock DataFillLock
                    If Not CacheManager.Provider.Exists(Of List(Of Milerel.API.Generated.GlobalDataCacheInfo.CachedProductDiscount))(GetCacheKey) Then
                        FillData(Context)
                    End If
                    cachedList = CacheManager.Provider.GetItem(Of List(Of Milerel.API.Generated.GlobalDataCacheInfo.CachedProductDiscount))(GetCacheKey)
                End SyncLock
            End If

            ' Matches all three keys with an invariant, case-insensitive comparison, so "ABC" and
            ' "abc" find the same rule. Only the first match is returned, and Nothing if none
            ' match. A Nothing argument matches only rules whose field is also Nothing.
            Dim result = cachedList.FirstOrDefault(Function(r)
                                                                                       Return String.Equals(r.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(r.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(r.ProductDiscountId, productdiscountid, StringComparison.InvariantCultureIgnoreCase)
                                                                                   End Function)

            Return result
        End Function

        ''' <summary>
        ''' Clear the cached list
        ''' </summary>
        Public Shared Sub ClearCachedData(Context As BusinessContext)
            _logger.Debug(Context, "Executing CachedProductDiscount.ClearCachedData")
            ' Drops the whole list. The next GetCachedData call reloads every row.
            CacheManager.Provider.RemoveItem(GetCacheKey)
        End Sub

        ''' <summary>
        ''' Refresh cached data. Pass in primary keys
        ''' </summary>
        Public Shared Sub RefreshCachedData(Context As BusinessContext, organizationid As String, organizationunitid As String, productdiscountid As String)
            _logger.Debug(Context, "Entering CachedProductDiscount.RefreshCachedData")

            ' Refresh only works on a list that is already cached. If none is returned, nothing is
            ' fetched or stored, and the next GetCachedData call loads the full set instead.
            SyncLock DataFillLock
            Dim resultList = CacheManager.Provider.GetItem(Of List(Of CachedProductDiscount))(GetCacheKey)
            If (resultList IsNot Nothing) Then
                resultList = New List(Of CachedProductDiscount)(resultList)
                Dim oCollection = CType(GetCollectionReadOnly(Context, TIMSS.Enumerations.NamespaceEnum.ProductInfo, "ProductDiscounts"), Milerel.API.Generated.ProductInfo.ProductDiscounts)
                ' These filters restrict the fetch to rows with the same three keys that RemoveAll
                ' matches below.
                oCollection.Filter.Add("OrganizationId", organizationid)
                oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
                oCollection.Filter.Add("ProductDiscountId", productdiscountid)
                oCollection.Fill()
                ' The count here is the number of rows matching the three keys, usually zero or
                ' one.
                _logger.Debug(Context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
                ' Existing entries for these keys are removed before the fresh rows are appended.
                ' Doing it in the other order would delete the rows just added. Skipping it would
                ' leave duplicates. If the filtered fetch returns no rows, the rule is simply
                ' dropped from the list.
                resultList.RemoveAll(Function(r)
                                         Return String.Equals(r.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(r.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(r.ProductDiscountId, productdiscountid, StringComparison.InvariantCultureIgnoreCase)
                                     End Function)
                ' Add updated items to the cache 
                resultList = UpdateList(resultList, oCollection)
                ' The list is stored back under the same key so that later reads see the refreshed
                ' rows.
                CacheManager.Provider.AddItem(Of List(Of CachedProductDiscount))(GetCacheKey, resultList)
            End If
            End SyncLock

            _logger.Debug(Context, "Exiting CachedProductDiscount.RefreshCachedData")
        End Sub

#End Region ' Public Shared Extrinsic Methods

    End Class
End Namespace
