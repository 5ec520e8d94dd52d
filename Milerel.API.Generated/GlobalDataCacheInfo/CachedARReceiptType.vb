' Keeps an in-memory cache of accounts-receivable receipt type records, one list per organization
' and organization unit, stored through CacheManager.Provider under a key built from the two ids.
' The list getter loads on first use: FillData reads the filtered ARReceiptTypes collection and
' UpdateList copies each record into a flat CachedARReceiptType. The single-item getter looks up
' one receipt type code in that list. ClearCachedData drops a whole list, while RefreshCachedData
' reloads one code into a copy of a list that is already cached.
Imports System.Collections.Generic
Imports Milerel.API.Core
Imports Milerel.API.Generated.AccountingInfo
Imports Milerel.API.Generated.ActivityAP
Imports Milerel.API.Generated.AssociationAP
Imports Milerel.API.Generated.CompanyInfo
Imports Milerel.API.Generated.HouseholdInfo
Imports Milerel.API.Generated.SalesAP
Imports Milerel.Contract.ContractSearchHelper
Imports MilerelGlobalData
Imports System.Linq
Imports MilerelGlobalData.GDCExtensions

Namespace GlobalDataCacheInfo

    ''' <summary>
    ''' Instances hold only values copied from the source records, so the cached lists are plain
    ''' serializable data with no link back to the collection that loaded them.
    ''' </summary>
    <Global.System.Serializable()>
    Public Class CachedARReceiptType

        ''' <summary>
        ''' Each property mirrors an ARReceiptType field of the same name and is filled in
        ''' UpdateList, so a new field needs a matching copy line there.
        ''' </summary>
        Public Property ActiveFlag As Boolean
        Public Property Availability As String
        Public Property CCLength As String
        Public Property CCStartDigits As String
        Public Property CreditCardReceiptFlag As Boolean
        Public Property CreditCardTypeCode As String
        Public Property DefaultForNewBatchFlag As Boolean
        Public Property Description As String
        Public Property DisplayOrder As Integer
        Public Property eCheckReceiptFlag As Boolean
        Public Property PaymentHandler As String
        Public Property ReceiptTypeCode As String
        Public Property ValidateCheckDigitFlag As Boolean
        Public Property WebDescription As String
        Public Property WebUsage As Integer
        Public Property DRATATIXAoReceipt As Boolean
        Public Property OrganizationId As String
        Public Property OrganizationUnitId As String

        ''' <summary>
        ''' One lock is shared by every organization and unit, so a load for one key makes loads for
        ''' other keys wait; only the two GetCachedData overloads take it.
        ''' </summary>
        Private Shared ReadOnly DataFillLock As New Object
        Private Shared ReadOnly _logger As Global.Milerel.Logging.Logger = Global.Milerel.Logging.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' For ids "A" and "B" the key is "GlobalDataCacheInfo.CachedARReceiptType.A.B"; a Nothing
        ''' id formats as an empty segment.
        ''' </summary>
        Private Shared Function GetCacheKey(organizationid As String, organizationunitid As String) As String
            Return String.Format("GlobalDataCacheInfo.CachedARReceiptType.{0}.{1}", _
            organizationid, _
            organizationunitid)
        End Function

        ''' <summary>
        ''' Both callers hold DataFillLock and have just seen the key missing, so this normally runs
        ''' once per key until the list is cleared.
        ''' </summary>
        Private Shared Sub FillData(context As BusinessContext, organizationid As String, organizationunitid As String)
            _logger.Debug(context, "Executing CachedARReceiptType.FillData")

            'create lists 
            Dim cacheList As New List(Of CachedARReceiptType)

            'get collection
            Dim oCollection As ARReceiptTypes = CType(GetCollectionReadOnly(context, Global.TIMSS.Enumerations.NamespaceEnum.AccountingInfo, "ARReceiptTypes"), ARReceiptTypes)

            'set filters
            oCollection.Filter.Add("OrganizationId", organizationid)
            ' The filters must be added before Fill, so only rows for this organization and unit
            ' are loaded.
            oCollection.Filter.Add("OrganizationUnitId", organizationunitid)

            'fill collection
            oCollection.Fill()
            _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

            'code to loop through collection and populate new object in cache list
            cacheList = CachedARReceiptType.UpdateList(cacheList, oCollection)

            'add cache list to the cache
            CacheManager.Provider.AddItem(GetCacheKey(organizationid, organizationunitid), cacheList)

            _logger.Debug(context, "Exiting CachedARReceiptType.FillData")
        End Sub

        ''' <summary>
        ''' Appends to the list it is given and returns that same instance; if the list is Nothing,
        ''' it returns Nothing without reading the collection.
        ''' </summary>
        Private Shared Function UpdateList(cacheList As List(Of CachedARReceiptType), oCollection As ARReceiptTypes) As List(Of CachedARReceiptType)

            _logger.Debug(oCollection.BusinessContext, "Executing CachedARReceiptType.UpdateList")

            Dim newCacheObj As CachedARReceiptType

            ' Skips the whole copy when there is no list to append to.
            If cacheList IsNot Nothing Then
                For Each obj As Global.Milerel.API.Generated.AccountingInfo.ARReceiptType In oCollection

                    'copy fields from collection to new object 
                    newCacheObj = New CachedARReceiptType
                    newCacheObj.ActiveFlag = obj.ActiveFlag
                    newCacheObj.Availability = obj.Availability
                    newCacheObj.CCLength = obj.CCLength
                    newCacheObj.CCStartDigits = obj.CCStartDigits
                    newCacheObj.CreditCardReceiptFlag = obj.CreditCardReceiptFlag
                    newCacheObj.CreditCardTypeCode = obj.CreditCardTypeCode
                    newCacheObj.DefaultForNewBatchFlag = obj.DefaultForNewBatchFlag
                    newCacheObj.Description = obj.Description
                    newCacheObj.DisplayOrder = obj.DisplayOrder
                    newCacheObj.eCheckReceiptFlag = obj.eCheckReceiptFlag
                    newCacheObj.PaymentHandler = obj.PaymentHandler
                    newCacheObj.ReceiptTypeCode = obj.ReceiptTypeCode
                    newCacheObj.ValidateCheckDigitFlag = obj.ValidateCheckDigitFlag
                    newCacheObj.WebDescription = obj.WebDescription
                    newCacheObj.WebUsage = obj.WebUsage
                    newCacheObj.DRATATIXAoReceipt = obj.DRATATIXAoReceipt
                    newCacheObj.OrganizationId = obj.OrganizationId
                    newCacheObj.OrganizationUnitId = obj.OrganizationUnitId
                    ' Items are appended in the order the collection yields them, not sorted by
                    ' DisplayOrder.
                    cacheList.Add(newCacheObj)

                Next
            End If

            Return cacheList

        End Function
        ''' <summary>
        ''' The first Exists check lets cache hits skip the lock; the second check, made inside the
        ''' lock, stops a thread that waited from loading the same key again after another thread
        ''' has filled it.
        ''' </summary>
        Public Shared Function GetCachedData(context As BusinessContext, organizationid As String, organizationunitid As String) As List(Of CachedARReceiptType)

            _logger.Debug(context, "Executing CachedARReceiptType.GetCachedData")
            If Not CacheManager.Provider.Exists(Of List(Of CachedARReceiptType))(GetCacheKey(organizationid, organizationunitid)) Then
                SyncLock DataFillLock
                    If Not CacheManager.Provider.Exists(Of List(Of CachedARReceiptType))(GetCacheKey(organizationid, organizationunitid)) Then
                        FillData(context, organizationid, organizationunitid)
                    End If
                End SyncLock
            End If
            Return CacheManager.Provider.GetItem(Of List(Of CachedARReceiptType))(GetCacheKey(organizationid, organizationunitid))

        End Function

        ''' <summary>
        ''' Returns single CachedARReceiptType object by Primary Key
        ''' </summary>
        ''' <param name="context"></param>
        ''' <param name="receipttypecode"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetCachedData(context As BusinessContext, organizationid As String, organizationunitid As String, receipttypecode As String) As CachedARReceiptType
            ' Unlike the list overload, this one treats a Nothing result from GetItem as a miss
            ' instead of calling Exists first.
            _logger.Debug(context, "Executing CachedARReceiptType.GetCachedData")
            Dim cacheList As List(Of CachedARReceiptType) = CacheManager.Provider.GetItem(Of List(Of CachedARReceiptType))(GetCacheKey(organizationid, organizationunitid))
            If cacheList Is Nothing Then
                SyncLock DataFillLock
                    If Not CacheManager.Provider.Exists(Of List(Of CachedARReceiptType))(GetCacheKey(organizationid, organizationunitid)) Then
                        FillData(context, organizationid, organizationunitid)
                    End If
                    ' The list is read while the lock is still held, so the search below uses the
                    ' list that was just found or loaded.
                    cacheList = CacheManager.Provider.GetItem(Of List(Of CachedARReceiptType))(GetCacheKey(organizationid, organizationunitid))
                End SyncLock
            End If

            Dim cacheObj As CachedARReceiptType
            ' All three fields are compared ignoring case, so a code of "visa" matches a cached
            ' "VISA"; the first match wins, and Nothing is returned when none matches.
            cacheObj = cacheList _
           .FirstOrDefault(Function(info) String.Equals(info.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso _
                                          String.Equals(info.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso _
                                          String.Equals(info.ReceiptTypeCode, receipttypecode, StringComparison.InvariantCultureIgnoreCase))

            Return cacheObj

        End Function


        ''' <summary>
        ''' Removes the whole list for this organization and unit; the next GetCachedData call loads
        ''' it again from the collection.
        ''' </summary>
        Public Shared Sub ClearCachedData(context As BusinessContext, organizationid As String, organizationunitid As String)
            _logger.Debug(context, "Executing CachedARReceiptType.ClearCachedData")
            CacheManager.Provider.RemoveItem(GetCacheKey(organizationid, organizationunitid))
        End Sub

        ''' <summary>
        ''' Reloads a single receipt type code without rereading the others; if no list is cached
        ''' yet, nothing happens and the next GetCachedData call loads a full list.
        ''' </summary>
        Public Shared Sub RefreshCachedData(context As BusinessContext, organizationid As String, organizationunitid As String, receipttypecode As String)

            _logger.Debug(context, "Entering CachedARReceiptType.RefreshCachedData")

            'get existing data
            Dim cacheList As List(Of CachedARReceiptType) = CacheManager.Provider.GetItem(Of List(Of CachedARReceiptType))(GetCacheKey(organizationid, organizationunitid))

            ' Refresh only patches an existing list and never creates a partial one holding just
            ' this code.
            If cacheList IsNot Nothing Then

                'initialize collection
                Dim oCollection As ARReceiptTypes = CType(GetCollectionReadOnly(context, Global.TIMSS.Enumerations.NamespaceEnum.AccountingInfo, "ARReceiptTypes"), ARReceiptTypes)

                'set filters
                oCollection.Filter.Add("OrganizationId", organizationid)
                oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
                ' The extra ReceiptTypeCode filter limits the read to one code; if it returns no
                ' rows, the code is simply dropped from the cached list.
                oCollection.Filter.Add("ReceiptTypeCode", receipttypecode)
                oCollection.Fill()
                _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

                'remove existing from cache
                cacheList = New List(Of CachedARReceiptType)(cacheList)
                ' Uses the same case-insensitive three-field match as the lookup, so every old
                ' entry for this code is removed before the fresh rows go in.
                cacheList.RemoveAll(Function(info) String.Equals(info.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso _
                                          String.Equals(info.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso _
                                          String.Equals(info.ReceiptTypeCode, receipttypecode, StringComparison.InvariantCultureIgnoreCase))

                'update cache with data from oCollection
                cacheList = UpdateList(cacheList, oCollection)

                'add updated cache list to the cache
                CacheManager.Provider.AddItem(GetCacheKey(organizationid, organizationunitid), cacheList)

            End If

            _logger.Debug(context, "Exiting CachedARReceiptType.RefreshCachedData")

        End Sub

    End Class

End Namespace
