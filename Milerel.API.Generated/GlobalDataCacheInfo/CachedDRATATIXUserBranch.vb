' Keeps lists of DRATATIX user branch rows in the shared cache provider, one list per user,
' organization and organization unit, loaded on demand from the read-only DRATATIXUserBranches
' collection. GetCachedData fills a missing list under a lock, and its group overload then picks
' one row by user and group. UpdateList is the single place where collection rows become cacheable
' objects. ClearCachedData drops a whole list, while RefreshCachedData reloads just one user's
' group rows inside a list that is already cached.
Imports System.Runtime.Caching
Imports Milerel.API.Core
Imports System.Linq
Imports Milerel.Common.Core
Imports TIMSS
Namespace GlobalDataCacheInfo
<Serializable()>
Public Class CachedDRATATIXUserBranch

''' <summary>
''' These properties are copied one-to-one from each collection row in UpdateList, so a new column
''' needs a property here and an assignment there.
''' </summary>
Public Property ActiveFlag As Boolean
Public Property DRATATIXAutoCreateBatch As Boolean
Public Property DRATATIXBranch As String
Public Property GroupDescription As String
Public Property GroupId As String
Public Property GroupName As String
Public Property PublishScreensFlag As Boolean
Public Property UseApplicationDesignerFlag As Boolean
Public Property UseDbDesignerFlag As Boolean
Public Property UseDebugToolsFlag As Boolean
Public Property UseStyleDesignerFlag As Boolean
Public Property UseToolbarDesignerFlag As Boolean
Public Property UseWebDesignerFlag As Boolean
Public Property UserId As String
Public Property OrganizationId As String
Public Property OrganizationUnitId As String

''' <summary>
''' One lock is shared by every cache key, so fills for different users also wait on each other. It
''' guards only the two fill paths, not ClearCachedData or RefreshCachedData.
''' </summary>
Private Shared ReadOnly DataFillLock As New Object
Private Shared ReadOnly _logger as Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

Private Shared Function GetCacheKey(ByVal userid as String, ByVal organizationid as String, ByVal organizationunitid as String) as String
	' Ids are inserted as given. Ids "U1", "O1" and "OU1" give
	' "GlobalDataCacheInfo.CachedDRATATIXUserBranch.U1.O1.OU1". "u1" yields a different key from "U1",
	' although row matching ignores case.
	return String.Format("GlobalDataCacheInfo.CachedDRATATIXUserBranch.{0}.{1}.{2}", userid, organizationid, organizationunitid)
End Function
''' <summary>
''' Queries rows matching all three ids and stores the converted list under their key. An empty
''' result still stores an empty list rather than nothing.
''' </summary>
Private Shared Sub FillData(context as BusinessContext, ByVal userid as String, ByVal organizationid as String, ByVal organizationunitid as String)
	_logger.Debug(context, "Executing CachedDRATATIXUserBranch.FillData")
	Dim oCollection as API.Generated.CommunityInfo.DRATATIXUserBranches
	Dim oList as New List(Of CachedDRATATIXUserBranch)
	oCollection = [Global].GetCollectionReadOnly(context, Enumerations.NamespaceEnum.CommunityInfo, "DRATATIXUserBranches")
	oCollection.Filter.Add("UserId", userid)
	oCollection.Filter.Add("OrganizationId", organizationid)
	oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
	oCollection.Fill()
	_logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
	' UpdateList appends to the fresh empty list and returns that same instance, which is what
	' gets cached.
	oList = UpdateList(oList, oCollection)
	[Global].CacheManager.Provider.AddItem(Of List(Of CachedDRATATIXUserBranch))(GetCacheKey(userid, organizationid, organizationunitid), oList)
	_logger.Debug(context, "Exiting CachedDRATATIXUserBranch.FillData")
End Sub

''' <summary>
''' Appends one new object per collection row, in collection order, and returns the list it was
''' given. Existing entries are left as they are. If cacheList is Nothing, the collection is never
''' read and Nothing comes back.
''' </summary>
Private Shared Function UpdateList(ByVal cacheList As List(Of CachedDRATATIXUserBranch), ByVal oCollection As API.Generated.CommunityInfo.DRATATIXUserBranches) As List(Of CachedDRATATIXUserBranch)
	_logger.Debug(oCollection.BusinessContext, "Executing CachedDRATATIXUserBranch.UpdateList")
	Dim oCachedDRATATIXUserBranch As CachedDRATATIXUserBranch
	If cacheList IsNot Nothing Then
		For Each item As API.Generated.CommunityInfo.DRATATIXUserBranch In oCollection
			oCachedDRATATIXUserBranch = New CachedDRATATIXUserBranch()
					oCachedDRATATIXUserBranch.ActiveFlag = item.ActiveFlag
						oCachedDRATATIXUserBranch.DRATATIXAutoCreateBatch = item.DRATATIXAutoCreateBatch
						oCachedDRATATIXUserBranch.DRATATIXBranch = item.DRATATIXBranch
						oCachedDRATATIXUserBranch.GroupDescription = item.GroupDescription
						oCachedDRATATIXUserBranch.GroupId = item.GroupId
						oCachedDRATATIXUserBranch.GroupName = item.GroupName
						oCachedDRATATIXUserBranch.PublishScreensFlag = item.PublishScreensFlag
						oCachedDRATATIXUserBranch.UseApplicationDesignerFlag = item.UseApplicationDesignerFlag
						oCachedDRATATIXUserBranch.UseDbDesignerFlag = item.UseDbDesignerFlag
						oCachedDRATATIXUserBranch.UseDebugToolsFlag = item.UseDebugToolsFlag
						oCachedDRATATIXUserBranch.UseStyleDesignerFlag = item.UseStyleDesignerFlag
						oCachedDRATATIXUserBranch.UseToolbarDesignerFlag = item.UseToolbarDesignerFlag
						oCachedDRATATIXUserBranch.UseWebDesignerFlag = item.UseWebDesignerFlag
						oCachedDRATATIXUserBranch.UserId = item.UserId
						oCachedDRATATIXUserBranch.OrganizationId = item.OrganizationId
						oCachedDRATATIXUserBranch.OrganizationUnitId = item.OrganizationUnitId
			cacheList.Add(oCachedDRATATIXUserBranch)
		Next
	End If
	Return cacheList
End Function

Public Shared Function GetCachedData(context as BusinessContext, ByVal userid as String, ByVal organizationid as String, ByVal organizationunitid as String) as List(Of CachedDRATATIXUserBranch)
	_logger.Debug(context, "Executing CachedDRATATIXUserBranch.GetCachedData")
	' The first check runs without the lock so a warm cache costs no locking. The second check
	' inside the lock stops two threads that both missed from filling the same key twice.
	If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedDRATATIXUserBranch))(GetCacheKey(userid, organizationid, organizationunitid)) Then
		SyncLock DataFillLock
			If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedDRATATIXUserBranch))(GetCacheKey(userid, organizationid, organizationunitid)) Then
				FillData(context, userid, organizationid, organizationunitid)
			End If
		End SyncLock
	End If
	Return [Global].CacheManager.Provider.GetItem(Of List (Of CachedDRATATIXUserBranch))(GetCacheKey(userid, organizationid, organizationunitid))
End Function
Public Shared Function GetCachedData(context as BusinessContext, ByVal userid as String, ByVal organizationid as String, ByVal organizationunitid as String, ByVal groupid as String) as CachedDRATATIXUserBranch
	_logger.Debug(context, "Executing CachedDRATATIXUserBranch.GetCachedData")
	' The list is read directly rather than checked with Exists, so a warm cache needs one
	' provider call.
	Dim cacheList As List(Of CachedDRATATIXUserBranch) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedDRATATIXUserBranch))(GetCacheKey(userid, organizationid, organizationunitid))
	If cacheList Is Nothing Then
		SyncLock DataFillLock
			If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedDRATATIXUserBranch))(GetCacheKey(userid, organizationid, organizationunitid)) Then
				FillData(context, userid, organizationid, organizationunitid)
			End If
			' Re-reading inside the lock picks up a list that another thread stored while this one
			' waited.
			cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedDRATATIXUserBranch))(GetCacheKey(userid, organizationid, organizationunitid))
		End SyncLock
	End If
	' Returns the first row whose UserId and GroupId equal the arguments ignoring case, or
	' Nothing. With cached rows (U1,G1) and (U1,G2), groupid "g2" returns the second row.
	Return cacheList.FirstOrDefault(Function(cachedata as CachedDRATATIXUserBranch) string.Equals(cachedata.UserId, userid, StringComparison.InvariantCultureIgnoreCase) AndAlso string.Equals(cachedata.GroupId, groupid, StringComparison.InvariantCultureIgnoreCase))
End Function
Public Shared Sub ClearCachedData(context as BusinessContext, ByVal userid as String, ByVal organizationid as String, ByVal organizationunitid as String)
	_logger.Debug(context, "Executing CachedDRATATIXUserBranch.ClearCachedData")
	' After removal, the next GetCachedData call for the same ids queries the collection again.
	[Global].CacheManager.Provider.RemoveItem(GetCacheKey(userid, organizationid, organizationunitid))
End Sub

Public Shared Sub RefreshCachedData(context AS BusinessContext, ByVal userid as String, ByVal organizationid as String, ByVal organizationunitid as String, ByVal groupid as String)
_logger.Debug(context, "Entering CachedDRATATIXUserBranch.RefreshCachedData")
	' When nothing is cached for these ids, the refresh does nothing. A later GetCachedData then
	' loads the full list anyway.
	Dim oCachedData as List(Of CachedDRATATIXUserBranch) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedDRATATIXUserBranch))(GetCacheKey(userid, organizationid, organizationunitid))
	If oCachedData IsNot Nothing Then
		Dim oCollection as API.Generated.CommunityInfo.DRATATIXUserBranches = [Global].GetCollectionReadOnly(context, Enumerations.NamespaceEnum.CommunityInfo, "DRATATIXUserBranches")
		oCollection.Filter.Add("UserId", userid)
		' Adding GroupId narrows the query to the one user and group being refreshed.
		oCollection.Filter.Add("GroupId", groupid)
		oCollection.Filter.Add("OrganizationId", organizationid)
		oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
		oCollection.Fill()
		_logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))
		' The refresh edits a copy, so callers still holding the previously returned list see
		' neither the removal nor the additions.
		oCachedData = New List(Of CachedDRATATIXUserBranch)(oCachedData)
		' Rows for the same user in other groups stay. Starting from (U1,G1),(U1,G2), refreshing
		' G1 leaves (U1,G2) and then appends the reloaded G1 rows after it.
		oCachedData.RemoveAll(Function(m) string.Equals(m.UserId, userid, StringComparison.InvariantCultureIgnoreCase) AndAlso string.Equals(m.GroupId, groupid, StringComparison.InvariantCultureIgnoreCase))
		oCachedData = UpdateList(oCachedData, oCollection)
		' The edited copy replaces the cached list under the same key.
		[Global].CacheManager.Provider.AddItem(Of List(Of CachedDRATATIXUserBranch))(GetCacheKey(userid, organizationid, organizationunitid), oCachedData)
	End If
	_logger.Debug(context, "Exiting CachedDRATATIXUserBranch.RefreshCachedData")
End Sub

End Class
End Namespace
