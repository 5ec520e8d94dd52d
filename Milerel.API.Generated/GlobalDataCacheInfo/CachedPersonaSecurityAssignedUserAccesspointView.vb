' Keeps, per organization, organization unit and user, a list of assigned access point rows in the
' global cache, as plain serializable copies of the PersonaSecurityAssignedUserAccesspointView
' business objects. Both GetCachedData overloads load the list on first use through FillData, then
' read it back from the cache provider. FillData queries the read-only collection and converts its
' rows with UpdateList. Loading is guarded by one shared lock with a second check inside it, so
' concurrent first requests for the same key run one query. RefreshCachedData patches one access
' point inside a list that is already cached, and ClearCachedData drops the whole entry so the
' next read reloads it.
Imports Milerel.API.Generated.PersonaSecurityInfo
Imports Milerel.Logging

Imports Milerel.Common.Core
Imports Milerel.Contract


Namespace GlobalDataCacheInfo

	''' <summary>
	''' Serializable lets instances pass through any cache provider that serializes stored values.
	''' Each instance holds only string copies of four view fields and no link to the business
	''' object it came from.
	''' </summary>
	<Serializable()> _
    Public Class CachedPersonaSecurityAssignedUserAccesspointView

        ' Property Variables
        Public Property Accesspoint As String
        ''' <summary>
        ''' OrganizationId, OrganizationUnitId and UserId are the three parts of the cache key.
        ''' Accesspoint is the extra field that the single-item lookup and the refresh match on.
        ''' </summary>
        Public Property OrganizationId As String
        Public Property OrganizationUnitId As String
        Public Property UserId As String


        ' SyncLock object for critical section of code
        Private Shared ReadOnly DataFillLock As New Object

        ' Logger for this class
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()


        ''' <summary>
        ''' Builds the key from the three ids in the given order, joined by dots; for organization
        ''' "A", unit "B" and user "U" the key ends in ".A.B.U". The values go in exactly as passed,
        ''' so ids that differ only in case give different keys, even though the list lookups below
        ''' compare without regard to case.
        ''' </summary>
        Private Shared Function GetCacheKey(organizationid As String, organizationunitid As String, userid As String) As String
            Return String.Format("GlobalDataCacheInfo.CachedPersonaSecurityAssignedUserAccesspointView.{0}.{1}.{2}", organizationid, organizationunitid, userid)
        End Function

        ''' <summary>
        ''' Runs one query for every access point of the given organization, unit and user, and
        ''' stores the result as a new list under the key. The public callers hold DataFillLock
        ''' around this call. When the query returns no rows, an empty list is still stored.
        ''' </summary>
        Private Shared Sub FillData(context As API.Core.BusinessContext, organizationid As String, organizationunitid As String, userid As String)
            _logger.Debug(context, "Executing CachedPersonaSecurityAssignedUserAccesspointView.FillData")
            Dim cachedList As New List(Of CachedPersonaSecurityAssignedUserAccesspointView)
            Dim oCollection = DirectCast([Global].GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.PersonaSecurityInfo, "PersonaSecurityAssignedUserAccesspointViewList"), PersonaSecurityAssignedUserAccesspointViewList)
            ' The three filters mirror the three key parts, so the stored list holds the rows that
            ' belong to that key.
            oCollection.Filter.Add("OrganizationId", organizationid)
            oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
            oCollection.Filter.Add("UserId", userid)
            oCollection.Fill()
            _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
            ' UpdateList appends to the list it is given and returns that same list, so the
            ' reassignment keeps the same reference.
            cachedList = UpdateList(cachedList, oCollection)
            [Global].CacheManager.Provider.AddItem(Of List(Of CachedPersonaSecurityAssignedUserAccesspointView))(GetCacheKey(organizationid, organizationunitid, userid), cachedList)
            _logger.Debug(context, "Exiting CachedPersonaSecurityAssignedUserAccesspointView.FillData")
        End Sub

        ''' <summary>
        ''' Copies each business object in the filled collection into a new cached instance, appends
        ''' it to cacheList, and returns cacheList itself. When cacheList is Nothing, the collection
        ''' is not read and Nothing is returned.
        ''' </summary>
        Private Shared Function UpdateList(cacheList As List(Of CachedPersonaSecurityAssignedUserAccesspointView), oCollection As PersonaSecurityAssignedUserAccesspointViewList) As List(Of CachedPersonaSecurityAssignedUserAccesspointView)
            _logger.Debug(oCollection.BusinessContext, "Executing CachedPersonaSecurityAssignedUserAccesspointView.UpdateList")
            If cacheList IsNot Nothing Then
                For Each oBo As PersonaSecurityAssignedUserAccesspointView In oCollection
                    Dim cachedItem = New CachedPersonaSecurityAssignedUserAccesspointView
                    cachedItem.Accesspoint = oBo.Accesspoint
                    cachedItem.OrganizationId = oBo.OrganizationId
                    cachedItem.OrganizationUnitId = oBo.OrganizationUnitId
                    cachedItem.UserId = oBo.UserId

                    cacheList.Add(cachedItem)
                Next
            End If
            Return cacheList
        End Function

        ''' <summary>
        ''' Double-checked load: the first Exists test skips the lock once the key is cached. The
        ''' second test, inside the lock, stops a thread that waited behind another filler from
        ''' querying again. One lock is shared by every key of this class, so fills for different
        ''' users also wait on each other.
        ''' </summary>
        Public Shared Function GetCachedData(context As API.Core.BusinessContext, organizationid As String, organizationunitid As String, userid As String) As List(Of CachedPersonaSecurityAssignedUserAccesspointView)
            _logger.Debug(context, "Executing CachedPersonaSecurityAssignedUserAccesspointView.GetCachedData")
            If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedPersonaSecurityAssignedUserAccesspointView))(GetCacheKey(organizationid, organizationunitid, userid)) Then
                SyncLock DataFillLock
                    If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedPersonaSecurityAssignedUserAccesspointView))(GetCacheKey(organizationid, organizationunitid, userid)) Then
                        FillData(context, organizationid, organizationunitid, userid)
                    End If
                End SyncLock
            End If

            ' The read happens after the lock is released, so it returns whatever the provider
            ' holds for the key at that moment.
            Return [Global].CacheManager.Provider.GetItem(Of List(Of CachedPersonaSecurityAssignedUserAccesspointView))(GetCacheKey(organizationid, organizationunitid, userid))
        End Function

        ''' <summary>
        ''' Returns the one cached row whose three ids and access point all match, or Nothing if the
        ''' loaded list has no such row. When the key is absent, the list is first loaded under the
        ''' lock.
        ''' </summary>
        Public Shared Function GetCachedData(context As API.Core.BusinessContext, organizationid As String, organizationunitid As String, userid As String, accesspoint As String) As CachedPersonaSecurityAssignedUserAccesspointView
            _logger.Debug(context, "Executing CachedPersonaSecurityAssignedUserAccesspointView.GetCachedData")
            Dim cacheList As List(Of CachedPersonaSecurityAssignedUserAccesspointView) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedPersonaSecurityAssignedUserAccesspointView))(GetCacheKey(organizationid, organizationunitid, userid))
            If cacheList Is Nothing Then
                SyncLock DataFillLock
                    If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedPersonaSecurityAssignedUserAccesspointView))(GetCacheKey(organizationid, organizationunitid, userid)) Then
                        FillData(context, organizationid, organizationunitid, userid)
                    End If
                    ' Reading again inside the lock picks up the list that was just stored, either
                    ' by FillData here or by the thread that filled it first.
                    cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedPersonaSecurityAssignedUserAccesspointView))(GetCacheKey(organizationid, organizationunitid, userid))
                End SyncLock
            End If

            ' Matching uses invariant culture and ignores case, so an access point passed as "abc"
            ' finds a row stored as "ABC". FirstOrDefault returns the first match in list order.
            Return cacheList.FirstOrDefault(Function(obj) String.Equals(obj.UserId, userid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(obj.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(obj.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(obj.Accesspoint, accesspoint, StringComparison.InvariantCultureIgnoreCase))
        End Function

        ''' <summary>
        ''' After the entry is removed, the next GetCachedData call runs FillData again for these
        ''' three ids.
        ''' </summary>
        Public Shared Sub ClearCachedData(context As API.Core.BusinessContext, organizationid As String, organizationunitid As String, userid As String)
            _logger.Debug(context, "Executing CachedPersonaSecurityAssignedUserAccesspointView.ClearCachedData")
            [Global].CacheManager.Provider.RemoveItem(GetCacheKey(organizationid, organizationunitid, userid))
        End Sub

        ''' <summary>
        ''' Replaces the rows for one access point inside a list that is already cached. When the
        ''' key is not cached, nothing is queried, and the next GetCachedData call loads the full
        ''' list.
        ''' </summary>
        Public Shared Sub RefreshCachedData(context As API.Core.BusinessContext, organizationid As String, organizationunitid As String, userid As String, accesspoint As String)
            _logger.Debug(context, "Entering CachedPersonaSecurityAssignedUserAccesspointView.RefreshCachedData")
            Dim cachedList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedPersonaSecurityAssignedUserAccesspointView))(GetCacheKey(organizationid, organizationunitid, userid))
            If cachedList IsNot Nothing Then
                Dim oCollection = DirectCast([Global].GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.PersonaSecurityInfo, "PersonaSecurityAssignedUserAccesspointViewList"), PersonaSecurityAssignedUserAccesspointViewList)
                oCollection.Filter.Add("UserId", userid)
                oCollection.Filter.Add("OrganizationId", organizationid)
                oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
                ' The extra Accesspoint filter narrows the query to the rows being replaced,
                ' unlike FillData, which loads every access point.
                oCollection.Filter.Add("Accesspoint", accesspoint)
                oCollection.Fill()
                _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
                ' The removal works on a copy, so a list already handed to other callers does not
                ' change under them; the copy is what gets stored back.
                cachedList = New List(Of CachedPersonaSecurityAssignedUserAccesspointView)(cachedList)
                ' Example: the cached list holds rows for access points X and Y, and the refresh
                ' is for Y. The Y row is removed here and the rows just queried for Y are
                ' appended, leaving X untouched. If Y no longer exists in the source, it simply
                ' drops out.
                cachedList.RemoveAll(Function(obj) String.Equals(obj.UserId, userid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(obj.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(obj.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(obj.Accesspoint, accesspoint, StringComparison.InvariantCultureIgnoreCase))
                cachedList = UpdateList(cachedList, oCollection)
                ' Writes the patched copy back under the same key, where both GetCachedData
                ' overloads read it.
                [Global].CacheManager.Provider.AddItem(Of List(Of CachedPersonaSecurityAssignedUserAccesspointView))(GetCacheKey(organizationid, organizationunitid, userid), cachedList)
            End If
            _logger.Debug(context, "Exiting CachedPersonaSecurityAssignedUserAccesspointView.RefreshCachedData")
        End Sub


    End Class
End Namespace
