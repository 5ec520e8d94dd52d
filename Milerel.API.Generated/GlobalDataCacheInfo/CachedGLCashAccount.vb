' Caches GL cash account rows in the global cache provider, as one list per organization,
' organization unit and receipt type. GetCachedData loads lazily: on a miss it takes a lock shared
' by every key, checks again, and FillData queries the business collection for that key and copies
' each row through UpdateList into a flat object before storing the list. The second GetCachedData
' overload then picks one entry by debit account. RefreshCachedData reloads one debit account's
' rows into a copy of a list that is already cached. ClearCachedData drops the whole list, so the
' next read fills it again.
Imports OrgCollection = Milerel.API.Generated.GeneralLedgerInfo.GLCashAccounts
Imports OrgObject = Milerel.API.Generated.GeneralLedgerInfo.GLCashAccount

Namespace GlobalDataCacheInfo
''' <summary>
''' Instances are kept inside lists in the global cache provider, and this attribute lets the
''' runtime serialize them.
''' </summary>
<Serializable()>
Public Class CachedGLCashAccount

	#Region " Public Properties "

	''' <summary>
	''' Plain copies of the business object's values, set only in UpdateList. The fields marked PK
	''' are the four that the lookup and RefreshCachedData compare, always ignoring case.
	''' </summary>
	Public Property Company As String
	Public Property CurrencyCode As String
	Public Property DebitAccount As String 'PK
	Public Property DefaultFlag As Boolean
	Public Property DefaultForWebFlag As Boolean
	Public Property MerchantId As String
	Public Property OrganizationId As String 'PK
	Public Property OrganizationUnitId As String 'PK
	Public Property ReceiptTypeCode As String 'PK


#End Region

#Region " Private Methods "

	''' <summary>
	''' This single lock object is shared by every cache key, so fills for different keys also wait
	''' on each other.
	''' </summary>
	Private Shared ReadOnly DataFillLock As New Object()
	Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Debit account is not part of the key, so one entry holds every debit account for the triple.
    ''' For example, ("ORG1","UNIT","CASH") gives
    ''' "GlobalDataCacheInfo.CachedGLCashAccount.ORG1.UNIT.CASH". A Nothing argument becomes an
    ''' empty segment.
    ''' </summary>
    Private Shared Function GetCacheKey(organizationid As String, organizationunitid As String, receipttypecode As String) As String
        Return String.Format("GlobalDataCacheInfo.CachedGLCashAccount.{0}.{1}.{2}", organizationid, organizationunitid, receipttypecode)
    End Function

    ''' <summary>
    ''' Called only from inside DataFillLock. It stores its result at the key whatever was there
    ''' before.
    ''' </summary>
    Private Shared Sub FillData(context As Milerel.API.Core.BusinessContext, organizationid As String, organizationunitid As String, receipttypecode As String)
		_logger.Debug(context, "Executing CachedGLCashAccount.FillData")
		
		'get the collection from business logic
		Dim oCollection As OrgCollection
		Dim oCacheList As New List(Of CachedGLCashAccount)
		oCollection = CType(GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.GeneralLedgerInfo, "GLCashAccounts"), OrgCollection)
		oCollection.Filter.Add("OrganizationId", organizationid)
        oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
        oCollection.Filter.Add("ReceiptTypeCode", receipttypecode)
		' A query that returns zero rows still leads to an empty list being cached. That triple is
		' then not queried again until it is cleared.
		oCollection.Fill()
		_logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}",
											 oCollection.Count))
		'create cache objects from collection then add it to the list	
		oCacheList = UpdateList(oCacheList, oCollection)
		
		' AddItem publishes the list only after it has been fully built, so readers never see a
		' partly filled list.
		[Global].CacheManager.Provider.AddItem(Of List(Of CachedGLCashAccount))(GetCacheKey(organizationid, organizationunitid, receipttypecode), oCacheList)
		_logger.Debug(context, "Exiting CachedGLCashAccount.FillData")
	End Sub 'FillData

	''' <summary>
	''' Appends a mapped copy of each collection row to the given list and returns that same list.
	''' It adds duplicates without checking, so callers that reuse a list must first remove the rows
	''' being reloaded. If cacheList is Nothing, it adds nothing and returns Nothing.
	''' </summary>
	Private Shared Function UpdateList(cacheList As List(Of CachedGLCashAccount), oCollection As OrgCollection) As List(Of CachedGLCashAccount)
		_logger.Debug(oCollection.BusinessContext, "Executing CachedGLCashAccount.UpdateList")

		Dim oCacheObject As CachedGLCashAccount
		
        If cacheList IsNot Nothing Then
            For Each oCurrentObject As OrgObject In oCollection
                'Add code below to map properties from the BL object to the cache object
                'e.g. oCacheObject.CacheProp = oCurrentObject.BLProp
                'Do not map properties that you don't have cache properties defined for

                oCacheObject = New CachedGLCashAccount()
                oCacheObject.Company = oCurrentObject.Company
                oCacheObject.CurrencyCode = oCurrentObject.CurrencyCode
                oCacheObject.DebitAccount = oCurrentObject.DebitAccount
                oCacheObject.DefaultFlag = oCurrentObject.DefaultFlag
                oCacheObject.DefaultForWebFlag = oCurrentObject.DefaultForWebFlag
                oCacheObject.MerchantId = oCurrentObject.MerchantId
                oCacheObject.OrganizationId = oCurrentObject.OrganizationId
                oCacheObject.OrganizationUnitId = oCurrentObject.OrganizationUnitId
                oCacheObject.ReceiptTypeCode = oCurrentObject.ReceiptTypeCode

                cacheList.Add(oCacheObject)
            Next
        End If

        Return cacheList
	End Function 'UpdateList

#End Region

#Region " Public / Internal Methods "

    Public Shared Function GetCachedData(context As Milerel.API.Core.BusinessContext, organizationid As String, organizationunitid As String, receipttypecode As String) As List(Of CachedGLCashAccount)
        _logger.Debug(context, "Executing CachedGLCashAccount.GetCachedData")
        ' Fast path with no lock: when the key exists, the list is read straight from the
        ' provider.
        If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedGLCashAccount))(GetCacheKey(organizationid, organizationunitid, receipttypecode)) Then
            ' The list is not in the cache - lock and load
            SyncLock DataFillLock
                ' double check - once we've acquired the lock, maybe someone
                ' was hwere before us...
                If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedGLCashAccount))(GetCacheKey(organizationid, organizationunitid, receipttypecode)) Then
                    ' Only the thread that still finds the key missing once it holds the lock runs
                    ' the query. Other threads waiting on the lock skip this step.
                    FillData(context, organizationid, organizationunitid, receipttypecode)
                End If
            End SyncLock
        End If

		'get the cached list from the provider, don't use the local variable here!
        Return [Global].CacheManager.Provider.GetItem(Of List(Of CachedGLCashAccount))(GetCacheKey(organizationid, organizationunitid, receipttypecode))
	End Function 'GetCachedData

    ''' <summary>
    ''' Same lazy load as the list overload. It returns the first cached row matching all four key
    ''' fields, or Nothing when no row matches.
    ''' </summary>
    Public Shared Function GetCachedData(context As Milerel.API.Core.BusinessContext, organizationid As String, organizationunitid As String, receipttypecode As String, debitaccount As String) As CachedGLCashAccount
        _logger.Debug(context, "Executing CachedGLCashAccount.GetCachedData")
		
        ' Tests the fetched list for Nothing instead of calling Exists, which saves one provider
        ' call when the entry is present.
        Dim cacheList As List(Of CachedGLCashAccount) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedGLCashAccount))(GetCacheKey(organizationid, organizationunitid, receipttypecode))
        If cacheList Is Nothing Then
			' The list is not in the cache - lock and load 
            SyncLock DataFillLock
				' double check - once we've acquired the lock, maybe someone 
				' was hwere before us...
                If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedGLCashAccount))(GetCacheKey(organizationid, organizationunitid, receipttypecode)) Then
                    FillData(context, organizationid, organizationunitid, receipttypecode)
                End If
                ' Reads the list inside the lock, so cacheList is set whether this thread filled
                ' it or another thread already had.
                cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedGLCashAccount))(GetCacheKey(organizationid, organizationunitid, receipttypecode))
            End SyncLock
        End If

		Dim oCachedObject As CachedGLCashAccount
        ' The list only holds rows for this triple, so only the debit account really narrows the
        ' search. All four comparisons ignore case: "1000-ab" matches a stored "1000-AB".
        oCachedObject = (From t In cacheList
                         Where _
                            String.Equals(t.DebitAccount, debitaccount, StringComparison.InvariantCultureIgnoreCase) AndAlso _
                            String.Equals(t.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso _
                            String.Equals(t.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso _
                            String.Equals(t.ReceiptTypeCode, receipttypecode, StringComparison.InvariantCultureIgnoreCase)
                         Select t).FirstOrDefault
        Return oCachedObject
    End Function 'GetCachedData

    ''' <summary>
    ''' Removes the list for the whole triple, not one debit account. The next GetCachedData call
    ''' queries the data again.
    ''' </summary>
    Public Shared Sub ClearCachedData(context As Milerel.API.Core.BusinessContext, organizationid As String, organizationunitid As String, receipttypecode As String)
        _logger.Debug(context, "Executing CachedGLCashAccount.ClearCachedData")
        [Global].CacheManager.Provider.RemoveItem(GetCacheKey(organizationid, organizationunitid, receipttypecode))
    End Sub 'ClearCachedData

    ''' <summary>
    ''' Does nothing when the triple is not cached, so it never creates an entry. It also runs
    ''' without DataFillLock.
    ''' </summary>
    Public Shared Sub RefreshCachedData(context As Milerel.API.Core.BusinessContext, organizationid As String, organizationunitid As String, receipttypecode As String, debitaccount As String)
        _logger.Debug(context, "Entering CachedGLCashAccount.RefreshCachedData")

        Dim oCache As List(Of CachedGLCashAccount)
        Dim oCollection As OrgCollection

        oCache = [Global].CacheManager.Provider.GetItem(Of List(Of CachedGLCashAccount))(GetCacheKey(organizationid, organizationunitid, receipttypecode))

        'only update if actually is in the cache
        If oCache IsNot Nothing Then
            'get the object
            oCollection = CType(GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.GeneralLedgerInfo, "GLCashAccounts"), OrgCollection)
            ' The extra debit account filter limits the query to the rows being refreshed.
            oCollection.Filter.Add("DebitAccount", debitaccount)
            oCollection.Filter.Add("OrganizationId", organizationid)
            oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
            oCollection.Filter.Add("ReceiptTypeCode", receipttypecode)
            oCollection.Fill()
            _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}",
                                                 oCollection.Count))
            'Remove the object from the cache if it exists in the cache

            oCache = New List(Of CachedGLCashAccount)(oCache)
            ' The removal runs on the copy made just above, so a list another reader already holds
            ' is not changed before AddItem replaces it. If the query returned zero rows, that
            ' debit account simply drops out of the list.
            oCache.RemoveAll(Function(t) _
                             (String.Equals(t.DebitAccount, debitaccount, StringComparison.InvariantCultureIgnoreCase) AndAlso _
                              String.Equals(t.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso _
                              String.Equals(t.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso _
                              String.Equals(t.ReceiptTypeCode, receipttypecode, StringComparison.InvariantCultureIgnoreCase)))
            'create a cache object and add it to the list
            oCache = UpdateList(oCache, oCollection)

            ' Replaces the stored list for the key with the copy that contains the refreshed rows.
            [Global].CacheManager.Provider.AddItem(Of List(Of CachedGLCashAccount))(GetCacheKey(organizationid, organizationunitid, receipttypecode), oCache)
        End If
        ' Logged on both paths, including when nothing was cached and no refresh took place.
        _logger.Debug(context, "Exiting CachedGLCashAccount.RefreshCachedData")
    End Sub 'RefreshCachedData

#End Region


End Class
End Namespace
