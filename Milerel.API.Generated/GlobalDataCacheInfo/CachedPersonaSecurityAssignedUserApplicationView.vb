' Keeps, per organization, organization unit, application type and user, a list of assigned
' application and permission rows in the global cache, as plain serializable copies of
' PersonaSecurityAssignedUserApplicationView business objects. Reads go through the two
' GetCachedData overloads. On a miss, they call FillData under a shared lock, and FillData queries
' the read-only collection with four filters and converts the rows through UpdateList. The
' single-row overload then picks one application and permission pair out of that list.
' RefreshCachedData re-queries one application and permission pair and splices it into a copy of
' the cached list, while ClearCachedData removes the entry so the next read reloads it.
Imports Milerel.API.Generated.PersonaSecurityInfo
Imports Milerel.Logging

Imports Milerel.Common.Core
Imports Milerel.Contract


Namespace GlobalDataCacheInfo

	''' <summary>
	''' Serializable lets instances pass through any cache provider that serializes stored values.
	''' Each instance carries only string copies of the nine view fields.
	''' </summary>
	<Serializable()> _
    Public Class CachedPersonaSecurityAssignedUserApplicationView

        ' Property Variables
        Public Property Application As String
        ''' <summary>
        ''' Descriptions are copied along with the codes, so callers can show application, type and
        ''' permission text without touching the business objects.
        ''' </summary>
        Public Property ApplicationDescription As String
        Public Property ApplicationTypeDescription As String
        Public Property PermissionCode As String
        Public Property PermissionDescription As String
        ''' <summary>
        ''' OrganizationId, OrganizationUnitId, ApplicationTypeCode and UserId form the cache key.
        ''' Application and PermissionCode are the extra fields that the single-row lookup and the
        ''' refresh match on.
        ''' </summary>
        Public Property OrganizationId As String
        Public Property OrganizationUnitId As String
        Public Property ApplicationTypeCode As String
        Public Property UserId As String


        ' SyncLock object for critical section of code
        Private Shared ReadOnly DataFillLock As New Object

        ' Logger for this class
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()


        ''' <summary>
        ''' Joins the four values with dots in the order organization, unit, application type, user.
        ''' For "A", "B", "T" and "U" the key ends in ".A.B.T.U". Values are inserted as passed, so
        ''' a change of case gives a different key, even though row matching below ignores case.
        ''' Swapping two arguments produces a different key and a different list.
        ''' </summary>
        Private Shared Function GetCacheKey(organizationid As String, organizationunitid As String, applicationtypecode As String, userid As String) As String
            Return String.Format("GlobalDataCacheInfo.CachedPersonaSecurityAssignedUserApplicationView.{0}.{1}.{2}.{3}", organizationid, organizationunitid, applicationtypecode, userid)
        End Function

        ''' <summary>
        ''' Loads every row for one organization, unit, application type and user in a single query
        ''' and stores the converted list under the matching key. It is called only from inside
        ''' DataFillLock. An empty result is still stored as an empty list.
        ''' </summary>
        Private Shared Sub FillData(context As API.Core.BusinessContext, organizationid As String, organizationunitid As String, applicationtypecode As String, userid As String)
            _logger.Debug(context, "Executing CachedPersonaSecurityAssignedUserApplicationView.FillData")
            Dim cachedList As New List(Of CachedPersonaSecurityAssignedUserApplicationView)
            Dim oCollection = DirectCast([Global].GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.PersonaSecurityInfo, "PersonaSecurityAssignedUserApplicationViewList"), PersonaSecurityAssignedUserApplicationViewList)
            ' The filter set matches the key parts one for one, so each cached list holds the rows
            ' for its own key.
            oCollection.Filter.Add("OrganizationId", organizationid)
            oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
            oCollection.Filter.Add("ApplicationTypeCode", applicationtypecode)
            oCollection.Filter.Add("UserId", userid)
            oCollection.Fill()
            _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
            ' UpdateList returns the same list it was given, now holding one cached copy per row
            ' in the filled collection.
            cachedList = UpdateList(cachedList, oCollection)
            ' The list is stored under the key built from the same four arguments that were used
            ' for filtering, so GetCachedData finds it with the same arguments.
            [Global].CacheManager.Provider.AddItem(Of List(Of CachedPersonaSecurityAssignedUserApplicationView))(GetCacheKey(organizationid, organizationunitid, applicationtypecode, userid), cachedList)
            _logger.Debug(context, "Exiting CachedPersonaSecurityAssignedUserApplicationView.FillData")
        End Sub

        ''' <summary>
        ''' Creates one cached instance per business object, copies all nine fields, appends it to
        ''' cacheList and returns cacheList. When cacheList is Nothing, no rows are read and Nothing
        ''' comes back.
        ''' </summary>
        Private Shared Function UpdateList(cacheList As List(Of CachedPersonaSecurityAssignedUserApplicationView), oCollection As PersonaSecurityAssignedUserApplicationViewList) As List(Of CachedPersonaSecurityAssignedUserApplicationView)
            _logger.Debug(oCollection.BusinessContext, "Executing CachedPersonaSecurityAssignedUserApplicationView.UpdateList")
            If cacheList IsNot Nothing Then
                For Each oBo As PersonaSecurityAssignedUserApplicationView In oCollection
                    Dim cachedItem = New CachedPersonaSecurityAssignedUserApplicationView
                    cachedItem.Application = oBo.Application
                    cachedItem.ApplicationDescription = oBo.ApplicationDescription
                    cachedItem.ApplicationTypeDescription = oBo.ApplicationTypeDescription
                    cachedItem.PermissionCode = oBo.PermissionCode
                    cachedItem.PermissionDescription = oBo.PermissionDescription
                    cachedItem.OrganizationId = oBo.OrganizationId
                    cachedItem.OrganizationUnitId = oBo.OrganizationUnitId
                    cachedItem.ApplicationTypeCode = oBo.ApplicationTypeCode
                    cachedItem.UserId = oBo.UserId

                    cacheList.Add(cachedItem)
                Next
            End If
            Return cacheList
        End Function

        ''' <summary>
        ''' Checks for the key without the lock first so cached reads do not wait. It then checks
        ''' again inside the lock, because another thread may have filled the key while this one
        ''' waited. The lock is shared across all keys of this class, so fills for different users
        ''' run one after another.
        ''' </summary>
        Public Shared Function GetCachedData(context As API.Core.BusinessContext, organizationid As String, organizationunitid As String, applicationtypecode As String, userid As String) As List(Of CachedPersonaSecurityAssignedUserApplicationView)
            _logger.Debug(context, "Executing CachedPersonaSecurityAssignedUserApplicationView.GetCachedData")
            If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedPersonaSecurityAssignedUserApplicationView))(GetCacheKey(organizationid, organizationunitid, applicationtypecode, userid)) Then
                SyncLock DataFillLock
                    If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedPersonaSecurityAssignedUserApplicationView))(GetCacheKey(organizationid, organizationunitid, applicationtypecode, userid)) Then
                        FillData(context, organizationid, organizationunitid, applicationtypecode, userid)
                    End If
                End SyncLock
            End If

            ' The final read is outside the lock and returns what the provider holds for the key
            ' at that point.
            Return [Global].CacheManager.Provider.GetItem(Of List(Of CachedPersonaSecurityAssignedUserApplicationView))(GetCacheKey(organizationid, organizationunitid, applicationtypecode, userid))
        End Function

        ''' <summary>
        ''' Returns the row matching all six values, or Nothing when the list for the four key
        ''' values has no such application and permission pair. A missing list is loaded under the
        ''' lock before the search.
        ''' </summary>
        Public Shared Function GetCachedData(context As API.Core.BusinessContext, organizationid As String, organizationunitid As String, applicationtypecode As String, userid As String, application As String, permissioncode As String) As CachedPersonaSecurityAssignedUserApplicationView
            _logger.Debug(context, "Executing CachedPersonaSecurityAssignedUserApplicationView.GetCachedData")
            Dim cacheList As List(Of CachedPersonaSecurityAssignedUserApplicationView) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedPersonaSecurityAssignedUserApplicationView))(GetCacheKey(organizationid, organizationunitid, applicationtypecode, userid))
            If cacheList Is Nothing Then
                SyncLock DataFillLock
                    If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedPersonaSecurityAssignedUserApplicationView))(GetCacheKey(organizationid, organizationunitid, applicationtypecode, userid)) Then
                        FillData(context, organizationid, organizationunitid, applicationtypecode, userid)
                    End If
                    ' Re-reading inside the lock picks up the list stored by FillData or by the
                    ' thread that filled it first.
                    cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedPersonaSecurityAssignedUserApplicationView))(GetCacheKey(organizationid, organizationunitid, applicationtypecode, userid))
                End SyncLock
            End If

            ' All six comparisons use invariant culture and ignore case. For example, application
            ' "app1" with permission "read" matches a row stored as "APP1" and "READ". When
            ' several rows match, FirstOrDefault returns the earliest one in the list.
            Return cacheList.FirstOrDefault(Function(obj) String.Equals(obj.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(obj.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(obj.ApplicationTypeCode, applicationtypecode, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(obj.UserId, userid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(obj.Application, application, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(obj.PermissionCode, permissioncode, StringComparison.InvariantCultureIgnoreCase))
        End Function

        ''' <summary>
        ''' Removing the entry forces the next GetCachedData call for these four values to run
        ''' FillData again.
        ''' </summary>
        Public Shared Sub ClearCachedData(context As API.Core.BusinessContext, organizationid As String, organizationunitid As String, applicationtypecode As String, userid As String)
            _logger.Debug(context, "Executing CachedPersonaSecurityAssignedUserApplicationView.ClearCachedData")
            [Global].CacheManager.Provider.RemoveItem(GetCacheKey(organizationid, organizationunitid, applicationtypecode, userid))
        End Sub

        ''' <summary>
        ''' Updates one application and permission pair inside a cached list. When the list for the
        ''' key is not cached, nothing is queried, since the next GetCachedData call loads
        ''' everything anyway.
        ''' </summary>
        Public Shared Sub RefreshCachedData(context As API.Core.BusinessContext, organizationid As String, organizationunitid As String, applicationtypecode As String, userid As String, application As String, permissioncode As String)
            _logger.Debug(context, "Entering CachedPersonaSecurityAssignedUserApplicationView.RefreshCachedData")
            Dim cachedList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedPersonaSecurityAssignedUserApplicationView))(GetCacheKey(organizationid, organizationunitid, applicationtypecode, userid))
            If cachedList IsNot Nothing Then
                Dim oCollection = DirectCast([Global].GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.PersonaSecurityInfo, "PersonaSecurityAssignedUserApplicationViewList"), PersonaSecurityAssignedUserApplicationViewList)
                oCollection.Filter.Add("OrganizationId", organizationid)
                oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
                oCollection.Filter.Add("ApplicationTypeCode", applicationtypecode)
                oCollection.Filter.Add("UserId", userid)
                ' Application and PermissionCode narrow the query to the rows being replaced,
                ' unlike FillData, which loads every pair for the key.
                oCollection.Filter.Add("Application", application)
                oCollection.Filter.Add("PermissionCode", permissioncode)
                oCollection.Fill()
                _logger.Debug(context, $"Collection count after oCollection.Fill is {oCollection.Count}")
                ' The edits go to a copy, so a list already returned to other callers stays as it
                ' was, and only the copy is stored back.
                cachedList = New List(Of CachedPersonaSecurityAssignedUserApplicationView)(cachedList)
                ' Example: the cached list holds rows for App1 with READ and App1 with WRITE, and
                ' the refresh is for App1 with WRITE. Only the WRITE row is removed, the freshly
                ' queried WRITE rows are appended after the READ row, and if the pair no longer
                ' exists in the source, it simply drops out.
                cachedList.RemoveAll(Function(obj) String.Equals(obj.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(obj.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(obj.ApplicationTypeCode, applicationtypecode, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(obj.UserId, userid, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(obj.Application, application, StringComparison.InvariantCultureIgnoreCase) AndAlso String.Equals(obj.PermissionCode, permissioncode, StringComparison.InvariantCultureIgnoreCase))
                cachedList = UpdateList(cachedList, oCollection)
                ' Writes the patched copy back under the same key, where both GetCachedData
                ' overloads read it.
                [Global].CacheManager.Provider.AddItem(Of List(Of CachedPersonaSecurityAssignedUserApplicationView))(GetCacheKey(organizationid, organizationunitid, applicationtypecode, userid), cachedList)
            End If
            _logger.Debug(context, "Exiting CachedPersonaSecurityAssignedUserApplicationView.RefreshCachedData")
        End Sub


    End Class
End Namespace
