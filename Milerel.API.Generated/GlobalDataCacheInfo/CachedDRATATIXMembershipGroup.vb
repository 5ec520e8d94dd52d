' Keeps one in-memory list of all membership group rows, for every organization and unit, in the
' shared cache provider under a single fixed key. GetCachedData fills the list on first use
' through FillData. FillData reads the whole collection and has UpdateList copy each row into a
' detached CachedDRATATIXMembershipGroup. The overload taking organization, unit and member group
' searches that list for one entry. ClearCachedData drops the whole list, and RefreshCachedData
' reloads only one group's rows in a list that is already cached.
Imports Milerel.API.Core
Imports TIMSSE = TIMSS.Enumerations
Imports Milerel.API.Generated.MembershipInfo
Imports Milerel.Logging

Namespace GlobalDataCacheInfo
    ''' <summary>
    ''' Serializable so that a cache provider which serializes its items can store lists of these
    ''' objects.
    ''' </summary>
    <Serializable>
    Public Class CachedDRATATIXMembershipGroup
        ''' <summary>
        ''' Each property is copied from the matching column in UpdateList; the cached object is
        ''' built fresh and keeps no link to the source row.
        ''' </summary>
        Public Property ActiveFlag As System.Boolean
        Public Property DefaultEndMask As System.String
        Public Property DefaultGraceMonths As System.Int32
        Public Property DefaultProrateAmountFlag As System.Boolean
        Public Property DefaultStartMask As System.String
        Public Property Description As System.String
        Public Property EndDateChngFlag As System.Boolean
        Public Property IncludeInMemberCountsFlag As System.Boolean
        Public Property MemberGroup As System.String
        Public Property OrganizationId As System.String
        Public Property OrganizationUnitId As System.String
        Public Property PrimaryFlag As System.Boolean
        Public Property ProrationIntervalCode As System.String
        Public Property StartDateChngFlag As System.Boolean

        ''' <summary>
        ''' Guards the one-time load. With a single key there is only one list to fill, so this lock
        ''' makes every first load of it wait its turn.
        ''' </summary>
        Private Shared ReadOnly DataFillLock As New Object()
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' A fixed key with no ids, so one list serves every organization and unit, and clearing it
        ''' affects all of them.
        ''' </summary>
        Private Shared Function GetCacheKey() As String
            ' return the cache key that can be used to identify items in the cache
            Return "GlobalDataCacheInfo.CachedDRATATIXMembershipGroup"
        End Function

        ''' <summary>
        ''' Reads the whole table with no filter, unlike the refresh path, so the list holds every
        ''' organization's groups. Callers enter only under DataFillLock after confirming the key is
        ''' absent.
        ''' </summary>
        Private Shared Sub FillData(ByVal context As BusinessContext)
            _logger.Debug(context, "Executing CachedDRATATIXMembershipGroup.FillData")

            ' create and fill objects for caching
            Dim oCollection As MembershipGroups
            ' Passed in empty so that UpdateList, which skips a Nothing list, has a list to fill;
            ' when there are no rows, an empty list is still stored.
            Dim cachedlist As New List(Of CachedDRATATIXMembershipGroup)

            ' fill the object collection from the database
            oCollection = [Global].GetCollectionReadOnly(context, TIMSSE.NamespaceEnum.MembershipInfo, "MembershipGroups")
            oCollection.Fill()
            _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

            ' update the cached list
            cachedlist = UpdateList(cachedlist, oCollection)

            [Global].CacheManager.Provider.AddItem(Of List(Of CachedDRATATIXMembershipGroup))(GetCacheKey(), cachedlist)

            _logger.Debug(context, "Exiting CachedDRATATIXMembershipGroup.FillData")
        End Sub

        ''' <summary>
        ''' Appends a fresh copy of every row in oCollection to cacheList and returns the same list
        ''' without removing existing entries. A group appears twice unless the caller removed its
        ''' rows first. A Nothing list yields Nothing.
        ''' </summary>
        Private Shared Function UpdateList(ByVal cacheList As List(Of CachedDRATATIXMembershipGroup), ByVal oCollection As MembershipGroups) As List(Of CachedDRATATIXMembershipGroup)
            _logger.Debug(oCollection.BusinessContext, "Executing CachedDRATATIXMembershipGroup.UpdateList")

            If cacheList IsNot Nothing Then
                Dim cached As CachedDRATATIXMembershipGroup

                For Each MembershipGroup As MembershipGroup In oCollection
                    cached = New CachedDRATATIXMembershipGroup()
                    cached.ActiveFlag = MembershipGroup.ActiveFlag
                    cached.DefaultEndMask = MembershipGroup.DefaultEndMask
                    cached.DefaultGraceMonths = MembershipGroup.DefaultGraceMonths
                    cached.DefaultProrateAmountFlag = MembershipGroup.DefaultProrateAmountFlag
                    cached.DefaultStartMask = MembershipGroup.DefaultStartMask
                    cached.Description = MembershipGroup.Description
                    cached.EndDateChngFlag = MembershipGroup.EndDateChngFlag
                    cached.IncludeInMemberCountsFlag = MembershipGroup.IncludeInMemberCountsFlag
                    cached.MemberGroup = MembershipGroup.MemberGroup
                    cached.OrganizationId = MembershipGroup.OrganizationId
                    cached.OrganizationUnitId = MembershipGroup.OrganizationUnitId
                    cached.PrimaryFlag = MembershipGroup.PrimaryFlag
                    cached.ProrationIntervalCode = MembershipGroup.ProrationIntervalCode
                    cached.StartDateChngFlag = MembershipGroup.StartDateChngFlag
                    cacheList.Add(cached)
                Next
            End If

            Return cacheList
        End Function

        ''' <summary>
        ''' Returns the whole list. The Exists check outside the lock keeps cache hits lock-free;
        ''' the repeat inside it stops a thread that waited while another filled the list from
        ''' reading the database again.
        ''' </summary>
        Public Shared Function GetCachedData(ByVal context As BusinessContext) As List(Of CachedDRATATIXMembershipGroup)
            _logger.Debug(context, "Executing CachedDRATATIXMembershipGroup.GetCachedData")

            If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedDRATATIXMembershipGroup))(GetCacheKey()) Then
                SyncLock DataFillLock
                    If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedDRATATIXMembershipGroup))(GetCacheKey()) Then
                        FillData(context)
                    End If
                End SyncLock
            End If

            Return [Global].CacheManager.Provider.GetItem(Of List(Of CachedDRATATIXMembershipGroup))(GetCacheKey())
        End Function

        ''' <summary>
        ''' Finds one group by organization, unit and member group, comparing all three ignoring
        ''' case, so "gold" matches a stored "GOLD". It returns the first match, or Nothing.
        ''' </summary>
        Public Shared Function GetCachedData(ByVal context As BusinessContext, ByVal organizationid As System.String, ByVal organizationunitid As System.String, ByVal membergroup As System.String) As CachedDRATATIXMembershipGroup
            _logger.Debug(context, "Executing CachedDRATATIXMembershipGroup.GetCachedData")

            ' Locks only when this first read yields nothing. Inside the lock it fills the list if
            ' still absent and reads again, so the search below runs on a loaded list.
            Dim cacheList As List(Of CachedDRATATIXMembershipGroup) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedDRATATIXMembershipGroup))(GetCacheKey())
            If cacheList Is Nothing Then
                SyncLock DataFillLock
                    If Not [Global].CacheManager.Provider.Exists(Of List(Of CachedDRATATIXMembershipGroup))(GetCacheKey()) Then
                        FillData(context)
                    End If
                    cacheList = [Global].CacheManager.Provider.GetItem(Of List(Of CachedDRATATIXMembershipGroup))(GetCacheKey())
                End SyncLock
            End If

            'Filter system can be used but currently the getcacheddata with one parameter is performing LINQ queries against the cached list
            Return cacheList.FirstOrDefault(
                Function(cachedData) String.Equals(cachedData.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                     String.Equals(cachedData.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                     String.Equals(cachedData.MemberGroup, membergroup, StringComparison.InvariantCultureIgnoreCase))
        End Function

        ''' <summary>
        ''' Drops the single list for every organization. The next GetCachedData reloads the whole
        ''' table, and refreshes do nothing until then.
        ''' </summary>
        Public Shared Sub ClearCachedData(ByVal context As BusinessContext)
            _logger.Debug(context, "Executing CachedDRATATIXMembershipGroup.ClearCachedData")

            [Global].CacheManager.Provider.RemoveItem(GetCacheKey())
        End Sub

        ''' <summary>
        ''' Updates one group's rows inside the cached list without reloading the table; when no
        ''' list is cached, it skips the database read entirely.
        ''' </summary>
        Public Shared Sub RefreshCachedData(ByVal context As BusinessContext, ByVal organizationid As System.String, ByVal organizationunitid As System.String, ByVal membergroup As System.String)
            _logger.Debug(context, "Entering CachedDRATATIXMembershipGroup.RefreshCachedData")

            ' refreshes the cache. If the ClearCachedData method was executed then the list is not in the cache and
            ' no refresh occurs. If this method is called then we assume that the PK values are available to us which
            ' are passed in as parameters.
            Dim cachedList As List(Of CachedDRATATIXMembershipGroup) = [Global].CacheManager.Provider.GetItem(Of List(Of CachedDRATATIXMembershipGroup))(GetCacheKey())

            If cachedList IsNot Nothing Then
                ' get the information that will be used to refresh the list from the database. This will be an instantiated
                ' collection that is already loaded
                Dim oCollection As MembershipGroups = [Global].GetCollectionReadOnly(context, TIMSSE.NamespaceEnum.MembershipInfo, "MembershipGroups")
                oCollection.Filter.Add("OrganizationId", organizationid)
                oCollection.Filter.Add("OrganizationUnitId", organizationunitid)
                ' The three filters use the same values as the removal below, so only this group's
                ' rows are read back.
                oCollection.Filter.Add("MemberGroup", membergroup)
                oCollection.Fill()
                _logger.Debug(context, String.Format("Collection count after oCollection.Fill is {0}", oCollection.Count))

                ' logic for refreshing a single item
                cachedList = New List(Of CachedDRATATIXMembershipGroup)(cachedList)
                ' Works on a copy so the list object previously read from the cache stays
                ' unchanged. Every row for this group is removed, and if the database no longer
                ' has the group, it stays out of the list.
                cachedList.RemoveAll(Function(c) String.Equals(c.OrganizationId, organizationid, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                         String.Equals(c.OrganizationUnitId, organizationunitid, StringComparison.InvariantCultureIgnoreCase) AndAlso
                                         String.Equals(c.MemberGroup, membergroup, StringComparison.InvariantCultureIgnoreCase))

                ' add back the missing items
                cachedList = UpdateList(cachedList, oCollection)
                ' Storing the new list under the shared key makes the refreshed group visible to
                ' every later lookup.
                [Global].CacheManager.Provider.AddItem(Of List(Of CachedDRATATIXMembershipGroup))(GetCacheKey(), cachedList)

            End If

            _logger.Debug(context, "Exiting CachedDRATATIXMembershipGroup.RefreshCachedData")
        End Sub

    End Class

End Namespace
