Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
Imports System.Threading
Imports Milerel.API.Core
Imports Milerel.API.Generated.OrderInfo
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace GlobalDataCacheInfo
#Region "CachedOrderShippingMaster"

    ''' <summary>
    ''' Cache entry holding a plain-value copy of one shipping-method master record.
    ''' </summary>
    <Serializable()>
    Public Class CachedOrderShippingMaster

        'Create new instance of logger with current class name
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Property AvailableToWebFlag As Boolean
        Public Property CountryCode As String
        Public Property FixedShipFeeZeroLineCode As String
        Public Property InternationalOnly As Boolean
        Public Property OrganizationId As String
        Public Property OrganizationUnitId As String
        Public Property ShipViaCode As String
        Public Property VATDeliveryTermCode As String
        Public Property VATRateCode As String
        Public Property VATTaxableFlag As Boolean
        Public Property VATTransportModeCode As String

        'Lock object used to synchronize threads during retrieval of cache data
        Private Shared ReadOnly DataFillLock As New Object

        ''' <summary>
        ''' The whole set of records is stored as one list under this single key, shared by every
        ''' method here.
        ''' </summary>
        Private Shared Function GetCacheKey() As String

            Return "GlobalDataCacheInfo.CachedOrderShippingMaster"

        End Function

        Private Shared Sub FillData(ByVal context As BusinessContext)

            _logger.Debug(context, "Executing CachedOrderShippingMaster.FillData")

            'Set up collection
            Dim oCollection As OrderShippingMasters
            ' Starts as an empty list rather than Nothing so that UpdateList copies the rows into
            ' it.
            Dim oCacheCollection As New List(Of CachedOrderShippingMaster)

            'Set up collection
            oCollection = GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.Milerel, "OrderShippingMasters")

            'Fill collection
            oCollection.Fill()
            _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")

            'Update and return cache collection from collection
            oCacheCollection = UpdateList(oCacheCollection, oCollection)

            CacheManager.Provider.AddItem(GetCacheKey(), oCacheCollection)

            _logger.Debug(context, "Exiting CachedOrderShippingMaster.FillData")

        End Sub

        ''' <summary>
        ''' Appends copies to the given list without clearing it. A Nothing list is returned as
        ''' Nothing and nothing is copied. Each copy holds only strings and booleans, so the cached
        ''' list keeps no reference to the collection.
        ''' </summary>
        Private Shared Function UpdateList(ByVal cacheList As List(Of CachedOrderShippingMaster), _
                                                        ByVal oCollection As OrderShippingMasters) As List(Of CachedOrderShippingMaster)

            _logger.Debug(oCollection.BusinessContext, "Executing CachedOrderShippingMaster.UpdateList")

            If cacheList IsNot Nothing Then

                Dim cacheItem As CachedOrderShippingMaster
                For Each oDtl As OrderShippingMaster In oCollection

                    'Copy each item of the collection into a new cache item and add it to the list
                    cacheItem = New CachedOrderShippingMaster


                    cacheItem.AvailableToWebFlag = oDtl.AvailableToWebFlag
                    cacheItem.CountryCode = oDtl.CountryCode
                    cacheItem.FixedShipFeeZeroLineCode = oDtl.FixedShipFeeZeroLineCode
                    cacheItem.InternationalOnly = oDtl.InternationalOnly
                    cacheItem.OrganizationId = oDtl.OrganizationId
                    cacheItem.OrganizationUnitId = oDtl.OrganizationUnitId
                    cacheItem.ShipViaCode = oDtl.ShipViaCode
                    cacheItem.VATDeliveryTermCode = oDtl.VATDeliveryTermCode
                    cacheItem.VATRateCode = oDtl.VATRateCode
                    cacheItem.VATTaxableFlag = oDtl.VATTaxableFlag
                    cacheItem.VATTransportModeCode = oDtl.VATTransportModeCode

                    cacheList.Add(cacheItem)

                Next

            End If

            Return cacheList

        End Function

        Public Shared Function GetCachedData(ByVal context As BusinessContext) As List(Of CachedOrderShippingMaster)

            _logger.Debug(context, "Executing CachedOrderShippingMaster.GetCachedData")

            'While we are in this area, no other thread can come in as they all have to have this lock
            If CacheManager.Provider.Exists(Of List(Of CachedOrderShippingMaster))(GetCacheKey()) = False Then

                ' The second Exists check inside the lock stops threads that queued behind the
                ' first one from loading the data again after it is already cached.
                SyncLock DataFillLock

                    'Then if the cache is filled on the first thread, we want to test the cache again
                    'to see if it was filled so we don't execute the fill as many times as queued threads
                    'to access
                    If CacheManager.Provider.Exists(Of List(Of CachedOrderShippingMaster))(GetCacheKey()) = False Then

                        FillData(context)

                    End If

                End SyncLock

            End If

            Return CacheManager.Provider.GetItem(Of List(Of CachedOrderShippingMaster))(GetCacheKey())

        End Function

        ''' <summary>
        ''' Loads the cache first if it is missing, then looks up one entry by country,
        ''' organization, unit and ship-via code.
        ''' </summary>
        Public Shared Function GetCachedData(ByVal context As BusinessContext, ByVal countrycode As String, ByVal organizationid As String, ByVal organizationunitid As String, ByVal shipviacode As String) As CachedOrderShippingMaster

            _logger.Debug(context, "Executing CachedOrderShippingMaster.GetCachedData")

            'While we are in this area, no other thread can come in as they all have to have this lock
            Dim cacheList As List(Of CachedOrderShippingMaster) = CacheManager.Provider.GetItem(Of List(Of CachedOrderShippingMaster))(GetCacheKey())
            If cacheList Is Nothing Then

                SyncLock DataFillLock

                    'Then if the cache is filled on the first thread, we want to test the cache again
                    'to see if it was filled so we don't execute the fill as many times as queued threads
                    'to access
                    If CacheManager.Provider.Exists(Of List(Of CachedOrderShippingMaster))(GetCacheKey()) = False Then

                        FillData(context)

                    End If
                    cacheList = CacheManager.Provider.GetItem(Of List(Of CachedOrderShippingMaster))(GetCacheKey())

                End SyncLock

            End If

            ' Returns Nothing when no entry matches. All four keys are compared ignoring case, and
            ' two Nothing values count as equal, so a Nothing argument matches only entries whose
            ' field is also Nothing. If several entries share the same keys, the first one in list
            ' order is returned.
            Return cacheList _
            .FirstOrDefault(Function(x) (String.Equals(x.CountryCode, countrycode, StringComparison.InvariantCultureIgnoreCase)) _
            AndAlso (String.Equals(x.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase)) _
            AndAlso (String.Equals(x.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase)) _
            AndAlso (String.Equals(x.ShipViaCode, shipviacode, StringComparison.InvariantCultureIgnoreCase)))

        End Function

        ''' <summary>
        ''' After removal, the next GetCachedData call reloads all records.
        ''' </summary>
        Public Shared Sub ClearCachedData(ByVal context As BusinessContext)
            _logger.Debug(context, "Executing CachedOrderShippingMaster.ClearCachedData")

            CacheManager.Provider.RemoveItem(GetCacheKey())

        End Sub

        Public Shared Sub RefreshCachedData(ByVal context As BusinessContext, ByVal countrycode As String, ByVal organizationid As String, ByVal organizationunitid As String, ByVal shipviacode As String)
            _logger.Debug(context, "Entering CachedOrderShippingMaster.RefreshCachedData")

            Dim oactCol As OrderShippingMasters
            ' Only an already cached list is refreshed. If the cache is empty, nothing is loaded
            ' here, and the next GetCachedData call loads every record.
            Dim CacheList As List(Of CachedOrderShippingMaster) = CacheManager.Provider.GetItem(Of List(Of CachedOrderShippingMaster))(GetCacheKey())

            'Check to see if the list is in cache
            If (CacheList IsNot Nothing) Then

                'Set up collection
                oactCol = GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.Milerel, "OrderShippingMasters")
                oactCol.Filter.Add("CountryCode", countrycode)
                oactCol.Filter.Add("OrganizationId", organizationid)
                oactCol.Filter.Add("OrganizationUnitId", organizationunitid)
                oactCol.Filter.Add("ShipViaCode", shipviacode)

                'Fill collection
                oactCol.Fill()
                ' Matching entries are removed before the reloaded ones are appended. This keeps
                ' the old copies from sitting next to the new ones, and drops entries whose record
                ' no longer comes back from the filtered fill.
                _logger.Debug(context, $"Collection count after oCollection.Fill is {oactCol.Count}")

                'Remove cached items matching the given keys
                CacheList = New List(Of CachedOrderShippingMaster)(CacheList)
                CacheList.RemoveAll(Function(x) (String.Equals(x.CountryCode, countrycode, StringComparison.InvariantCultureIgnoreCase)) _
                AndAlso (String.Equals(x.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase)) _
                AndAlso (String.Equals(x.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase)) _
                AndAlso (String.Equals(x.ShipViaCode, shipviacode, StringComparison.InvariantCultureIgnoreCase)))


                'Update cached list with the reloaded items for these keys
                CacheList = UpdateList(CacheList, oactCol)

                ' The refreshed list is stored under the same key, so later lookups see the new
                ' entries.
                CacheManager.Provider.AddItem(GetCacheKey(), CacheList)

            End If

            _logger.Debug(context, "Exiting CachedOrderShippingMaster.RefreshCachedData")

        End Sub

    End Class
#End Region

End Namespace
