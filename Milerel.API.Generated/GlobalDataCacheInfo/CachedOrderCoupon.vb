' Keeps an in-memory snapshot of active order coupons in a shared cache under one fixed key, so
' lookups do not query the data store each time. FillData reads every coupon with StatusCode "A"
' through a read-only collection, UpdateList copies each row into a plain serializable object, and
' the resulting list is stored with CacheManager.Provider. GetCachedData loads the list on first
' use, with checks before and inside DataFillLock, and its second overload then searches that list
' by coupon code, organization and unit, ignoring case. RefreshCachedData re-reads a single coupon
' and stores an updated copy of the list, while ClearCachedData drops the whole list so the next
' read reloads it. Instances only carry data; all loading and lookup logic is shared.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.API.Generated.OrderInfo

Namespace GlobalDataCacheInfo

    ''' <summary>
    ''' Marked serializable so a cache provider that serializes its entries can store the list;
    ''' every field is a Boolean, String, Decimal or DateTime, all of which serialize.
    ''' </summary>
    <Serializable> _
    Public Class CachedOrderCoupon
        'Backing fields
        Private _CombineWithDiscountsFlag As Boolean
        ''' <summary>
        ''' Each field mirrors the OrderCoupon column of the same name and is set by UpdateList;
        ''' nothing in this class checks, trims or converts the values.
        ''' </summary>
        Private _CouponCode As String
        Private _CouponScopeRuleCode As String
        Private _CouponTypeCode As String
        Private _CustomerExpirationDate As DateTime
        Private _DeferredDiscountAccount As String
        Private _Description As String
        Private _DiscountAccount As String
        Private _EffectiveBeginDate As DateTime
        Private _EffectiveEndDate As DateTime
        Private _ExpirationNumber As Decimal
        Private _ExpirationRuleCode As String
        Private _FreeShippingId As String
        Private _Instructions As String
        Private _MembersOnlyFlag As Boolean
        Private _OrderScopeRuleCode As String
        Private _OrganizationId As String
        Private _OrganizationUnitId As String
        Private _ParentProduct As String
        Private _ProductCode As String
        Private _ProductType As String
        Private _QualifiesForFreeShippingFlag As Boolean
        Private _StatusCode As String
        Private _StatusDate As DateTime
        Private _Subsystem As String
        Private _ValueAmount As Decimal
        Private _ValuePercent As Decimal
        Private _ValueRuleCode As String

        'Properties
        Public Property CombineWithDiscountsFlag() As Boolean
            Get
                Return _CombineWithDiscountsFlag
            End Get
            Set(ByVal value As Boolean)
                _CombineWithDiscountsFlag = value
            End Set
        End Property

        ''' <summary>
        ''' One of the three keys, together with OrganizationId and OrganizationUnitId, that the
        ''' lookup overload and RefreshCachedData match on, comparing without regard to case.
        ''' </summary>
        Public Property CouponCode() As String
            Get
                Return _CouponCode
            End Get
            Set(ByVal value As String)
                _CouponCode = value
            End Set
        End Property

        Public Property CouponScopeRuleCode() As String
            Get
                Return _CouponScopeRuleCode
            End Get
            Set(ByVal value As String)
                _CouponScopeRuleCode = value
            End Set
        End Property

        Public Property CouponTypeCode() As String
            Get
                Return _CouponTypeCode
            End Get
            Set(ByVal value As String)
                _CouponTypeCode = value
            End Set
        End Property

        Public Property CustomerExpirationDate() As DateTime
            Get
                Return _CustomerExpirationDate
            End Get
            Set(ByVal value As DateTime)
                _CustomerExpirationDate = value
            End Set
        End Property

        Public Property DeferredDiscountAccount() As String
            Get
                Return _DeferredDiscountAccount
            End Get
            Set(ByVal value As String)
                _DeferredDiscountAccount = value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return _Description
            End Get
            Set(ByVal value As String)
                _Description = value
            End Set
        End Property

        Public Property DiscountAccount() As String
            Get
                Return _DiscountAccount
            End Get
            Set(ByVal value As String)
                _DiscountAccount = value
            End Set
        End Property

        Public Property EffectiveBeginDate() As DateTime
            Get
                Return _EffectiveBeginDate
            End Get
            Set(ByVal value As DateTime)
                _EffectiveBeginDate = value
            End Set
        End Property

        Public Property EffectiveEndDate() As DateTime
            Get
                Return _EffectiveEndDate
            End Get
            Set(ByVal value As DateTime)
                _EffectiveEndDate = value
            End Set
        End Property

        Public Property ExpirationNumber() As Decimal
            Get
                Return _ExpirationNumber
            End Get
            Set(ByVal value As Decimal)
                _ExpirationNumber = value
            End Set
        End Property

        Public Property ExpirationRuleCode() As String
            Get
                Return _ExpirationRuleCode
            End Get
            Set(ByVal value As String)
                _ExpirationRuleCode = value
            End Set
        End Property

        Public Property FreeShippingId() As String
            Get
                Return _FreeShippingId
            End Get
            Set(ByVal value As String)
                _FreeShippingId = value
            End Set
        End Property

        Public Property Instructions() As String
            Get
                Return _Instructions
            End Get
            Set(ByVal value As String)
                _Instructions = value
            End Set
        End Property

        Public Property MembersOnlyFlag() As Boolean
            Get
                Return _MembersOnlyFlag
            End Get
            Set(ByVal value As Boolean)
                _MembersOnlyFlag = value
            End Set
        End Property

        Public Property OrderScopeRuleCode() As String
            Get
                Return _OrderScopeRuleCode
            End Get
            Set(ByVal value As String)
                _OrderScopeRuleCode = value
            End Set
        End Property

        Public Property OrganizationId() As String
            Get
                Return _OrganizationId
            End Get
            Set(ByVal value As String)
                _OrganizationId = value
            End Set
        End Property

        Public Property OrganizationUnitId() As String
            Get
                Return _OrganizationUnitId
            End Get
            Set(ByVal value As String)
                _OrganizationUnitId = value
            End Set
        End Property

        Public Property ParentProduct() As String
            Get
                Return _ParentProduct
            End Get
            Set(ByVal value As String)
                _ParentProduct = value
            End Set
        End Property

        Public Property ProductCode() As String
            Get
                Return _ProductCode
            End Get
            Set(ByVal value As String)
                _ProductCode = value
            End Set
        End Property

        Public Property ProductType() As String
            Get
                Return _ProductType
            End Get
            Set(ByVal value As String)
                _ProductType = value
            End Set
        End Property

        Public Property QualifiesForFreeShippingFlag() As Boolean
            Get
                Return _QualifiesForFreeShippingFlag
            End Get
            Set(ByVal value As Boolean)
                _QualifiesForFreeShippingFlag = value
            End Set
        End Property

        ''' <summary>
        ''' Entries added by FillData and RefreshCachedData come from collections filtered on
        ''' StatusCode equal to "A"; the setter itself accepts any value.
        ''' </summary>
        Public Property StatusCode() As String
            Get
                Return _StatusCode
            End Get
            Set(ByVal value As String)
                _StatusCode = value
            End Set
        End Property

        Public Property StatusDate() As DateTime
            Get
                Return _StatusDate
            End Get
            Set(ByVal value As DateTime)
                _StatusDate = value
            End Set
        End Property

        Public Property Subsystem() As String
            Get
                Return _Subsystem
            End Get
            Set(ByVal value As String)
                _Subsystem = value
            End Set
        End Property

        Public Property ValueAmount() As Decimal
            Get
                Return _ValueAmount
            End Get
            Set(ByVal value As Decimal)
                _ValueAmount = value
            End Set
        End Property

        Public Property ValuePercent() As Decimal
            Get
                Return _ValuePercent
            End Get
            Set(ByVal value As Decimal)
                _ValuePercent = value
            End Set
        End Property

        Public Property ValueRuleCode() As String
            Get
                Return _ValueRuleCode
            End Get
            Set(ByVal value As String)
                _ValueRuleCode = value
            End Set
        End Property

        ''' <summary>
        ''' Shared by all threads, both GetCachedData overloads and RefreshCachedData. It guards the
        ''' full load and the refresh of one coupon; ClearCachedData does not take it.
        ''' </summary>
        Private Shared ReadOnly DataFillLock As New Object()
        ''' <summary>
        ''' Shared by all instances; every shared method logs its entry through it with the caller's
        ''' BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' The single key for the whole coupon list, used by every cache call here; changing the
        ''' string leaves any list stored under the old key out of reach of ClearCachedData and
        ''' RefreshCachedData.
        ''' </summary>
        Private Shared Function GetCacheKey() As String
            Return "GlobalDataCacheInfo.CachedOrderCoupon"
        End Function


        ''' <summary>
        ''' Loads every active coupon and stores the list under the cache key. Both callers hold
        ''' DataFillLock and test Exists first, so one full load runs at a time and only when
        ''' nothing is cached.
        ''' </summary>
        Private Shared Sub FillData(context As BusinessContext)
            _logger.Debug(context, "Executing CachedOrderCoupon.FillData")
            Dim oCollection As OrderCoupons
            ' Starts empty rather than Nothing, because UpdateList returns Nothing and adds no
            ' rows when handed a Nothing list.
            Dim cacheList As New List(Of CachedOrderCoupon)

            'Initialize the cache info collection with the cache criteria
            oCollection = GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderCoupons")
            ' Only rows with StatusCode "A" enter the cache, so the lookup overload returns
            ' Nothing for coupons in any other status even if they exist in the store.
            oCollection.Filter.Add("StatusCode", TIMSS.Enumerations.QueryOperatorEnum.Equal, "A")

            'Fill the collection from the data store
            oCollection.Fill()
            ' The count logged here is the number of entries the cached list will hold after this
            ' load.
            _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
            ' UpdateList appends to and returns this same list instance, so the reassignment keeps
            ' the same object.
            cacheList = UpdateList(cacheList, oCollection)

            'Now, update the cache
            CacheManager.Provider.AddItem(GetCacheKey(), cacheList)

            _logger.Debug(context, "Exiting CachedOrderCoupon.FillData")
        End Sub

        ''' <summary>
        ''' Appends one CachedOrderCoupon per row of oCollection to cacheList and returns that list.
        ''' A Nothing list returns Nothing without reading the rows; an empty collection returns the
        ''' list unchanged. No duplicate check is made, which is why RefreshCachedData removes
        ''' matching entries before calling it.
        ''' </summary>
        Private Shared Function UpdateList(cacheList As List(Of CachedOrderCoupon), oCollection As OrderCoupons) As List(Of CachedOrderCoupon)
            _logger.Debug(oCollection.BusinessContext, "Executing CachedOrderCoupon.UpdateList")
            If cacheList Is Nothing Then
                Return Nothing
            End If

            ' Rows are copied field by field in collection order; a column added to OrderCoupon
            ' only reaches the cache once a field, a property and an assignment here are added for
            ' it.
            For Each oOrderCoupon As OrderCoupon In oCollection
                Dim cacheInfoItem As New CachedOrderCoupon
                cacheInfoItem.CombineWithDiscountsFlag = oOrderCoupon.CombineWithDiscountsFlag
                cacheInfoItem.CouponCode = oOrderCoupon.CouponCode
                cacheInfoItem.CouponScopeRuleCode = oOrderCoupon.CouponScopeRuleCode
                cacheInfoItem.CouponTypeCode = oOrderCoupon.CouponTypeCode
                cacheInfoItem.CustomerExpirationDate = oOrderCoupon.CustomerExpirationDate
                cacheInfoItem.DeferredDiscountAccount = oOrderCoupon.DeferredDiscountAccount
                cacheInfoItem.Description = oOrderCoupon.Description
                cacheInfoItem.DiscountAccount = oOrderCoupon.DiscountAccount
                cacheInfoItem.EffectiveBeginDate = oOrderCoupon.EffectiveBeginDate
                cacheInfoItem.EffectiveEndDate = oOrderCoupon.EffectiveEndDate
                cacheInfoItem.ExpirationNumber = oOrderCoupon.ExpirationNumber
                cacheInfoItem.ExpirationRuleCode = oOrderCoupon.ExpirationRuleCode
                cacheInfoItem.FreeShippingId = oOrderCoupon.FreeShippingId
                cacheInfoItem.Instructions = oOrderCoupon.Instructions
                cacheInfoItem.MembersOnlyFlag = oOrderCoupon.MembersOnlyFlag
                cacheInfoItem.OrderScopeRuleCode = oOrderCoupon.OrderScopeRuleCode
                cacheInfoItem.OrganizationId = oOrderCoupon.OrganizationId
                cacheInfoItem.OrganizationUnitId = oOrderCoupon.OrganizationUnitId
                cacheInfoItem.ParentProduct = oOrderCoupon.ParentProduct
                cacheInfoItem.ProductCode = oOrderCoupon.ProductCode
                cacheInfoItem.ProductType = oOrderCoupon.ProductType
                cacheInfoItem.QualifiesForFreeShippingFlag = oOrderCoupon.QualifiesForFreeShippingFlag
                cacheInfoItem.StatusCode = oOrderCoupon.StatusCode
                cacheInfoItem.StatusDate = oOrderCoupon.StatusDate
                cacheInfoItem.Subsystem = oOrderCoupon.Subsystem
                cacheInfoItem.ValueAmount = oOrderCoupon.ValueAmount
                cacheInfoItem.ValuePercent = oOrderCoupon.ValuePercent
                cacheInfoItem.ValueRuleCode = oOrderCoupon.ValueRuleCode
                ' New entries go to the end, so the cached list keeps the order in which the
                ' collection returned its rows.
                cacheList.Add(cacheInfoItem)
            Next

            Return cacheList
        End Function


        ''' <summary>
        ''' Returns the whole cached list, loading it on the first call. The Exists test outside the
        ''' lock keeps the usual path from ever waiting on DataFillLock once the list is cached.
        ''' </summary>
        Public Shared Function GetCachedData(context As BusinessContext) As List(Of CachedOrderCoupon)
            _logger.Debug(context, "Executing CachedOrderCoupon.GetCachedData")
            'Check to see if we already have the collection 
            If Not CacheManager.Provider.Exists(Of List(Of CachedOrderCoupon))(GetCacheKey()) Then
                'Someone could get in here because two threads passed the first check to see
                'if the data is already in the cache and were blocked waiting to get in here
                'because the other was already here filling it. We must add a second check to see
                'if the data is already in the cache because of this possibility.
                SyncLock DataFillLock
                    ' Without this second test, a thread that waited on the lock would run
                    ' FillData again after another thread had already loaded the list.
                    If Not CacheManager.Provider.Exists(Of List(Of CachedOrderCoupon))(GetCacheKey()) Then
                        FillData(context)
                    End If
                End SyncLock
            End If
            ' Runs whether or not this call did the load; the list is always read back from the
            ' provider rather than taken from FillData.
            Return CacheManager.Provider.GetItem(Of List(Of CachedOrderCoupon))(GetCacheKey())
        End Function


        ''' <summary>
        ''' Finds one coupon by code, organization and unit, loading the list first when the
        ''' provider has none. It returns Nothing when no entry matches, including for coupons not
        ''' in status "A". For example, couponcode "spring10" matches a cached "SPRING10" when the
        ''' organization and unit also match, whatever their case.
        ''' </summary>
        Public Shared Function GetCachedData(context As BusinessContext, couponcode As String, organizationid As String, organizationunitid As String) As CachedOrderCoupon
            _logger.Debug(context, "Executing CachedOrderCoupon.GetCachedData")
            'Check to see if we already have the collection 
            Dim cacheList As List(Of CachedOrderCoupon) = CacheManager.Provider.GetItem(Of List(Of CachedOrderCoupon))(GetCacheKey())
            ' Unlike the first overload, this tests the fetched list itself, so a single provider
            ' read serves the common path where the list is already cached.
            If cacheList Is Nothing Then
                'Someone could get in here because two threads passed the first check to see
                'if the data is already in the cache and were blocked waiting to get in here
                'because the other was already here filling it. We must add a second check to see
                'if the data is already in the cache because of this possibility.
                SyncLock DataFillLock
                    ' Same second test as the first overload, so a thread that waited on the lock
                    ' does not reload a list another thread has just stored.
                    If Not CacheManager.Provider.Exists(Of List(Of CachedOrderCoupon))(GetCacheKey()) Then
                        FillData(context)
                    End If
                    ' Read again inside the lock so the list stored by this thread or by another
                    ' one is the one searched.
                    cacheList = CacheManager.Provider.GetItem(Of List(Of CachedOrderCoupon))(GetCacheKey())
                End SyncLock
            End If
            ' FirstOrDefault returns only the first of several matching entries. String.Equals
            ' treats two Nothing values as equal, so Nothing arguments match entries whose fields
            ' are Nothing.
            Dim item = cacheList.FirstOrDefault(Function(i) String.Equals(i.CouponCode, couponcode, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                         String.Equals(i.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                         String.Equals(i.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase)
                                         )

            Return item
        End Function


        ''' <summary>
        ''' Removes the whole list without taking DataFillLock; the next GetCachedData call reloads
        ''' every active coupon, and RefreshCachedData calls made before then change nothing.
        ''' </summary>
        Public Shared Sub ClearCachedData(context As BusinessContext)
            _logger.Debug(context, "Executing CachedOrderCoupon.ClearCachedData")
            ' Goes through the same key function as the other methods, so the removed entry is the
            ' one they read and write.
            CacheManager.Provider.RemoveItem(CachedOrderCoupon.GetCacheKey())
        End Sub


        ''' <summary>
        ''' Brings one coupon, identified by code, organization and unit, up to date inside the
        ''' cached list. When nothing is cached it does nothing, leaving the next GetCachedData call
        ''' to load everything. Holding DataFillLock keeps it from running alongside a full load or
        ''' another refresh.
        ''' </summary>
        Public Shared Sub RefreshCachedData(context As BusinessContext, couponcode As String, organizationid As String, organizationunitid As String)
            _logger.Debug(context, "Entering CachedOrderCoupon.RefreshCachedData")

            SyncLock DataFillLock
            ' Read inside the lock, so a full load or refresh still running on another thread has
            ' finished and stored its list before this one is taken.
            Dim cacheList As List(Of CachedOrderCoupon) = CacheManager.Provider.GetItem(Of List(Of CachedOrderCoupon))(GetCacheKey())
            If cacheList IsNot Nothing Then
                ' A separate read-only collection limited to the one key, so only the matching
                ' rows are read instead of every coupon.
                Dim oCollection As OrderCoupons = GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderCoupons")
                oCollection.Filter.Add("CouponCode", couponcode)
                oCollection.Filter.Add("OrganizationId", organizationid)
                oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
                ' The same status filter as FillData, so an entry this method adds meets the same
                ' rule as one from a full load.
                oCollection.Filter.Add("StatusCode", TIMSS.Enumerations.QueryOperatorEnum.Equal, "A")

                'Fill the collection from the data store
                oCollection.Fill()
                _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")

                ' Removal runs before the re-read rows are appended, so a coupon that no longer
                ' has StatusCode "A" simply drops out of the list. Matching ignores case under the
                ' invariant culture, and every entry with this code, organization and unit is
                ' removed, not just the first. Changes go to a copy, so readers of the cached list
                ' are not disturbed.
                cacheList = New List(Of CachedOrderCoupon)(cacheList)
                ' RemoveAll reports how many entries it removed, but that count is not used; zero
                ' matches is fine and only leads to appending the re-read rows.
                cacheList.RemoveAll(Function(i) String.Equals(i.CouponCode, couponcode, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                         String.Equals(i.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                         String.Equals(i.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase)
                                         )

                ' The re-read rows go to the end of the copy. For example, a cached list of 100
                ' entries with one match, where one row is read back, ends with 100 entries and
                ' the refreshed coupon last.
                cacheList = UpdateList(cacheList, oCollection)
                ' Stores the updated copy under the same key; callers that fetched the earlier
                ' list keep that instance and do not see the change.
                CacheManager.Provider.AddItem(GetCacheKey(), cacheList)
            End If
            End SyncLock

            ' Logged after the lock is released, whether or not a cached list was found and
            ' updated.
            _logger.Debug(context, "Exiting CachedOrderCoupon.RefreshCachedData")
        End Sub

    End Class
End Namespace
